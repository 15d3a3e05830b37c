Namespace GalteZa
''' <summary>
''' A small borderless notice: an icon for the message style, the title in bold and the message.
''' PopupMethod places it (centred on the screen for ShowDialog, at the top centre of the screen
''' for Popup_TopCenter). A click, Enter or Escape closes it, and so does PopupAutoCloseTimer
''' (seconds; 0 keeps it open).
''' </summary>
Public Class DLPopup
    Inherits Form

    Public Enum PopupMethod_Enum
        ShowDialog = 0
        Popup_TopCenter = 1
    End Enum
    Public Enum MessageStyle_Enum
        Information = 0
        Warning = 1
    End Enum
    Public Enum ColorStyle_Enum
        Light = 0
        Black = 1
    End Enum

    Public Property PopupMethod As PopupMethod_Enum
    Public Property PopupMessageStyle As MessageStyle_Enum
    Public Property PopupColorStyle As ColorStyle_Enum
    Public Property PopupTitle As String = ""
    Public Property PopupMessage As String = ""
    ''' <summary>
    ''' In seconds; 0 or a negative value leaves the notice open until it is clicked or dismissed by
    ''' key.
    ''' </summary>
    Public Property PopupAutoCloseTimer As Integer

    Private WithEvents tmrClose As New Timer

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        TopMost = True
        ' The form sees key presses before its child controls, so Enter and Escape reach
        ' OnKeyDown.
        KeyPreview = True
    End Sub

    ''' <summary>
    ''' The controls are built here rather than in New, so properties set between construction and
    ''' Show are the ones displayed.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim dark = PopupColorStyle = ColorStyle_Enum.Black
        BackColor = If(dark, Color.Black, SystemColors.Info)
        ForeColor = If(dark, Color.White, SystemColors.InfoText)
        Dim pic As New PictureBox With {.Bounds = New Rectangle(12, 12, 32, 32), .SizeMode = PictureBoxSizeMode.Zoom,
            .Image = If(PopupMessageStyle = MessageStyle_Enum.Warning, SystemIcons.Warning, SystemIcons.Information).ToBitmap}
        Dim lblTitle As New Label With {.AutoSize = True, .Location = New Point(56, 12), .Font = New Font(Font, FontStyle.Bold), .Text = PopupTitle}
        Dim lblMessage As New Label With {.AutoSize = True, .Location = New Point(56, 36), .MaximumSize = New Size(420, 0), .Text = PopupMessage}
        Controls.AddRange(New Control() {pic, lblTitle, lblMessage})
        ' Every child closes the notice as well as the form itself, so a click anywhere on it
        ' closes it.
        For Each c As Control In Controls
            AddHandler c.Click, AddressOf ClosePopup
        Next
        ' Sized to the lower and right edges of the content plus a 12 px margin. A message label
        ' ending at x 300 and y 80 gives a client area of 312 × 92.
        ClientSize = New Size(Math.Max(lblTitle.Right, lblMessage.Right) + 12, Math.Max(pic.Bottom, lblMessage.Bottom) + 12)
        ' Placed on the screen under the mouse pointer, inside its working area, so the taskbar is
        ' never covered.
        Dim area = Screen.FromPoint(Cursor.Position).WorkingArea
        If PopupMethod = PopupMethod_Enum.Popup_TopCenter Then
            Location = New Point(area.Left + (area.Width - Width) \ 2, area.Top + 10)
        Else
            Location = New Point(area.Left + (area.Width - Width) \ 2, area.Top + (area.Height - Height) \ 2)
        End If
        If PopupAutoCloseTimer > 0 Then
            ' Seconds become milliseconds; for example, 5 gives 5000.
            tmrClose.Interval = PopupAutoCloseTimer * 1000
            tmrClose.Start()
        End If
        MyBase.OnLoad(e)
    End Sub

    Private Sub ClosePopup(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click, tmrClose.Tick
        ' Stopped before closing so the timer cannot tick again while the form closes.
        tmrClose.Stop()
        Close()
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then ClosePopup(Me, e)
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' This timer is not inside a component container, so it is disposed by hand here.
        If disposing Then tmrClose.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
