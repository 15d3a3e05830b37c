' Stand-in for MRG.Controls.UI.LoadingCircle (MRG's "loading circle" busy-indicator control),
' which no package registry here serves. Only the members the project's files use: it draws
' NumberSpoke spokes between InnerCircleRadius and OuterCircleRadius and, while Active, turns
' them every RotationSpeed milliseconds.

Namespace MRG.Controls.UI

    Public Class LoadingCircle
        Inherits Control

        Public Enum StylePresets
            MacOSX
            Firefox
            IE7
            Custom
        End Enum

        Private WithEvents _timer As New Timer With {.Interval = 80}
        Private _step As Integer
        Private _color As Color = Color.DarkGray
        Private _inner As Integer = 8
        Private _outer As Integer = 10
        Private _spokes As Integer = 10
        Private _thickness As Integer = 4
        Private _preset As StylePresets = StylePresets.Custom

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or
                     ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property Active As Boolean
            Get
                Return _timer.Enabled
            End Get
            Set(value As Boolean)
                _timer.Enabled = value : Invalidate()
            End Set
        End Property

        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(value As Color)
                _color = value : Invalidate()
            End Set
        End Property

        Public Property InnerCircleRadius As Integer
            Get
                Return _inner
            End Get
            Set(value As Integer)
                _inner = value : Invalidate()
            End Set
        End Property

        Public Property OuterCircleRadius As Integer
            Get
                Return _outer
            End Get
            Set(value As Integer)
                _outer = value : Invalidate()
            End Set
        End Property

        Public Property NumberSpoke As Integer
            Get
                Return _spokes
            End Get
            Set(value As Integer)
                _spokes = Math.Max(1, value) : _step = 0 : Invalidate()
            End Set
        End Property

        Public Property SpokeThickness As Integer
            Get
                Return _thickness
            End Get
            Set(value As Integer)
                _thickness = Math.Max(1, value) : Invalidate()
            End Set
        End Property

        ''' <summary>Milliseconds between two steps of the rotation.</summary>
        Public Property RotationSpeed As Integer
            Get
                Return _timer.Interval
            End Get
            Set(value As Integer)
                _timer.Interval = Math.Max(1, value)
            End Set
        End Property

        ''' <summary>MacOSX, Firefox and IE7 set the spoke count, thickness and radii of that look;
        ''' Custom keeps the values set.</summary>
        Public Property StylePreset As StylePresets
            Get
                Return _preset
            End Get
            Set(value As StylePresets)
                _preset = value
                Select Case value
                    Case StylePresets.MacOSX : SetShape(12, 2, 5, 11)
                    Case StylePresets.Firefox : SetShape(9, 4, 6, 7)
                    Case StylePresets.IE7 : SetShape(24, 4, 8, 9)
                End Select
                Invalidate()
            End Set
        End Property

        Private Sub SetShape(spokes As Integer, thickness As Integer, inner As Integer, outer As Integer)
            NumberSpoke = spokes : SpokeThickness = thickness : InnerCircleRadius = inner : OuterCircleRadius = outer
        End Sub

        Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
            _step = (_step + 1) Mod _spokes
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim cx = ClientSize.Width / 2.0F, cy = ClientSize.Height / 2.0F
            For i = 0 To _spokes - 1
                ' The spoke at the current step is the darkest; those behind it fade out.
                Dim age = (_step - i + _spokes) Mod _spokes
                Dim a = If(Active, 255 - age * 200 \ _spokes, 80)
                Dim angle = (i * 360.0 / _spokes - 90) * Math.PI / 180
                Dim dx = CSng(Math.Cos(angle)), dy = CSng(Math.Sin(angle))
                Using p As New Pen(Color.FromArgb(a * _color.A \ 255, _color), _thickness)
                    p.StartCap = LineCap.Round : p.EndCap = LineCap.Round
                    g.DrawLine(p, cx + dx * _inner, cy + dy * _inner, cx + dx * _outer, cy + dy * _outer)
                End Using
            Next
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
