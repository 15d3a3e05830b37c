' A user control with four link buttons that open their targets through the operating system shell
' when clicked. The email button opens a context menu instead, and that menu's items launch the
' email or Twitter target. The gradient and alpha properties copy one value to all four buttons
' and read it back from btnWWW.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Ascend

Public Class ContactLinks

#Region "Properties"
    ''' <summary>
    ''' The targets are plain strings passed to Exec, so any address or mailto target the shell can
    ''' open will work.
    ''' </summary>
    Property twitterLink As String = "https://twitter.com/#!/sampleproduct"
    Property wwwLink As String = "http://www.samplelabs.example"
    Property emailLink As String = "mailto:support@samplelabs.example"
    Property googlePlusLink As String = "https://plus.google.com/u/0/100000000000000000000/posts"
#End Region
    ''' <summary>
    ''' The getter reads only btnWWW, so the buttons stay in step only while they are changed
    ''' through this property.
    ''' </summary>
    Property minimumAlpha As Integer
        Get
            Return (btnWWW.AlphaMin)
        End Get
        Set(ByVal value As Integer)
            btnWWW.AlphaMin = value
            btnEmail.AlphaMin = value
            btnGooglePlus.AlphaMin = value
            btnTwitter.AlphaMin = value
        End Set
    End Property
    Property GradientHighColor As Color
        Get
            Return btnWWW.GradientHighColor
        End Get
        Set(ByVal value As Color)
            btnWWW.GradientHighColor = value
            btnEmail.GradientHighColor = value
            btnGooglePlus.GradientHighColor = value
            btnTwitter.GradientHighColor = value
        End Set
    End Property
    Property GradientLowColor As Color
        Get
            Return btnWWW.GradientLowColor
        End Get
        Set(ByVal value As Color)
            btnWWW.GradientLowColor = value
            btnEmail.GradientLowColor = value
            btnGooglePlus.GradientLowColor = value
            btnTwitter.GradientLowColor = value
        End Set
    End Property

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' This runs in the constructor before any caller can assign wwwLink, so the tooltip keeps
        ' the default address.
        setTooltips()
    End Sub
    Private Sub setTooltips()
        btnWWW.AlphaToolTip = wwwLink
    End Sub
    ''' <summary>
    ''' Exec hands the string to the shell as a file name. Any exception is caught and written to
    ''' the console, so a failed launch shows nothing to the user.
    ''' </summary>
    Private Sub Exec(ByVal what As String)
        Try
            Dim someProcess As New System.Diagnostics.Process
            someProcess.StartInfo.FileName = what
            someProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            someProcess.Start()
        Catch ex As Exception
            System.Console.WriteLine("Exec failed: " & ex.Message)
        End Try
    End Sub
    Private Sub btnWWW_ButtonClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnWWW.ButtonClick
        Exec(wwwLink)
    End Sub

    Private Sub btnTwitter_ButtonClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnTwitter.ButtonClick
        Exec(twitterLink)
    End Sub

    Private Sub btnGooglePlus_ButtonClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnGooglePlus.ButtonClick
        Exec(googlePlusLink)
    End Sub
    Private Sub btnEmail_ButtonClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnEmail.ButtonClick
        ' A click and a long press show the same menu and differ only in the final flag.
        btnEmail.ShowContextMenu(Me.ContextMenuStrip1, Nothing, True)
    End Sub
    Private Sub btnEmail_ButtonLongPress(sender As System.Object) Handles btnEmail.ButtonLongPress
        btnEmail.ShowContextMenu(Me.ContextMenuStrip1, Nothing, False)
    End Sub

    ''' <summary>
    ''' The menu items reuse Exec, just as the direct button handlers do.
    ''' </summary>
    Private Sub EmailToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles EmailToolStripMenuItem2.Click
        Exec(emailLink)
    End Sub

    Private Sub TwitterToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles TwitterToolStripMenuItem2.Click
        Exec(twitterLink)
    End Sub
End Class
