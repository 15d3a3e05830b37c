Namespace UCRepositoryWrapper
''' <summary>
''' The title bar's settings that the program's own windows set: smoothing, the buttons' colours
''' under the mouse, and colours of the close button's own.
''' </summary>
Partial Public Class DLWindowTitle

    Public Property debugReset As Boolean

    ''' <summary>
    ''' These two colours are what a button takes while the mouse is over it. The close button is
    ''' the exception when CloseButtonColorOverride is True.
    ''' </summary>
    Public Property ButtonsHighlightGradientHighColor As Color = Color.White
    Public Property ButtonsHighlightGradientLowColor As Color = Color.Orange

    ''' <summary>
    ''' With True the close button takes the CloseButtonColorOverride colours, not the bar's.
    ''' </summary>
    Public Property CloseButtonColorOverride As Boolean
    ''' <summary>
    ''' The first pair is the close button's resting gradient; the pair below is its gradient under
    ''' the mouse.
    ''' </summary>
    Public Property CloseButtonColorOverrideGradientHighColor As Color = Color.Silver
    Public Property CloseButtonColorOverrideGradientLowColor As Color = Color.White
    Public Property CloseButtonColorOverrideHighlightGradientHighColor As Color = Color.White
    Public Property CloseButtonColorOverrideHighlightGradientLowColor As Color = Color.Orange

    ''' <summary>
    ''' The getter reads only GradientAnimation1, while the setter copies the value to it and all
    ''' five buttons. Setting a button's AntiAlias directly would make the getter disagree with that
    ''' button.
    ''' </summary>
    Public Property AntiAlias As Boolean
        Get
            Return GradientAnimation1.AntiAlias
        End Get
        Set(ByVal value As Boolean)
            GradientAnimation1.AntiAlias = value
            For Each b In New Ascend.Windows.Forms.GradientNavigationButton() {btnMinimize, btnMaxRestore, btnClose, btnShade, btnWindowMenu}
                b.AntiAlias = value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Runs on Load and on every button's MouseLeave, restoring the resting colours of all five
    ''' buttons whichever one the mouse left. A change to CloseButtonColorOverride after Load shows
    ''' at the next MouseLeave.
    ''' </summary>
    Private Sub DLWindowTitle_ButtonColors(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load, btnMinimize.MouseLeave, btnMaxRestore.MouseLeave, btnClose.MouseLeave, btnShade.MouseLeave, btnWindowMenu.MouseLeave
        For Each b In New Ascend.Windows.Forms.GradientNavigationButton() {btnMinimize, btnMaxRestore, btnShade, btnWindowMenu}
            b.GradientHighColor = _GradientHighColor
            b.GradientLowColor = _GradientLowColor
        Next
        btnClose.GradientHighColor = If(CloseButtonColorOverride, CloseButtonColorOverrideGradientHighColor, _GradientHighColor)
        btnClose.GradientLowColor = If(CloseButtonColorOverride, CloseButtonColorOverrideGradientLowColor, _GradientLowColor)
    End Sub

    Private Sub DLWindowTitle_ButtonHighlight(ByVal sender As Object, ByVal e As EventArgs) Handles btnMinimize.MouseEnter, btnMaxRestore.MouseEnter, btnClose.MouseEnter, btnShade.MouseEnter, btnWindowMenu.MouseEnter
        ' Only the five buttons raise this handler, so sender is always one of them.
        Dim b As Ascend.Windows.Forms.GradientNavigationButton = sender
        If b Is btnClose And CloseButtonColorOverride Then
            b.GradientHighColor = CloseButtonColorOverrideHighlightGradientHighColor
            b.GradientLowColor = CloseButtonColorOverrideHighlightGradientLowColor
        Else
            b.GradientHighColor = ButtonsHighlightGradientHighColor
            b.GradientLowColor = ButtonsHighlightGradientLowColor
        End If
    End Sub
End Class
End Namespace
