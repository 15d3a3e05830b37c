''' <summary>
''' The /debugconsole window: shows the log as it is written, beside the log-on window.
''' </summary>
Public Class frmDebugConsole

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
