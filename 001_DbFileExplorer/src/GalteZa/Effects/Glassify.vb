Imports System.Runtime.InteropServices

Namespace GalteZa.Effects
Public Class Glassify

    ''' <summary>
    ''' Sequential layout keeps the fields in the order the native MARGINS structure expects (left,
    ''' right, top, bottom), so they must not be reordered.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure MARGINS
        Public cxLeftWidth As Integer
        Public cxRightWidth As Integer
        Public cyTopHeight As Integer
        Public cyButtomheight As Integer
    End Structure

    <DllImport("dwmapi.dll")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function

    ''' <summary>
    ''' Reading OwnerForm.Handle creates the window handle if it does not exist yet. Exceptions are
    ''' caught and discarded, and ReturnVal is never checked.
    ''' </summary>
    Private Sub ExtendGlassInWindow(ByVal Area As MARGINS, ByVal OwnerForm As Form)
        Try
            Dim WinHandle As IntPtr = OwnerForm.Handle
            Dim ReturnVal As Integer = DwmExtendFrameIntoClientArea(WinHandle, Area)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Width and Height become the right and bottom margin thicknesses, not sizes. For example,
    ''' GlassifyWindow(30, 0, 0, 0, f) extends the frame only 30 pixels down from the top.
    ''' </summary>
    Public Sub GlassifyWindow(ByVal Top As Integer, ByVal Left As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal OwnerForm As Form)

        Dim GlassArea As New MARGINS
        GlassArea.cyTopHeight = Top
        GlassArea.cyButtomheight = Height
        GlassArea.cxLeftWidth = Left
        GlassArea.cxRightWidth = Width
        ExtendGlassInWindow(GlassArea, OwnerForm)

    End Sub

End Class
End Namespace
