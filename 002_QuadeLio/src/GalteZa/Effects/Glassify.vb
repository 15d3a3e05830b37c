' Extends a form's window frame into its client area through the Desktop Window Manager call
' DwmExtendFrameIntoClientArea; GlassifyWindow packs four margins and hands them to a private
' wrapper.
Option Strict On
Namespace GalteZa.Effects
Public Class Glassify
    Public Structure MARGINS
        Public cxLeftWidth As Integer
        Public cxRightWidth As Integer
        Public cyTopHeight As Integer
        Public cyButtomheight As Integer
    End Structure
    Public Declare Function DwmExtendFrameIntoClientArea Lib "dwmapi.dll" (ByVal hWnd As System.IntPtr, ByRef pMarinset As MARGINS) As Int32

    Private Sub GlassifyButtons(ByVal Area As MARGINS, ByVal OwnerForm As Form)
        Try
            Dim hWnd As IntPtr = OwnerForm.Handle
            Dim returnValue As Int32 = DwmExtendFrameIntoClientArea(hWnd, Area)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Width and Height become the right and bottom margins, measured inward from those edges, not
    ''' a size of the glass area.
    ''' </summary>
    Public Sub GlassifyWindow(ByVal Top As Integer, ByVal Left As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal OwnerForm As Form)
        Dim Area As New MARGINS
        Area.cyTopHeight = Top
        Area.cyButtomheight = Height
        Area.cxLeftWidth = Left
        Area.cxRightWidth = Width
        GlassifyButtons(Area, OwnerForm)
    End Sub
End Class
End Namespace
