' Stand-in for the Chart pieces of System.Windows.Forms.DataVisualization.Charting (the .NET
' Framework chart control): Mono's copy throws NotImplementedException as soon as a series is
' added, so the chart forms use this plain chart instead. Only the members the project's files
' use. It binds its series to DataSource (XValueMember/YValueMembers) and draws pie charts
' (flat or 3D) and bar/column charts (other chart types draw as bars) with labels, titles, a
' legend and label tool tips.

Imports System.Collections.ObjectModel
Imports System.Text.RegularExpressions

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Only these four chart types exist here. The library's enumeration has many more, such as
    ''' Point, Line and Area, and gives Bar, Column, Pie and RangeBar other numeric values.
    ''' </summary>
    Public Enum SeriesChartType
        Bar
        Column
        Pie
        RangeBar
    End Enum

    Public Enum ChartValueType
        Auto
    End Enum

    Public Enum GradientStyle
        None
        TopBottom
    End Enum

    Public Enum LegendSeparatorStyle
        None
        Line
    End Enum

    Public Enum LightStyle
        None
        Simplistic
        Realistic
    End Enum

    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
        Friend Owner As Chart

        Protected Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)

        Private ReadOnly _owner As Chart

        Friend Sub New(owner As Chart)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            item.Owner = _owner
            MyBase.InsertItem(index, item)
            _owner.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' Only Enable3D is read when drawing here, and it gives a tilted pie with a fixed depth. The
    ''' library also uses LightStyle, WallWidth and IsRightAngleAxes to shape and shade the 3D view.
    ''' </summary>
    Public Class ChartArea3DStyle
        Public Property Enable3D As Boolean
        Public Property IsRightAngleAxes As Boolean = True
        Public Property LightStyle As LightStyle = LightStyle.Simplistic
        Public Property WallWidth As Integer = 7
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle
    End Class

    ''' <summary>
    ''' IsTextAutoFit, TitleFont and TitleSeparator are only stored. This stub never shrinks legend
    ''' text or draws a legend title, unlike the library.
    ''' </summary>
    Public Class Legend
        Inherits ChartNamedElement
        Public Property Font As Font = New Font("Microsoft Sans Serif", 8)
        Public Property IsTextAutoFit As Boolean = True
        Public Property TitleFont As Font
        Public Property TitleSeparator As LegendSeparatorStyle
    End Class

    Public Class Title
        Inherits ChartNamedElement

        Private _text As String = ""

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Changed()
            End Set
        End Property

        Public Property Font As Font = New Font("Microsoft Sans Serif", 8)
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.Empty
        Public Property BackGradientStyle As GradientStyle
        Public Property ShadowColor As Color = Color.FromArgb(128, Color.Black)
        Public Property ShadowOffset As Integer
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property AxisLabel As String = ""
        Public Property YValues As Double() = {0}
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        ''' <summary>Adds a point: a numeric X is its XValue, any other X its AxisLabel.</summary>
        Public Function AddXY(xValue As Object, ParamArray yValue As Object()) As Integer
            Dim p As New DataPoint
            If xValue Is Nothing OrElse IsDBNull(xValue) Then
                p.XValue = Count + 1
            ElseIf IsNumeric(xValue) AndAlso Not TypeOf xValue Is String Then
                p.XValue = CDbl(xValue)
            Else
                p.XValue = Count + 1 : p.AxisLabel = xValue.ToString()
            End If
            Dim ys(Math.Max(0, yValue.Length - 1)) As Double
            For i = 0 To yValue.Length - 1
                If yValue(i) IsNot Nothing AndAlso Not IsDBNull(yValue(i)) Then ys(i) = CDbl(yValue(i))
            Next
            p.YValues = ys
            Add(p)
            Return Count - 1
        End Function
    End Class

    Public Class Series
        Inherits ChartNamedElement

        Private _type As SeriesChartType = SeriesChartType.Column
        Private _label As String = ""
        Private _x As String = ""
        Private _y As String = ""

        Public ReadOnly Property Points As New DataPointCollection
        ''' <summary>
        ''' ChartArea and Legend names are stored but ignored here. Every series goes into one plot
        ''' and the first legend, whereas the library places each series in the area and legend it
        ''' names.
        ''' </summary>
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property Font As Font = New Font("Microsoft Sans Serif", 8)
        Public Property IsValueShownAsLabel As Boolean
        Public Property LabelToolTip As String = ""
        ''' <summary>
        ''' Only the first Y value of a point is drawn here, whatever YValuesPerPoint says. So a
        ''' RangeBar series runs from zero to its first value, not between its two Y values as in
        ''' the library.
        ''' </summary>
        Public Property YValuesPerPoint As Integer = 1
        Public Property YValueType As ChartValueType

        Public Property ChartType As SeriesChartType
            Get
                Return _type
            End Get
            Set(value As SeriesChartType)
                _type = value : Changed()
            End Set
        End Property

        ''' <summary>Point label: #VALX, #VALY/#VAL, #PERCENT and #SERIESNAME, each with an optional {format}.</summary>
        Public Property Label As String
            Get
                Return _label
            End Get
            Set(value As String)
                _label = value : Changed()
            End Set
        End Property

        Public Property XValueMember As String
            Get
                Return _x
            End Get
            Set(value As String)
                _x = value : Rebind()
            End Set
        End Property

        Public Property YValueMembers As String
            Get
                Return _y
            End Get
            Set(value As String)
                _y = value : Rebind()
            End Set
        End Property

        Private Sub Rebind()
            If Owner IsNot Nothing Then Owner.DataSource = Owner.DataSource
        End Sub

        Friend Function Total() As Double
            Dim t As Double
            For Each p In Points
                If p.YValues(0) > 0 Then t += p.YValues(0)
            Next
            Return t
        End Function

        Friend Function Format(fmt As String, p As DataPoint, total As Double) As String
            ' Keywords other than these five, such as #TOTAL or #INDEX, stay as literal text here,
            ' while the library replaces them.
            Return Regex.Replace(fmt, "#(VALX|VALY|VAL|PERCENT|SERIESNAME)(\{([^}]*)\})?",
                Function(m)
                    Dim f = m.Groups(3).Value
                    Select Case m.Groups(1).Value
                        Case "VALX" : Return If(p.AxisLabel <> "", p.AxisLabel, p.XValue.ToString(f))
                        Case "PERCENT" : Return If(total = 0, 0, p.YValues(0) / total).ToString(If(f = "", "P2", f))
                        Case "SERIESNAME" : Return Name
                        Case Else : Return p.YValues(0).ToString(f)
                    End Select
                End Function)
        End Function

        ''' <summary>The label drawn on a point; Nothing when the series shows none.</summary>
        Friend Function PointLabel(p As DataPoint, total As Double) As String
            If _label <> "" Then Return Format(_label, p, total)
            If IsValueShownAsLabel Then Return Format("#VALY", p, total)
            Return Nothing
        End Function
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' Series or pie points take these twelve colours in turn. The library's default palette is
        ''' BrightPastel, and colours can also be set per series or point.
        ''' </summary>
        Private Shared ReadOnly Palette As Color() = {
            Color.SteelBlue, Color.Orange, Color.SeaGreen, Color.IndianRed, Color.MediumPurple, Color.Goldenrod,
            Color.CadetBlue, Color.Peru, Color.OliveDrab, Color.PaleVioletRed, Color.SlateGray, Color.DarkCyan}

        Private _dataSource As Object
        Private _bound As Boolean = True
        Private ReadOnly _tips As New List(Of KeyValuePair(Of GraphicsPath, String))
        Private ReadOnly _toolTip As New ToolTip
        Private _tipShown As String

        Public ReadOnly Property ChartAreas As ChartNamedElementCollection(Of ChartArea)
        Public ReadOnly Property Legends As ChartNamedElementCollection(Of Legend)
        Public ReadOnly Property Series As ChartNamedElementCollection(Of Series)
        Public ReadOnly Property Titles As ChartNamedElementCollection(Of Title)

        Public Sub New()
            ChartAreas = New ChartNamedElementCollection(Of ChartArea)(Me)
            Legends = New ChartNamedElementCollection(Of Legend)(Me)
            Series = New ChartNamedElementCollection(Of Series)(Me)
            Titles = New ChartNamedElementCollection(Of Title)(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or
                     ControlStyles.UserPaint, True)
            BackColor = Color.White
        End Sub

        ''' <summary>A DataTable, DataView or other list; the series bind to it before the next paint.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value : _bound = False : Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>Fills the points of each series that names its members from DataSource.</summary>
        Public Sub DataBind()
            _bound = True
            Dim list As IEnumerable = If(TypeOf _dataSource Is IListSource, DirectCast(_dataSource, IListSource).GetList(), TryCast(_dataSource, IEnumerable))
            If list Is Nothing Then Exit Sub
            For Each s In Series
                If s.YValueMembers = "" Then Continue For
                s.Points.Clear()
                Dim yNames = s.YValueMembers.Split(","c)
                For Each item In list
                    Dim props = TypeDescriptor.GetProperties(item)
                    Dim ys(yNames.Length - 1) As Object
                    For i = 0 To yNames.Length - 1
                        ys(i) = Member(props, yNames(i)).GetValue(item)
                    Next
                    s.Points.AddXY(If(s.XValueMember = "", Nothing, Member(props, s.XValueMember).GetValue(item)), ys)
                Next
            Next
        End Sub

        Private Shared Function Member(props As PropertyDescriptorCollection, name As String) As PropertyDescriptor
            Dim p = props.Find(name.Trim(), True)
            If p Is Nothing Then Throw New ArgumentException("Column '" & name.Trim() & "' is not in the data source.")
            Return p
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each t In _tips : t.Key.Dispose() : Next
            _tips.Clear()
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Try
                If Not _bound Then DataBind()
                Dim area = Rectangle.Inflate(ClientRectangle, -4, -4)
                For Each t In Titles
                    area = DrawTitle(g, t, area)
                Next
                ' The first series alone decides the chart type for every series here; the library
                ' draws each series by its own ChartType.
                Dim pie = Series.Count > 0 AndAlso Series(0).ChartType = SeriesChartType.Pie
                If Legends.Count > 0 AndAlso Series.Count > 0 Then area = DrawLegend(g, Legends(0), pie, area)
                If pie Then
                    DrawPie(g, Series(0), Rectangle.Inflate(area, -8, -8))
                ElseIf Series.Count > 0 Then
                    DrawBars(g, Rectangle.Inflate(area, -8, -8))
                End If
            Catch ex As Exception
                g.DrawString(ex.Message, Font, Brushes.Red, ClientRectangle)
            End Try
        End Sub

        Private Function DrawTitle(g As Graphics, t As Title, area As Rectangle) As Rectangle
            Dim h = CInt(g.MeasureString(If(t.Text = "", "X", t.Text), t.Font, area.Width).Height) + 6
            Dim r As New Rectangle(area.X, area.Y, area.Width, h)
            If Not t.BackColor.IsEmpty Then
                Using b As Brush = If(t.BackGradientStyle = GradientStyle.TopBottom,
                        CType(New LinearGradientBrush(r, t.BackColor, Color.White, LinearGradientMode.Vertical), Brush), New SolidBrush(t.BackColor))
                    g.FillRectangle(b, r)
                End Using
            End If
            Using f As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center},
                  sb As New SolidBrush(t.ShadowColor), fb As New SolidBrush(t.ForeColor)
                If t.ShadowOffset <> 0 Then g.DrawString(t.Text, t.Font, sb, New Rectangle(r.X + t.ShadowOffset, r.Y + t.ShadowOffset, r.Width, r.Height), f)
                g.DrawString(t.Text, t.Font, fb, r, f)
            End Using
            Return Rectangle.FromLTRB(area.X, r.Bottom + 4, area.Right, area.Bottom)
        End Function

        ''' <summary>Legend on the right: one entry per point of a pie, else one per series.</summary>
        Private Function DrawLegend(g As Graphics, lg As Legend, pie As Boolean, area As Rectangle) As Rectangle
            Dim items As New List(Of KeyValuePair(Of String, Color))
            If pie Then
                For i = 0 To Series(0).Points.Count - 1
                    items.Add(New KeyValuePair(Of String, Color)(Series(0).Format("#VALX", Series(0).Points(i), 0), Palette(i Mod Palette.Length)))
                Next
            Else
                For i = 0 To Series.Count - 1
                    items.Add(New KeyValuePair(Of String, Color)(Series(i).Name, Palette(i Mod Palette.Length)))
                Next
            End If
            If items.Count = 0 Then Return area
            Dim w = 0F, lineH = lg.Font.GetHeight(g) + 3
            For Each it In items
                w = Math.Max(w, g.MeasureString(it.Key, lg.Font).Width)
            Next
            w = Math.Min(w + 22, area.Width * 0.4F)
            Dim x = area.Right - w, y = area.Y + 4
            Using f As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
                For Each it In items
                    If y + lineH > area.Bottom Then Exit For
                    Using b As New SolidBrush(it.Value)
                        g.FillRectangle(b, x, y + 2, 12, lineH - 6)
                    End Using
                    g.DrawString(it.Key, lg.Font, Brushes.Black, New RectangleF(x + 16, y, w - 16, lineH), f)
                    y += lineH
                Next
            End Using
            Return Rectangle.FromLTRB(area.X, area.Y, CInt(x) - 6, area.Bottom)
        End Function

        Private Sub DrawPie(g As Graphics, s As Series, area As Rectangle)
            Dim total = s.Total()
            If total <= 0 OrElse area.Width < 10 OrElse area.Height < 10 Then Exit Sub
            Dim threeD = ChartAreas.Count > 0 AndAlso ChartAreas(0).Area3DStyle.Enable3D
            Dim size = Math.Min(area.Width, If(threeD, area.Height * 1.5F, area.Height))
            Dim h = If(threeD, size * 0.6F, size), depth = If(threeD, size * 0.08F, 0)
            Dim r As New RectangleF(area.X + (area.Width - size) / 2, area.Y + (area.Height - h - depth) / 2, size, h)
            Dim start = -90.0F
            Dim angles As New List(Of Single)
            For Each p In s.Points
                angles.Add(CSng(Math.Max(0, p.YValues(0)) / total * 360))
            Next
            For d = CInt(depth) To 1 Step -1
                Dim a = start
                For i = 0 To angles.Count - 1
                    Using b As New SolidBrush(ControlPaint.Dark(Palette(i Mod Palette.Length), 0.1F))
                        If angles(i) > 0 Then g.FillPie(b, r.X, r.Y + d, r.Width, r.Height, a, angles(i))
                    End Using
                    a += angles(i)
                Next
            Next
            Dim cx = r.X + r.Width / 2, cy = r.Y + r.Height / 2
            For i = 0 To angles.Count - 1
                If angles(i) > 0 Then
                    Dim path As New GraphicsPath
                    path.AddPie(r.X, r.Y, r.Width, r.Height, start, angles(i))
                    Using b As New SolidBrush(Palette(i Mod Palette.Length))
                        g.FillPath(b, path)
                    End Using
                    g.DrawPath(Pens.White, path)
                    AddTip(path, s, s.Points(i), total)
                    Dim text = s.PointLabel(s.Points(i), total)
                    If text IsNot Nothing Then
                        Dim mid = (start + angles(i) / 2) * Math.PI / 180
                        Dim tx = cx + CSng(Math.Cos(mid)) * r.Width * 0.33F, ty = cy + CSng(Math.Sin(mid)) * r.Height * 0.33F
                        Dim ts = g.MeasureString(text, s.Font)
                        g.DrawString(text, s.Font, Brushes.Black, tx - ts.Width / 2, ty - ts.Height / 2)
                    End If
                End If
                start += angles(i)
            Next
        End Sub

        ''' <summary>Columns (vertical) or, for Bar and RangeBar, horizontal bars from zero; one colour per series.</summary>
        Private Sub DrawBars(g As Graphics, area As Rectangle)
            Dim horizontal = Series(0).ChartType = SeriesChartType.Bar OrElse Series(0).ChartType = SeriesChartType.RangeBar
            Dim n = 0, max = 0.0
            For Each s In Series
                n = Math.Max(n, s.Points.Count)
                For Each p In s.Points
                    max = Math.Max(max, p.YValues(0))
                Next
            Next
            If n = 0 Then Exit Sub
            If max <= 0 Then max = 1
            Dim lineH = Font.GetHeight(g)
            Dim catSize = If(horizontal, Math.Min(area.Width * 0.3F, 120), lineH * 2 + 4)
            Dim plot = If(horizontal, RectangleF.FromLTRB(area.X + catSize, area.Y, area.Right - 10, area.Bottom - lineH - 4),
                                      RectangleF.FromLTRB(area.X + 50, area.Y + lineH, area.Right, area.Bottom - catSize))
            If plot.Width < 10 OrElse plot.Height < 10 Then Exit Sub
            Dim length = If(horizontal, plot.Width, plot.Height), band = If(horizontal, plot.Height, plot.Width) / n
            ' Value grid: five steps from zero to the largest value.
            For k = 0 To 5
                Dim v = max * k / 5, pos = CSng(length * k / 5)
                Dim label = v.ToString("N0")
                If horizontal Then
                    g.DrawLine(Pens.Gainsboro, plot.X + pos, plot.Y, plot.X + pos, plot.Bottom)
                    g.DrawString(label, Font, Brushes.Black, plot.X + pos - g.MeasureString(label, Font).Width / 2, plot.Bottom + 2)
                Else
                    g.DrawLine(Pens.Gainsboro, plot.X, plot.Bottom - pos, plot.Right, plot.Bottom - pos)
                    g.DrawString(label, Font, Brushes.Black, plot.X - g.MeasureString(label, Font).Width - 2, plot.Bottom - pos - lineH / 2)
                End If
            Next
            g.DrawRectangle(Pens.Gray, plot.X, plot.Y, plot.Width, plot.Height)
            Dim thick = band * 0.7F / Series.Count
            Using f As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                For si = 0 To Series.Count - 1
                    Dim s = Series(si), total = s.Total()
                    For i = 0 To s.Points.Count - 1
                        ' A negative value becomes a zero-length bar here, while the library draws
                        ' it on the other side of the zero line.
                        Dim p = s.Points(i), len = CSng(Math.Max(0, p.YValues(0)) / max * length)
                        Dim off = band * i + band * 0.15F + thick * si
                        Dim bar = If(horizontal, New RectangleF(plot.X, plot.Y + off, len, thick), New RectangleF(plot.X + off, plot.Bottom - len, thick, len))
                        Using b As New SolidBrush(Palette(si Mod Palette.Length))
                            g.FillRectangle(b, bar)
                        End Using
                        Dim path As New GraphicsPath
                        path.AddRectangle(bar)
                        AddTip(path, s, p, total)
                        If si = 0 Then
                            Dim cat = If(horizontal, New RectangleF(area.X, plot.Y + band * i, catSize - 4, band), New RectangleF(plot.X + band * i, plot.Bottom + 2, band, catSize - 2))
                            g.DrawString(s.Format("#VALX", p, total), Font, Brushes.Black, cat, f)
                        End If
                        Dim text = s.PointLabel(p, total)
                        If text IsNot Nothing Then
                            Dim ts = g.MeasureString(text, s.Font)
                            If horizontal Then
                                g.DrawString(text, s.Font, Brushes.Black, Math.Min(bar.Right + 2, plot.Right - ts.Width), bar.Y + (bar.Height - ts.Height) / 2)
                            Else
                                g.DrawString(text, s.Font, Brushes.Black, bar.X + (bar.Width - ts.Width) / 2, Math.Max(plot.Y - lineH, bar.Y - ts.Height))
                            End If
                        End If
                    Next
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Here LabelToolTip shows anywhere over the slice or bar. In the library it belongs to the
        ''' point's label, and Series.ToolTip covers the point itself.
        ''' </summary>
        Private Sub AddTip(path As GraphicsPath, s As Series, p As DataPoint, total As Double)
            If s.LabelToolTip <> "" Then _tips.Add(New KeyValuePair(Of GraphicsPath, String)(path, s.Format(s.LabelToolTip, p, total))) Else path.Dispose()
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim tip As String = Nothing
            For Each t In _tips
                If t.Key.IsVisible(e.Location) Then tip = t.Value
            Next
            If tip <> _tipShown Then
                _tipShown = tip
                _toolTip.SetToolTip(Me, tip)
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _toolTip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
