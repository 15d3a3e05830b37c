' Stand-in for the licence engine's DLKeyHandler and DLRegData (GalteZa.DLCoreEngineCs), which are
' not in the repository. Only the members the program uses. It always refuses: LoadKey never finds
' a valid key (no key format exists here, none is read and none can be made), so every start gets
' an expired trial that is not valid, with the reason in InvalidKeyReason.

Namespace QuadeLio.GalteZa.DLCoreEngineCs

    Public Class DLRegData
        Public Enum LicenseTypeEnum
            Trial = 0
            LicenseType_Trial = 0
            Registered = 1
        End Enum

        Public ReadOnly Property IsValid As Boolean = False
        Public Property LicenseType As LicenseTypeEnum = LicenseTypeEnum.Trial
        Public Property ExpirationDate As Date = Date.Today
        Public Property Username As String = ""
        Public Property UserEmail As String = ""
        Public Property RegistrationComments As String = ""
    End Class

    Public Class DLKeyHandler
        Public Property PW As DLProjectWrapper
        Public Property Product As Object
        Public Property keyPath As String = ""
        Public Property InvalidKeyReason As String = ""

        Public Function LoadKey() As DLRegData
            Dim reg As New DLRegData
            InvalidKeyReason = String.Format("No valid licence key for {0} in {1}", Product, keyPath) & "; the trial period has ended"
            If PW IsNot Nothing AndAlso PW.myLogger IsNot Nothing Then PW.myLogger.WriteToLog(InvalidKeyReason)
            Return reg
        End Function
    End Class

End Namespace
