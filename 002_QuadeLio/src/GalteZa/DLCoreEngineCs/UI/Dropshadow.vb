Namespace GalteZa.DLCoreEngineCs.UI
''' <summary>
''' A borderless window that follows a form and lies behind it as its shadow: ShadowSpread pixels
''' wider on each side, moved ShadowBlur \ 3 pixels down and right, with corners rounded by
''' ShadowBlur, in ShadowColor (whose alpha is the window's opacity). It moves, hides and closes
''' with the form.
''' </summary>
Public Class Dropshadow
    Inherits Form

    Public Property ShadowBlur As Integer = 10
    Public Property ShadowSpread As Integer = 1
    Public Property ShadowColor As Color = Color.FromArgb(150, Color.Black)

    Private ReadOnly _target As Form

    Public Sub New(ByVal target As Form)
        _target = target
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        AddHandler target.Move, Sub() RefreshShadow(False)
        AddHandler target.VisibleChanged, Sub() RefreshShadow(False)
        AddHandler target.FormClosed, Sub() Close()
    End Sub

    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Puts the shadow behind the form's current bounds; redraw also repaints it in the current
    ''' colour and shape.
    ''' </summary>
    Public Sub RefreshShadow(ByVal redraw As Boolean)
        If IsDisposed Then Exit Sub
        Dim r = _target.Bounds
        r.Inflate(ShadowSpread, ShadowSpread)
        r.Offset(ShadowBlur \ 3, ShadowBlur \ 3)
        Bounds = r
        If redraw Then
            BackColor = Color.FromArgb(255, ShadowColor)
            Opacity = ShadowColor.A / 255.0
            Using path As New GraphicsPath
                Dim d = Math.Max(1, Math.Min(ShadowBlur * 2, Math.Min(r.Width, r.Height)))
                path.AddArc(0, 0, d, d, 180, 90)
                path.AddArc(r.Width - d, 0, d, d, 270, 90)
                path.AddArc(r.Width - d, r.Height - d, d, d, 0, 90)
                path.AddArc(0, r.Height - d, d, d, 90, 90)
                Region = New Region(path)
            End Using
        End If
        Dim wanted = _target.Visible AndAlso _target.WindowState = FormWindowState.Normal
        If wanted AndAlso Not Visible Then
            Me.Show()
            ' Both are raised once the form's own Show has run: shown from its Load, the form is not on
            ' screen yet, and raised then it ends behind the window that opened it.
            _target.BeginInvoke(New MethodInvoker(Sub()
                                                      BringToFront()
                                                      _target.BringToFront()
                                                  End Sub))
        ElseIf Not wanted AndAlso Visible Then
            Hide()
        End If
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        _target.Activate()
    End Sub
End Class
End Namespace
