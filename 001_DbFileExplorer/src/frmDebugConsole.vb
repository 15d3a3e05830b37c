''' <summary>
''' The /debugconsole window: shows the log as it is written, beside the log-on window.
''' </summary>
Public Class frmDebugConsole

    Public Sub New()
        InitializeComponent()
        Location = New Point(0, Screen.PrimaryScreen.WorkingArea.Bottom - Height)
    End Sub

End Class
