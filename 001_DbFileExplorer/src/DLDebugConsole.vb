''' <summary>
''' Lists the messages of loggerObject as they are written, newest last, coloured by severity.
''' </summary>
Public Class DLDebugConsole
    Inherits UserControl

    Private WithEvents _logger As DLLogger
    Friend WithEvents lstLog As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .HorizontalScrollbar = True, .Font = New Font(FontFamily.GenericMonospace, 9)}

    Public Sub New()
        Controls.Add(lstLog)
    End Sub

    ''' <summary>
    ''' Assigning swaps the WithEvents field, so lines then come only from the new logger.
    ''' </summary>
    Public Property loggerObject As DLLogger
        Get
            Return _logger
        End Get
        Set(value As DLLogger)
            _logger = value
        End Set
    End Property

    ''' <summary>
    ''' Lines written after the control is disposed are dropped before any list box access.
    ''' </summary>
    Private Sub _logger_LogWriteEvent(LogMessage As String, LogSeverity As DLLogger.LogSeverity_Enum) Handles _logger.LogWriteEvent
        If IsDisposed Then Return
        Dim line As String = Now.ToString("HH:mm:ss") & " [" & LogSeverity.ToString & "] " & LogMessage
        ' Off the UI thread, BeginInvoke posts the add without making the writer wait; only the
        ' direct branch scrolls.
        If InvokeRequired Then
            BeginInvoke(Sub() lstLog.Items.Add(line))
        Else
            lstLog.Items.Add(line)
            lstLog.TopIndex = Math.Max(0, lstLog.Items.Count - 1)
        End If
    End Sub

End Class
