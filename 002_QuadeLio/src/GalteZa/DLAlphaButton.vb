Namespace GalteZa
''' <summary>
''' A button painted as a rounded gradient with its image and caption. Its alpha fades from AlphaMin
''' to AlphaMax while the mouse is over it and back when it leaves; while FlashAlphaAnimation is set
''' it pulses between the two (after FlashAlphaAnimationDelay ms, one pulse per
''' FlashAlphaAnimationInterval ms) until it is clicked. A left press held longer than LongPressMs
''' raises ButtonLongPress instead of ButtonClick.
''' </summary>
Public Class DLAlphaButton
    Inherits UserControl

    Public Event ButtonClick(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event ButtonLongPress(ByVal sender As Object)

    ''' <summary>
    ''' A left press held this long fires tmrLongPress, which raises ButtonLongPress and sets
    ''' _longPressed so the release that follows raises no ButtonClick.
    ''' </summary>
    Public Const LongPressMs As Integer = 800

    Public Property GradientHighColor As Color = Color.White
    Public Property GradientLowColor As Color = Color.Silver
    Public Property HighlightGradientHighColor As Color = Color.White
    Public Property HighlightGradientLowColor As Color = Color.DodgerBlue
    Public Property ActiveGradientHighColor As Color = Color.White
    Public Property ActiveGradientLowColor As Color = Color.Silver
    Public Property GradientMode As LinearGradientMode = LinearGradientMode.Vertical
    ''' <summary>Brightness factors applied to the highlight colours (1 = as set).</summary>
    Public Property HighColorLumiance As Single = 1
    Public Property LowColorLuminance As Single = 1
    Public Property ButtonBorder As New Ascend.Border(1)
    Public Property BorderColor As New Ascend.BorderColor(SystemColors.ActiveCaption)
    Public Property CornerRadius As Ascend.CornerRadius
    ''' <summary>HighlightBorder draws the border in ButtonForeColorHigh under the mouse;
    ''' ShowBorderOnHighlight draws the border only then.</summary>
    Public Property HighlightBorder As Boolean
    Public Property ShowBorderOnHighlight As Boolean
    Public Property AntiAlias As Boolean = True
    ''' <summary>Glass adds a light sheen over the upper half.</summary>
    Public Property RenderMode As Ascend.Windows.Forms.RenderMode
    Public Property ButtonFont As Font
    Public Property ButtonForeColor As Color = Color.Black
    Public Property ButtonForeColorHigh As Color = Color.Black
    ''' <summary>Sizes the caption's font to the button's height.</summary>
    Public Property dynamicFontSize As Boolean
    Public Property TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Public Property ImageHighlight As Image
    Public Property ImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
    Public Property ImageList As ImageList
    Public Property ImageKey As String = ""
    Public Property ImageIndex As Integer = -1
    ''' <summary>Tints the image under the mouse when no ImageHighlight is given.</summary>
    Public Property ImageMakeHighlightBlue As Boolean
    Public Property ImageMakeHighlightGreen As Boolean
    Public Property ImageMakeHighlightRed As Boolean
    Public Property ImageMakeHighlightYellow As Boolean
    Public Property ImageMakeHighlightBright As Boolean
    ''' <summary>A click toggles the active colours on and off.</summary>
    Public Property ActiveOnClick As Boolean
    ''' <summary>Given to the parent form on a click, as a button's DialogResult is.</summary>
    Public Property DialogResult As DialogResult
    Public Property EnterActsLikeLeftClick As Boolean = True
    Public Property debugReset As Boolean
    Public Property IsAlphaAnimationEnabled As Boolean = True
    Public Property IsColorAnimationEnabled As Boolean = True
    ''' <summary>Steps a quarter of the remaining distance per tick instead of a fixed 15.</summary>
    Public Property IsDynamicAnimationStep As Boolean = True
    Public Property IsImageAnimationEnabled As Boolean = True
    Public Property IsTextColorAnimationEnabled As Boolean = True
    Public Property FlashAlphaAnimationDelay As Integer = 1000
    Public Property FlashAlphaAnimationInterval As Integer = 1500
    Public Property AlphaMax As Byte = 255

    Private ReadOnly components As New System.ComponentModel.Container
    ''' <summary>
    ''' Ticks every 40 ms while alpha moves toward its target; it stops itself once the target is
    ''' reached, but never while flashing, because the flash branch of the tick exits before the
    ''' stop.
    ''' </summary>
    Private WithEvents tmrAnimate As New Timer(components) With {.Interval = 40}
    ''' <summary>
    ''' Started on each left press and stopped on release, so it fires only when the button is held
    ''' for LongPressMs.
    ''' </summary>
    Private WithEvents tmrLongPress As New Timer(components) With {.Interval = LongPressMs}
    Private ReadOnly tipAlpha As New ToolTip(components)
    ''' <summary>
    ''' _alpha is a Single so the dynamic step can move by fractions. _alphaMin starts at 255, so
    ''' until AlphaMin is lowered, hovering shows no fade.
    ''' </summary>
    Private _alpha As Single = 255, _alphaMin As Byte = 255
    Private _hover, _active, _longPressed, _flash As Boolean
    ''' <summary>
    ''' Set whenever FlashAlphaAnimation is assigned. FlashAlphaAnimationDelay and the pulse phase
    ''' are both measured from it.
    ''' </summary>
    Private _flashStart As Date
    Private _caption As String = "", _toolTip As String, _image As Image

    Public Sub New()
        ' Double buffering keeps the repaint on every 40 ms tick from flickering. ResizeRedraw
        ' repaints the whole rounded shape when the size changes.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Public Property AlphaMin As Byte
        Get
            Return _alphaMin
        End Get
        Set(ByVal value As Byte)
            _alphaMin = value
            ' Off the mouse, the new minimum shows at once. Under the mouse the value only takes
            ' effect when OnMouseLeave animates down to it.
            If Not _hover Then _alpha = value : Invalidate()
        End Set
    End Property

    Public Property Caption As String
        Get
            Return _caption
        End Get
        Set(ByVal value As String)
            _caption = value : Invalidate()
        End Set
    End Property

    Public Property Image As Image
        Get
            Return _image
        End Get
        Set(ByVal value As Image)
            _image = value : Invalidate()
        End Set
    End Property

    Public Property AlphaToolTip As String
        Get
            Return _toolTip
        End Get
        Set(ByVal value As String)
            _toolTip = value : tipAlpha.SetToolTip(Me, value)
        End Set
    End Property

    Public Property FlashAlphaAnimation As Boolean
        Get
            Return _flash
        End Get
        Set(ByVal value As Boolean)
            ' Every assignment restarts the delay clock. Switching off calls AnimateTo, which
            ' fades from wherever the pulse was to the normal target.
            _flash = value : _flashStart = Now
            If value Then tmrAnimate.Start() Else AnimateTo()
        End Set
    End Property

    ''' <summary>
    ''' Shows the menu at position (a Point in this control) when given; otherwise under the button,
    ''' or at the mouse pointer when belowButton is False.
    ''' </summary>
    Public Sub ShowContextMenu(ByVal menu As ContextMenuStrip, Optional ByVal position As Object = Nothing, Optional ByVal belowButton As Boolean = True)
        If menu Is Nothing Then Exit Sub
        If position IsNot Nothing Then
            menu.Show(Me, CType(position, Point))
        ElseIf belowButton Then
            menu.Show(Me, New Point(0, Height))
        Else
            menu.Show(Cursor.Position)
        End If
    End Sub

    Private Sub AnimateTo()
        ' With alpha animation off, alpha jumps straight to the target. The timer still starts,
        ' but its first tick finds a difference of 0 and stops it.
        If Not IsAlphaAnimationEnabled Then _alpha = If(_hover, AlphaMax, AlphaMin) : Invalidate()
        tmrAnimate.Start()
    End Sub

    Private Sub tmrAnimate_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnimate.Tick
        Dim target As Single = If(_hover, AlphaMax, AlphaMin)
        ' The pulse runs only off the mouse; under the mouse the normal fade to AlphaMax applies.
        ' Before the delay has passed, ms is at most 0, alpha stays put and the timer keeps
        ' ticking.
        If _flash AndAlso Not _hover Then
            Dim ms = (Now - _flashStart).TotalMilliseconds - FlashAlphaAnimationDelay
            If ms > 0 Then
                ' A triangle wave: up to AlphaMax and back down once per interval.
                Dim phase = (ms Mod Math.Max(1, FlashAlphaAnimationInterval)) / Math.Max(1, FlashAlphaAnimationInterval)
                ' Example with AlphaMin 100, AlphaMax 255 and interval 1500: at ms 375 the phase
                ' is 0.25, giving 100 + 155 × 0.5 = 177.5; at ms 750 it peaks at 255. CInt makes
                ' the difference Integer arithmetic, so it goes negative when AlphaMax is below
                ' AlphaMin.
                _alpha = CSng(AlphaMin + (CInt(AlphaMax) - AlphaMin) * (1 - Math.Abs(2 * phase - 1)))
                Invalidate()
            End If
            Exit Sub
        End If
        Dim diff = target - _alpha
        ' The dynamic step eases out. From 100 toward 255 the first step is 155 / 4 = 38.75, the
        ' next 116.25 / 4 ≈ 29, and so on, with at least 1 per tick. The fixed step of 15 covers
        ' 155 in 11 ticks, about 440 ms.
        Dim stepSize = If(IsDynamicAnimationStep, Math.Max(1, Math.Abs(diff) / 4), 15)
        ' Once within one step, alpha snaps to the target instead of overshooting, and the timer
        ' stops.
        If Math.Abs(diff) <= stepSize Then _alpha = target : tmrAnimate.Stop() Else _alpha += Math.Sign(diff) * stepSize
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        _hover = True : AnimateTo()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        _hover = False : AnimateTo()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Cleared on every press, so an earlier long press cannot suppress the next click.
        _longPressed = False
        If e.Button = MouseButtons.Left Then tmrLongPress.Start()
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Stopped first so the event fires once per press rather than every LongPressMs while the
    ''' button is held.
    ''' </summary>
    Private Sub tmrLongPress_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrLongPress.Tick
        tmrLongPress.Stop()
        _longPressed = True
        RaiseEvent ButtonLongPress(Me)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        tmrLongPress.Stop()
        ' Releasing outside the control cancels the click, as does a release after a long press or
        ' with another mouse button.
        If e.Button = MouseButtons.Left AndAlso Not _longPressed AndAlso ClientRectangle.Contains(e.Location) Then PerformButtonClick(e)
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        ' Claiming Enter as an input key keeps the form from consuming it in its own key
        ' preprocessing, so OnKeyDown receives it.
        Return (keyData = Keys.Enter AndAlso EnterActsLikeLeftClick) OrElse MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' The synthetic event is a single left click at the centre, so ButtonClick handlers cannot
        ' tell it from a mouse click.
        If e.KeyCode = Keys.Enter AndAlso EnterActsLikeLeftClick Then PerformButtonClick(New MouseEventArgs(MouseButtons.Left, 1, Width \ 2, Height \ 2, 0))
        MyBase.OnKeyDown(e)
    End Sub

    Private Sub PerformButtonClick(ByVal e As MouseEventArgs)
        ' Steps run in this order: toggle the active colours, end any flash, hand DialogResult to
        ' the form, then raise ButtonClick.
        If ActiveOnClick Then _active = Not _active
        If _flash Then FlashAlphaAnimation = False
        Invalidate()
        Dim frm = FindForm()
        ' DialogResult.None leaves the form alone. Any other value is assigned to the form that
        ' contains the button.
        If DialogResult <> DialogResult.None AndAlso frm IsNot Nothing Then frm.DialogResult = DialogResult
        RaiseEvent ButtonClick(Me, e)
    End Sub

    Private Shared Function Lum(ByVal c As Color, ByVal f As Single) As Color
        ' Scales each channel by f and clamps at 255, keeping alpha. For example, DodgerBlue (30,
        ' 144, 255) with f 1.2 becomes (36, 173, 255).
        Return Color.FromArgb(c.A, CInt(Math.Min(255, c.R * f)), CInt(Math.Min(255, c.G * f)), CInt(Math.Min(255, c.B * f)))
    End Function

    Private Function WithAlpha(ByVal c As Color) As Color
        ' A disabled button uses half of AlphaMin whatever the animation state; AlphaMin 200 gives
        ' 100.
        Dim a = If(Enabled, _alpha, AlphaMin / 2.0F)
        ' Scales the colour's own alpha rather than replacing it. The sheen's 70 stays 70 at full
        ' alpha and becomes about 35 at alpha 128.
        Return Color.FromArgb(CInt(c.A * a / 255), c)
    End Function

    Private Shared Function RoundedPath(ByVal r As Rectangle, ByVal c As Ascend.CornerRadius) As GraphicsPath
        Dim p As New GraphicsPath
        Dim m = Math.Min(r.Width, r.Height)
        ' Radii become diameters capped by the shorter side, so the arcs always fit. On an 80 × 24
        ' button a radius of 20 gives 40, capped to 24.
        Dim tl = Math.Min(c.TopLeft * 2, m), tr = Math.Min(c.TopRight * 2, m), br = Math.Min(c.BottomRight * 2, m), bl = Math.Min(c.BottomLeft * 2, m)
        ' A square corner gets a zero-length line that pins the corner point, so CloseFigure joins
        ' the edges at a right angle.
        If tl > 0 Then p.AddArc(r.X, r.Y, tl, tl, 180, 90) Else p.AddLine(r.X, r.Y, r.X, r.Y)
        If tr > 0 Then p.AddArc(r.Right - tr, r.Y, tr, tr, 270, 90) Else p.AddLine(r.Right, r.Y, r.Right, r.Y)
        If br > 0 Then p.AddArc(r.Right - br, r.Bottom - br, br, br, 0, 90) Else p.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
        If bl > 0 Then p.AddArc(r.X, r.Bottom - bl, bl, bl, 90, 90) Else p.AddLine(r.X, r.Bottom, r.X, r.Bottom)
        p.CloseFigure()
        Return p
    End Function

    Private Function ShownImage() As Image
        ' Order of precedence: ImageHighlight under the mouse, then the ImageList entry by key,
        ' then by index, then Image.
        If _hover AndAlso IsImageAnimationEnabled AndAlso ImageHighlight IsNot Nothing Then Return ImageHighlight
        If ImageList IsNot Nothing Then
            ' A key that is not in the list falls through to ImageIndex. An index out of range
            ' falls through to Image.
            If ImageKey <> "" AndAlso ImageList.Images.ContainsKey(ImageKey) Then Return ImageList.Images(ImageKey)
            If ImageIndex >= 0 AndAlso ImageIndex < ImageList.Images.Count Then Return ImageList.Images(ImageIndex)
        End If
        Return _image
    End Function

    Private Function ImageColors() As ImageAttributes
        ' Matrix33 scales the image's alpha by the same factor WithAlpha applies to the colours,
        ' so the image fades with the button.
        Dim m As New ColorMatrix With {.Matrix33 = If(Enabled, _alpha, AlphaMin / 2.0F) / 255.0F}
        If _hover AndAlso IsImageAnimationEnabled AndAlso ImageHighlight Is Nothing Then
            ' Each tint scales down the other colour channels; the flags can combine. Yellow cuts
            ' only blue, to 0.4. Bright adds 0.2 to every channel through the matrix's translation
            ' row.
            If ImageMakeHighlightBlue Then m.Matrix00 = 0.6F : m.Matrix11 = 0.6F
            If ImageMakeHighlightGreen Then m.Matrix00 = 0.6F : m.Matrix22 = 0.6F
            If ImageMakeHighlightRed Then m.Matrix11 = 0.6F : m.Matrix22 = 0.6F
            If ImageMakeHighlightYellow Then m.Matrix22 = 0.4F
            If ImageMakeHighlightBright Then m.Matrix40 = 0.2F : m.Matrix41 = 0.2F : m.Matrix42 = 0.2F
        End If
        Dim attr As New ImageAttributes
        attr.SetColorMatrix(m)
        Return attr
    End Function

    Private Shared Function AlignedBox(ByVal outer As Rectangle, ByVal size As Size, ByVal align As ContentAlignment) As Rectangle
        Dim x = outer.X, y = outer.Y
        ' These masks pick out ContentAlignment's centre column (&H222) and right column (&H444),
        ' and its middle row (&H70) and bottom row (&H700). Left and top keep the outer corner.
        ' Centring a width of 24 in an outer box at X 3 with width 100 gives X = 3 + 38 = 41.
        If (align And &H222) <> 0 Then x += (outer.Width - size.Width) \ 2
        If (align And &H444) <> 0 Then x = outer.Right - size.Width
        If (align And &H70) <> 0 Then y += (outer.Height - size.Height) \ 2
        If (align And &H700) <> 0 Then y = outer.Bottom - size.Height
        Return New Rectangle(x, y, size.Width, size.Height)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        ' One pixel smaller than the control so the border's right and bottom edges fall inside
        ' the client area.
        Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
        If r.Width < 2 OrElse r.Height < 2 Then Exit Sub
        g.SmoothingMode = If(AntiAlias, SmoothingMode.AntiAlias, SmoothingMode.Default)
        Dim high = GradientHighColor, low = GradientLowColor
        ' Colour priority runs hover first (only when enabled and colour animation is on), then
        ' the active state, then the normal gradient.
        If _hover AndAlso IsColorAnimationEnabled AndAlso Enabled Then
            high = Lum(HighlightGradientHighColor, HighColorLumiance) : low = Lum(HighlightGradientLowColor, LowColorLuminance)
        ElseIf _active Then
            high = ActiveGradientHighColor : low = ActiveGradientLowColor
        End If
        Using path = RoundedPath(r, CornerRadius), brush As New LinearGradientBrush(r, WithAlpha(high), WithAlpha(low), GradientMode)
            g.FillPath(brush, path)
            If RenderMode = Ascend.Windows.Forms.RenderMode.Glass Then
                Using sheen As New SolidBrush(WithAlpha(Color.FromArgb(70, Color.White)))
                    g.FillRectangle(sheen, 1, 1, r.Width - 1, r.Height \ 2)
                End Using
            End If
            ' Only the border's Top width and colour are used for the whole outline.
            ' ShowBorderOnHighlight hides the outline except under the mouse.
            If ButtonBorder IsNot Nothing AndAlso BorderColor IsNot Nothing AndAlso ButtonBorder.Top > 0 AndAlso (_hover OrElse Not ShowBorderOnHighlight) Then
                Using pen As New Pen(WithAlpha(If(_hover AndAlso HighlightBorder, ButtonForeColorHigh, BorderColor.Top)), ButtonBorder.Top)
                    g.DrawPath(pen, path)
                End Using
            End If
        End Using
        Dim textArea = Rectangle.Inflate(r, -3, -2)
        Dim img = ShownImage()
        If img IsNot Nothing Then
            Dim sz = img.Size
            ' A taller image is shrunk to the text area's height, keeping its aspect with integer
            ' division. A 48 × 32 image in a height of 20 becomes 30 × 20.
            If sz.Height > textArea.Height AndAlso textArea.Height > 0 Then sz = New Size(sz.Width * textArea.Height \ sz.Height, textArea.Height)
            Dim ir = AlignedBox(textArea, sz, ImageAlign)
            Using attr = ImageColors()
                g.DrawImage(img, ir, 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, attr)
            End Using
            ' A left-column image pushes the caption 3 px to its right, and a right-column image
            ' (next line) ends it 3 px before. A centre-column image leaves the text area as it
            ' was.
            If (ImageAlign And &H111) <> 0 AndAlso Caption <> "" Then textArea = Rectangle.FromLTRB(ir.Right + 3, textArea.Top, textArea.Right, textArea.Bottom)
            If (ImageAlign And &H444) <> 0 AndAlso Caption <> "" Then textArea = Rectangle.FromLTRB(textArea.Left, textArea.Top, ir.Left - 3, textArea.Bottom)
        End If
        If String.IsNullOrEmpty(Caption) OrElse textArea.Width <= 0 Then Exit Sub
        Dim f = If(ButtonFont, Font)
        ' With dynamicFontSize the caption is 45% of the height in pixels; a 40 px button gets an
        ' 18 px font.
        Dim ownFont = dynamicFontSize AndAlso Height > 4
        If ownFont Then f = New Font(f.FontFamily, Height * 0.45F, f.Style, GraphicsUnit.Pixel)
        Dim fore = If(_hover AndAlso IsTextColorAnimationEnabled, ButtonForeColorHigh, ButtonForeColor)
        ' Show draws an ampersand mnemonic as an underline. Text too long for the area ends in an
        ' ellipsis.
        Using fmt As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter, .HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show},
              brush As New SolidBrush(If(Enabled, fore, SystemColors.GrayText))
            fmt.Alignment = If((TextAlign And &H222) <> 0, StringAlignment.Center, If((TextAlign And &H444) <> 0, StringAlignment.Far, StringAlignment.Near))
            fmt.LineAlignment = If((TextAlign And &H70) <> 0, StringAlignment.Center, If((TextAlign And &H700) <> 0, StringAlignment.Far, StringAlignment.Near))
            g.DrawString(Caption, f, brush, textArea, fmt)
        End Using
        ' Only the font created here is disposed; ButtonFont and Font belong to their owners.
        If ownFont Then f.Dispose()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing the container also disposes both timers and the tooltip.
        If disposing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
