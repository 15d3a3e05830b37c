Imports Microsoft.Win32

Namespace GalteZa
''' <summary>
''' Values kept under HKEY_CURRENT_USER\Software\GalteZa\AppName (Mono keeps its registry in files).
''' </summary>
Public Class DLRegistry
    Public Property AppName As String = ""
    ''' <summary>
    ''' When True, OpenKey creates the key if it is missing, even for a read, so GetValue can leave
    ''' an empty key behind.
    ''' </summary>
    Public Property autoCreatePath As Boolean = True
    Public Property LoggerObject As DLLogger

    Private Function OpenKey(ByVal writable As Boolean) As RegistryKey
        ' With AppName "MainRepository" the key is Software\GalteZa\MainRepository under the
        ' current user.
        Dim path As String = "Software\GalteZa\" & AppName
        If autoCreatePath Then Return Registry.CurrentUser.CreateSubKey(path)
        ' OpenSubKey returns Nothing for a missing key. GetValue then falls back to the default,
        ' while SetValue fails inside its Try, logs the error and returns False.
        Return Registry.CurrentUser.OpenSubKey(path, writable)
    End Function

    ''' <summary>
    ''' The stored value, or defaultValue when there is none; saveDefault then stores defaultValue.
    ''' </summary>
    Public Function GetValue(ByVal valueName As String, ByVal defaultValue As Object, Optional ByVal saveDefault As Boolean = False) As Object
        Try
            Using key = OpenKey(False)
                Dim value As Object = If(key Is Nothing, Nothing, key.GetValue(valueName))
                If value IsNot Nothing Then Return value
            End Using
            ' The default is saved only when nothing was read, and always as a string, whatever
            ' its type.
            If saveDefault AndAlso defaultValue IsNot Nothing Then SetValue(valueName, defaultValue, RegistryValueKind.String)
        Catch ex As Exception
            If LoggerObject IsNot Nothing Then LoggerObject.ReportError(ex, "DLRegistry.GetValue")
        End Try
        Return defaultValue
    End Function

    Public Function SetValue(ByVal valueName As String, ByVal value As Object, ByVal valueKind As RegistryValueKind) As Boolean
        Try
            Using key = OpenKey(True)
                ' For a String kind the value is converted first, so numbers and other objects are
                ' stored as their text.
                If valueKind = RegistryValueKind.String Then value = CStr(value)
                key.SetValue(valueName, value, valueKind)
            End Using
            Return True
        Catch ex As Exception
            If LoggerObject IsNot Nothing Then LoggerObject.ReportError(ex, "DLRegistry.SetValue")
            Return False
        End Try
    End Function
End Class
End Namespace
