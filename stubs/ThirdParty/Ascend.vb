' Stand-in for the Ascend.NET controls library (Ascend.dll: Border, BorderColor, CornerRadius,
' RenderMode, GradientPanel, GradientCaption, GradientNavigationButton), which no package
' registry here serves. Only the members the project's files use; each control paints its
' gradient, border, image and text.

Namespace Ascend

    ''' <summary>Border widths of the four edges.</summary>
    Public Class Border
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Right As Integer
        Public Property Bottom As Integer

        Public Sub New(all As Integer)
            Me.New(all, all, all, all)
        End Sub

        Public Sub New(left As Integer, top As Integer, right As Integer, bottom As Integer)
            Me.Left = left : Me.Top = top : Me.Right = right : Me.Bottom = bottom
        End Sub
    End Class

    ''' <summary>Border colours of the four edges.</summary>
    Public Class BorderColor
        Public Property Left As Color
        Public Property Top As Color
        Public Property Right As Color
        Public Property Bottom As Color

        Public Sub New(all As Color)
            Left = all : Top = all : Right = all : Bottom = all
        End Sub
    End Class

    ''' <summary>Radii of the four corners.</summary>
    Public Structure CornerRadius
        Public Property TopLeft As Integer
        Public Property TopRight As Integer
        Public Property BottomLeft As Integer
        Public Property BottomRight As Integer

        Public Sub New(all As Integer)
            Me.New(all, all, all, all)
        End Sub

        Public Sub New(topLeft As Integer, topRight As Integer, bottomLeft As Integer, bottomRight As Integer)
            Me.TopLeft = topLeft : Me.TopRight = topRight : Me.BottomLeft = bottomLeft : Me.BottomRight = bottomRight
        End Sub
    End Structure

End Namespace

Namespace Ascend.Windows.Forms

    Public Enum RenderMode
        Custom = 0
        Glass = 1
        Professional = 2
        System = 3
        SystemAware = 4
        Office2007 = 5
        Colorful = 6
        Intense = 7
        Fast = 8
        MaterialFlat = 9
        Mode_Optimize = 10
        PenAndGradient = 11
        ScreenBits = 12
    End Enum

    Friend Module GradientPainter

        Friend Function RoundedPath(r As Rectangle, c As CornerRadius) As GraphicsPath
            Dim p As New GraphicsPath
            Dim m = Math.Min(r.Width, r.Height)
            Dim tl = Math.Min(c.TopLeft * 2, m), tr = Math.Min(c.TopRight * 2, m)
            Dim bl = Math.Min(c.BottomLeft * 2, m), br = Math.Min(c.BottomRight * 2, m)
            If tl > 0 Then p.AddArc(r.X, r.Y, tl, tl, 180, 90) Else p.AddLine(r.X, r.Y, r.X, r.Y)
            If tr > 0 Then p.AddArc(r.Right - tr, r.Y, tr, tr, 270, 90) Else p.AddLine(r.Right, r.Y, r.Right, r.Y)
            If br > 0 Then p.AddArc(r.Right - br, r.Bottom - br, br, br, 0, 90) Else p.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
            If bl > 0 Then p.AddArc(r.X, r.Bottom - bl, bl, bl, 90, 90) Else p.AddLine(r.X, r.Bottom, r.X, r.Bottom)
            p.CloseFigure()
            Return p
        End Function

        Private Function WithAlpha(c As Color, alpha As Integer) As Color
            Return Color.FromArgb(Math.Max(0, Math.Min(255, alpha)) * c.A \ 255, c)
        End Function

        ''' <summary>Fills the rounded area with the gradient at the given alpha (0-255), adds the
        ''' glass sheen for RenderMode.Glass, then draws the border.</summary>
        Friend Sub PaintGradient(g As Graphics, r As Rectangle, high As Color, low As Color, mode As LinearGradientMode,
                                 alpha As Integer, border As Border, borderColor As BorderColor, corner As CornerRadius,
                                 antiAlias As Boolean, render As RenderMode)
            If r.Width < 2 OrElse r.Height < 2 Then Exit Sub
            g.SmoothingMode = If(antiAlias, SmoothingMode.AntiAlias, SmoothingMode.Default)
            Dim box As New Rectangle(r.X, r.Y, r.Width - 1, r.Height - 1)
            Using path = RoundedPath(box, corner)
                Using b As New LinearGradientBrush(r, WithAlpha(high, alpha), WithAlpha(low, alpha), mode)
                    g.FillPath(b, path)
                End Using
                If render = RenderMode.Glass Then
                    Dim oldClip = g.Clip
                    g.SetClip(path, CombineMode.Intersect)
                    Using sheen As New SolidBrush(Color.FromArgb(Math.Max(0, Math.Min(255, alpha)) \ 3, Color.White))
                        g.FillRectangle(sheen, r.X, r.Y, r.Width, r.Height \ 2)
                    End Using
                    g.Clip = oldClip
                End If
                If border Is Nothing OrElse borderColor Is Nothing Then Exit Sub
                If border.Left = border.Top AndAlso border.Top = border.Right AndAlso border.Right = border.Bottom Then
                    If border.Top > 0 Then
                        Using pen As New Pen(WithAlpha(borderColor.Top, alpha), border.Top)
                            g.DrawPath(pen, path)
                        End Using
                    End If
                Else
                    EdgeLine(g, borderColor.Left, alpha, border.Left, box.X, box.Y, box.X, box.Bottom)
                    EdgeLine(g, borderColor.Top, alpha, border.Top, box.X, box.Y, box.Right, box.Y)
                    EdgeLine(g, borderColor.Right, alpha, border.Right, box.Right, box.Y, box.Right, box.Bottom)
                    EdgeLine(g, borderColor.Bottom, alpha, border.Bottom, box.X, box.Bottom, box.Right, box.Bottom)
                End If
            End Using
        End Sub

        Private Sub EdgeLine(g As Graphics, c As Color, alpha As Integer, width As Integer, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
            If width <= 0 Then Exit Sub
            Using pen As New Pen(WithAlpha(c, alpha), width)
                g.DrawLine(pen, x1, y1, x2, y2)
            End Using
        End Sub

        ''' <summary>Where a box of the given size sits inside outer for a ContentAlignment.</summary>
        Friend Function AlignBox(outer As Rectangle, size As Size, align As ContentAlignment) As Rectangle
            Dim x = outer.X, y = outer.Y
            If (align And &H222) <> 0 Then x += (outer.Width - size.Width) \ 2
            If (align And &H444) <> 0 Then x = outer.Right - size.Width
            If (align And &H70) <> 0 Then y += (outer.Height - size.Height) \ 2
            If (align And &H700) <> 0 Then y = outer.Bottom - size.Height
            Return New Rectangle(x, y, size.Width, size.Height)
        End Function

        Friend Function AlignFormat(align As ContentAlignment) As StringFormat
            Dim f As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter}
            f.Alignment = If((align And &H222) <> 0, StringAlignment.Center, If((align And &H444) <> 0, StringAlignment.Far, StringAlignment.Near))
            f.LineAlignment = If((align And &H70) <> 0, StringAlignment.Center, If((align And &H700) <> 0, StringAlignment.Far, StringAlignment.Near))
            Return f
        End Function
    End Module

    ''' <summary>A container that paints a gradient (at Alpha) with a rounded border.</summary>
    Public Class GradientPanel
        Inherits UserControl

        Private _alpha As Integer = 255
        Private _antiAlias As Boolean
        Private _high As Color = Color.White
        Private _low As Color = SystemColors.Control
        Private _mode As LinearGradientMode = LinearGradientMode.Vertical
        Private _border As Border = New Border(1)
        Private _borderColor As BorderColor = New BorderColor(SystemColors.ControlDark)
        Private _corner As CornerRadius
        Private _render As RenderMode = RenderMode.Custom

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or
                     ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property Alpha As Integer
            Get
                Return _alpha
            End Get
            Set(value As Integer)
                _alpha = Math.Max(0, Math.Min(255, value)) : Invalidate()
            End Set
        End Property

        Public Property AntiAlias As Boolean
            Get
                Return _antiAlias
            End Get
            Set(value As Boolean)
                _antiAlias = value : Invalidate()
            End Set
        End Property

        Public Property GradientHighColor As Color
            Get
                Return _high
            End Get
            Set(value As Color)
                _high = value : Invalidate()
            End Set
        End Property

        Public Property GradientLowColor As Color
            Get
                Return _low
            End Get
            Set(value As Color)
                _low = value : Invalidate()
            End Set
        End Property

        Public Property GradientMode As LinearGradientMode
            Get
                Return _mode
            End Get
            Set(value As LinearGradientMode)
                _mode = value : Invalidate()
            End Set
        End Property

        Public Property Border As Border
            Get
                Return _border
            End Get
            Set(value As Border)
                _border = value : Invalidate()
            End Set
        End Property

        Public Property BorderColor As BorderColor
            Get
                Return _borderColor
            End Get
            Set(value As BorderColor)
                _borderColor = value : Invalidate()
            End Set
        End Property

        Public Property CornerRadius As CornerRadius
            Get
                Return _corner
            End Get
            Set(value As CornerRadius)
                _corner = value : Invalidate()
            End Set
        End Property

        Public Property RenderMode As RenderMode
            Get
                Return _render
            End Get
            Set(value As RenderMode)
                _render = value : Invalidate()
            End Set
        End Property

        Protected Overridable ReadOnly Property Highlighted As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            Dim hi = _high, lo = _low
            If Highlighted Then hi = _low : lo = _high
            PaintGradient(e.Graphics, ClientRectangle, hi, lo, _mode, _alpha, _border, _borderColor, _corner, _antiAlias, _render)
        End Sub
    End Class

    ''' <summary>A gradient panel that also draws an image and its Text (in ForeColor).</summary>
    Public Class GradientCaption
        Inherits GradientPanel

        Private _image As Image
        Private _imageAlign As ContentAlignment = ContentAlignment.MiddleLeft
        Private _imageIndex As Integer = -1
        Private _imageKey As String = ""
        Private _imageList As ImageList
        Private _textAlign As ContentAlignment = ContentAlignment.MiddleLeft

        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value : Invalidate()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Invalidate()
            End Set
        End Property

        Public Property ImageAlign As ContentAlignment
            Get
                Return _imageAlign
            End Get
            Set(value As ContentAlignment)
                _imageAlign = value : Invalidate()
            End Set
        End Property

        Public Property ImageIndex As Integer
            Get
                Return _imageIndex
            End Get
            Set(value As Integer)
                _imageIndex = value : Invalidate()
            End Set
        End Property

        Public Property ImageKey As String
            Get
                Return _imageKey
            End Get
            Set(value As String)
                _imageKey = value : Invalidate()
            End Set
        End Property

        Public Property ImageList As ImageList
            Get
                Return _imageList
            End Get
            Set(value As ImageList)
                _imageList = value : Invalidate()
            End Set
        End Property

        Public Property TextAlign As ContentAlignment
            Get
                Return _textAlign
            End Get
            Set(value As ContentAlignment)
                _textAlign = value : Invalidate()
            End Set
        End Property

        ''' <summary>The image drawn: ImageList's ImageKey or ImageIndex entry when there is one, else Image.</summary>
        Protected ReadOnly Property ShownImage As Image
            Get
                If _imageList IsNot Nothing Then
                    If Not String.IsNullOrEmpty(_imageKey) AndAlso _imageList.Images.ContainsKey(_imageKey) Then Return _imageList.Images(_imageKey)
                    If _imageIndex >= 0 AndAlso _imageIndex < _imageList.Images.Count Then Return _imageList.Images(_imageIndex)
                End If
                Return _image
            End Get
        End Property

        ''' <summary>Where the image is drawn (empty without an image).</summary>
        Public ReadOnly Property ImageRectangle As Rectangle
            Get
                Dim img = ShownImage
                If img Is Nothing Then Return Rectangle.Empty
                Dim area = Rectangle.Inflate(ClientRectangle, -2, -2)
                Dim sz = img.Size
                If sz.Height > area.Height AndAlso area.Height > 0 Then sz = New Size(sz.Width * area.Height \ sz.Height, area.Height)
                Return AlignBox(area, sz, _imageAlign)
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim textArea = Rectangle.Inflate(ClientRectangle, -3, -1)
            Dim img = ShownImage
            If img IsNot Nothing Then
                Dim ir = ImageRectangle
                e.Graphics.DrawImage(img, ir)
                If (_imageAlign And &H111) <> 0 Then
                    textArea = Rectangle.FromLTRB(ir.Right + 3, textArea.Top, textArea.Right, textArea.Bottom)
                ElseIf (_imageAlign And &H444) <> 0 Then
                    textArea = Rectangle.FromLTRB(textArea.Left, textArea.Top, ir.Left - 3, textArea.Bottom)
                End If
            End If
            If String.IsNullOrEmpty(Text) OrElse textArea.Width <= 0 Then Exit Sub
            Using f = AlignFormat(_textAlign), b As New SolidBrush(ForeColor)
                e.Graphics.DrawString(Text, Font, b, textArea, f)
            End Using
        End Sub
    End Class

    ''' <summary>A gradient button: hover shows the gradient reversed; with StayActiveAfterClick
    ''' the clicked button keeps that look.</summary>
    Public Class GradientNavigationButton
        Inherits GradientCaption

        Private _hover As Boolean
        Private _active As Boolean

        Public Property StayActiveAfterClick As Boolean

        Public Sub New()
            TextAlign = ContentAlignment.MiddleCenter
            ImageAlign = ContentAlignment.MiddleCenter
            Cursor = Cursors.Hand
        End Sub

        Protected Overrides ReadOnly Property Highlighted As Boolean
            Get
                Return Enabled AndAlso (_hover Or _active)
            End Get
        End Property

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            _hover = True : Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            _hover = False : Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            _active = StayActiveAfterClick
            Invalidate()
            MyBase.OnClick(e)
        End Sub
    End Class

End Namespace
