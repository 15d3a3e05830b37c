' Draws a custom title bar inside a form or a docking container and uses it to drive that host
' window. Dragging the caption moves the host, the buttons minimize, maximize or restore, close,
' shade the window or open a menu, and a timer turns quick left-right drags into a shake event.
' Most properties store a private field and push the value onto the caption control and the five
' buttons, so the field and the visuals stay in step. A drag runs MouseDown, which records the
' grab point and starts the shake timer, then MouseMove, which moves the host, then MouseUp or
' MouseLeave, which stop it. _IsDockingWindow decides throughout whether the host is ParentForm or
' Parent.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Ascend.Windows.Forms
Imports ARControlsWrapper

Namespace UCRepositoryWrapper

''' <summary>
''' Class to draw a window titlebar and allow window movement and other properties through docking, shake detection, ...
''' </summary>
Partial Public Class DLWindowTitle

#Region "Settings"

    ''' <summary>
    ''' Keeps the value last given to Title, so the getter returns exactly what was set, whatever
    ''' the caption control shows.
    ''' </summary>
    Private _Title As String = ""
    Private _GradientHighColor As Color = Color.LightCyan
    Private _GradientLowColor As Color = Color.LightBlue
    Private _Icon As Icon = Nothing
    Private _IconMouseOver As Icon = Nothing
    Private _MaxButtonEnabled As Boolean = True
    ''' <summary>
    ''' Disabled buttons use other values: the maximize button drops to 40, and a shade button
    ''' disabled while maximized drops to a third of this level.
    ''' </summary>
    Private _ControlsAlphaLevel As Integer = 255 'Alpha to use for buttons and other controls inside the title bar
    Private _RenderMode As Ascend.Windows.Forms.RenderMode = Ascend.Windows.Forms.RenderMode.Glass
    Private _MinButtonVisible As Boolean = True
    Private _MaxButtonVisible As Boolean = True
    Private _CloseButtonVisible As Boolean = True
    Private _ShadeButtonVisible As Boolean = False
    Private _WindowMenuButtonVisible As Boolean = False
    Private _ShowBorder As Boolean = False
    Private _Curve As Integer = 8
    Private _Icons3D As Boolean = False
    Private _OverrideAutoEvent_Close As Boolean = False
    Private _WindowMenu As ContextMenuStrip = Nothing
    Private _AlphaAnimation As Boolean = False
    ''' <summary>
    ''' Every host-window action switches on this flag, between ParentForm for a form and Parent for
    ''' a docking panel, and it turns the maximize button into a dock toggle.
    ''' </summary>
    Private _IsDockingWindow As Boolean = False 'Set to true for windows opened inside a DL Dock class instead of in their own windows
    ''' <summary>
    ''' Set only through the WindowState property. Only Maximized has a layout effect there.
    ''' </summary>
    Private _WindowState As FormWindowState = FormWindowState.Normal
    ''' <summary>
    ''' True while the host is collapsed to the title bar height. ShadeUnShade flips it or forces
    ''' it.
    ''' </summary>
    Private _b_IsShade As Boolean = False
    ''' <summary>
    ''' This value and _LastParentMinSize are captured when shading and put back when unshading, so
    ''' they only mean something after a shade.
    ''' </summary>
    Private _LastParentHeight As Integer = 0
    Private _LastParentMinSize As Integer = 0
    ''' <summary>
    ''' True while an alpha loop runs. Each step checks it, so an animation started during a
    ''' DoEvents pause ends by clearing it, and that also stops the outer loop.
    ''' </summary>
    Private bIsAnimating As Boolean = False
    ''' <summary>
    ''' The caption alpha used when fading back out on mouse leave with AlphaAnimation on.
    ''' </summary>
    Private _PanelAlphaLevel As Integer = 255

    'AR page
    ''' <summary>
    ''' Alpha level of the internal panel when the window shows a background image and is not inside an ARControls Panel
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PanelAlphaLevel() As Integer
        Get
            Return _PanelAlphaLevel
        End Get
        Set(ByVal value As Integer)
            ' No range check is made, so the value goes straight to the caption control's Alpha.
            _PanelAlphaLevel = value
            SetAllAlpha(value)
        End Set
    End Property

    'Window Title Bar
    ''' <summary>
    ''' If true the window can be moved, if False the window will not be moveable
    ''' </summary>
    Private _Moveable As Boolean = True
    ''' <summary>
    ''' Read by _ResizeIconAndTitle to decide whether the caption font is rescaled to the caption
    ''' height.
    ''' </summary>
    Private _DynamicTitleSize As Boolean = True
    Private _DynamicIconSize As Boolean = True
    Private _AnchorInParentWindow As Boolean = True
    ''' <summary>
    ''' When true, hovering over the caption of an unfocused window raises the form to topmost at
    ''' half opacity, leaving reverses it, and the alpha fade is skipped.
    ''' </summary>
    Private _TopMostPreview As Boolean = False
    Private _InheritParentTitle As Boolean = True
    Private _IconAutoBlackAndWhite As Boolean = False
    Private _Office2007IconStyle As Boolean = False
    Private _ExportIconToParentForm As Boolean = False

#Region "Shake Window Properties"
    ''' <summary>
    ''' ShakePlus and ShakeMinus count rightward and leftward mouse moves since the last timer tick.
    ''' ShakeCounter counts ticks in a row that saw enough of both.
    ''' </summary>
    Private ShakePlus As Integer = 0
    Private ShakeMinus As Integer = 0
    Private ShakeCounter As Integer = 0
#End Region

#Region "Last Services"
    ''' <summary>
    ''' Set to 1 each time the top-most preview starts on mouse enter.
    ''' </summary>
    Private ParentFormLastOpacity As Double = 1 'Not sure 1 is the best last opacity??
#End Region

#Region "ReportError"
    ''' <summary>
    ''' Only the exception message is written to the console. The optional sExtra text is accepted
    ''' but not printed.
    ''' </summary>
    Private Sub ReportError(ByVal ex As Exception, Optional ByVal sExtra As String = "")
        Console.WriteLine(ex.Message)
    End Sub
#End Region

#Region "Export Icon On Startup"
    Public Property ExportIconToParentForm() As Boolean
        Get
            Return _ExportIconToParentForm
        End Get
        Set(ByVal value As Boolean)
            ' Only stored here. The constructor is the only place that reads it.
            _ExportIconToParentForm = value
        End Set
    End Property
#End Region

#Region "Convert Icon To Black And White"
    Public Property IconAutoBlackAndWhite() As Boolean
        Get
            Return _IconAutoBlackAndWhite
        End Get
        Set(ByVal value As Boolean)
            ' Takes effect at once: true replaces the caption image with a gray copy of _Icon, and
            ' false restores a plain bitmap of _Icon.
            _IconAutoBlackAndWhite = value
            _SetBWIcon(value)
        End Set
    End Property
#End Region

#Region "Inherit Parent Window Title"
    ''' <summary>
    ''' If true the window title will be changed to that of the parent window
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property InheritParentTitle() As Boolean
        Get
            Return _InheritParentTitle
        End Get
        Set(ByVal value As Boolean)
            _InheritParentTitle = value
            ' Turning the option on copies the parent form's text now. Turning it off keeps the
            ' current title.
            If value Then _UpdateTitleFromParent()
        End Set
    End Property
#End Region

#Region "Top Most Preview On Mouse Over"
    Public Property TopMostPreview() As Boolean
        Get
            Return _TopMostPreview
        End Get
        Set(ByVal value As Boolean)
            ' Read on mouse down, to cancel a preview, and in TitleFadeInOut.
            _TopMostPreview = value
        End Set
    End Property
#End Region

#Region "Anchor"
    Public Property AnchorInParentWindow() As Boolean
        Get
            Return _AnchorInParentWindow
        End Get
        Set(ByVal value As Boolean)
            _AnchorInParentWindow = value
            ' Setting false does not clear an Anchor that is already set. _SetAnchor only ever
            ' adds top, left and right anchoring.
            _SetAnchor()
        End Set
    End Property
#End Region

#Region "MaxButtonEnabled"
    ''' <summary>
    ''' If false, the maximize button will be disabled
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MaxButtonEnabled() As Boolean
        Get
            Return _MaxButtonEnabled
        End Get
        Set(ByVal value As Boolean)
            _MaxButtonEnabled = value
            ' A disabled button is dimmed to alpha 40 and ignores clicks. _HandleMaxRestoreClick
            ' also checks this flag, so a double-click on the caption does not maximize either.
            If Not value Then
                btnMaxRestore.Alpha = 40
            Else
                btnMaxRestore.Alpha = _ControlsAlphaLevel
            End If
            btnMaxRestore.Enabled = value
        End Set
    End Property
#End Region

#Region "ControlsAlphaLevel : Alpha level of buttons and other controls inside the title bar"
    ''' <summary>
    ''' Alpha level of objects draw inside the window title bar: value from 0 to 255
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ControlsAlphaLevel() As Integer
        Get
            Return _ControlsAlphaLevel
        End Get
        Set(ByVal value As Integer)
            _ControlsAlphaLevel = value
            btnClose.Alpha = value
            ' The maximize button is skipped while disabled, so it keeps its dimmed alpha of 40.
            If _MaxButtonEnabled Then btnMaxRestore.Alpha = value
            btnMinimize.Alpha = value
            btnShade.Alpha = value
            btnWindowMenu.Alpha = value
        End Set
    End Property
#End Region

#Region "Render Mode"
    Public Property RenderMode() As Ascend.Windows.Forms.RenderMode
        Get
            Return _RenderMode
        End Get
        Set(ByVal value As Ascend.Windows.Forms.RenderMode)
            ' The mode is applied to the caption and then each button in turn. A failure part way
            ' leaves the remaining controls on the old mode and is only logged.
            Try
                _RenderMode = value
                Me.GradientAnimation1.RenderMode = value
                Me.btnMinimize.RenderMode = value
                Me.btnMaxRestore.RenderMode = value
                Me.btnClose.RenderMode = value
                Me.btnShade.RenderMode = value
                Me.btnWindowMenu.RenderMode = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
#End Region

#Region "Title Custom Properties"
    Public Property TitleForeColor() As Color
        Get
            Return Me.GradientAnimation1.TextColor
        End Get
        Set(ByVal value As Color)
            Try
                ' The color is not stored here; the getter reads it back from the caption control.
                Me.GradientAnimation1.TextColor = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property

    Public Property TitleFont() As Font
        Get
            Return Me.GradientAnimation1.Font
        End Get
        Set(ByVal value As Font)
            ' With DynamicTitleSize on, the next _ResizeIconAndTitle call replaces this font with
            ' a scaled font of the same name and style.
            Me.GradientAnimation1.Font = value
        End Set
    End Property
#End Region

#Region "Buttons visible"
    ''' <summary>
    ''' If true the button is showing and the maximize function is enabled, if false the button is hidden
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MaxButtonVisible() As Boolean
        Get
            Return _MaxButtonVisible
        End Get
        Set(ByVal value As Boolean)
            ' Each visibility setter re-runs _OrderButtons, so the remaining buttons close the gap
            ' and the button panel shrinks to fit them.
            _MaxButtonVisible = value
            btnMaxRestore.Visible = value
            _OrderButtons()
        End Set
    End Property

    ''' <summary>
    ''' If true the button is showing and the minimize function is enabled, if false the button is hidden
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MinButtonVisible() As Boolean
        Get
            Return _MinButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _MinButtonVisible = value
            btnMinimize.Visible = value
            _OrderButtons()
        End Set
    End Property

    ''' <summary>
    ''' If true the button is showing and the close function is enabled, if false the button is hidden
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CloseButtonVisible() As Boolean
        Get
            Return _CloseButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _CloseButtonVisible = value
            btnClose.Visible = value
            _OrderButtons()
        End Set
    End Property

    ''' <summary>
    ''' If true the button is showing and the shade function is enabled, if false the button is hidden
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShadeButtonVisible() As Boolean
        Get
            Return _ShadeButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _ShadeButtonVisible = value
            btnShade.Visible = value
            _OrderButtons()
        End Set
    End Property

    ''' <summary>
    ''' If true the button is showing and the window menu function is enabled, if false the button is hidden
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WindowMenuButtonVisible() As Boolean
        Get
            Return _WindowMenuButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _WindowMenuButtonVisible = value
            btnWindowMenu.Visible = value
            _OrderButtons()
        End Set
    End Property
#End Region

#Region "ShowBorder"
    Public Property ShowBorder() As Boolean
        Get
            Return _ShowBorder
        End Get
        Set(ByVal value As Boolean)
            _ShowBorder = value
            Try
                ' Only this control's own border changes. The host window's border is left as it
                ' is.
                If value Then
                    Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                Else
                    Me.BorderStyle = Windows.Forms.BorderStyle.None
                End If
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
#End Region

#Region "Curve"
    Public Property Curve() As Integer
        Get
            Return _Curve
        End Get
        Set(ByVal value As Integer)
            _Curve = value
            Try
                ' CornerRadius is filled one corner at a time with the same radius. _Curve is also
                ' used as the right margin in _OrderButtons.
                Dim c As Ascend.CornerRadius
                c.TopLeft = value
                c.TopRight = value
                c.BottomLeft = value
                c.BottomRight = value
                Me.GradientAnimation1.CornerRadius = c
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
#End Region

#Region "Re Size Icon"
    ''' <summary>
    ''' When true the title text is automatically adjuste to window size
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DynamicTitleSize() As Boolean
        Get
            Return _DynamicTitleSize
        End Get
        Set(ByVal value As Boolean)
            _DynamicTitleSize = value
            ' Turning the option on rescales the caption font right away. Turning it off keeps the
            ' font as it is.
            _ResizeIconAndTitle()
        End Set
    End Property

    ''' <summary>
    ''' When true the title icon is automatically adjusted to approximately square in shape at the same size as the textbosx
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DynamicIconSize() As Boolean
        Get
            Return _DynamicIconSize
        End Get
        Set(ByVal value As Boolean)
            _DynamicIconSize = value
            _ResizeIconAndTitle()
        End Set
    End Property
#End Region

#Region "Moveable"
    Public Property Moveable() As Boolean
        Get
            Return _Moveable
        End Get
        Set(ByVal value As Boolean)
            ' Checked on each mouse move. When false, a press still starts the shake timer, but
            ' the window does not move.
            _Moveable = value
        End Set
    End Property
#End Region

#Region "WindowState"
    Public Property WindowState() As FormWindowState
        Get
            Return _WindowState
        End Get
        Set(ByVal value As FormWindowState)
            _WindowState = value
            ' Only Maximized does anything: the direct Parent is sized to the form's outer Width
            ' and Height and moved to 0,0. Other states are only stored.
            Select Case value
                Case FormWindowState.Maximized
                    Parent.Width = ParentForm.Width
                    Parent.Height = ParentForm.Height
                    Parent.Top = 0
                    Parent.Left = 0
            End Select
        End Set
    End Property
#End Region

#Region "Alpha Animation"
    Public Property AlphaAnimation() As Boolean
        Get
            Return _AlphaAnimation
        End Get
        Set(ByVal value As Boolean)
            ' Read in TitleFadeInOut. When false, hovering does not change caption or button
            ' alpha.
            _AlphaAnimation = value
        End Set
    End Property
#End Region

#End Region

#Region "Movement Handling"
    ''' <summary>
    ''' _mouseDown is true from a left press until release or leave. _busy stops a handler from
    ''' running again while its own Refresh or event work is still under way.
    ''' </summary>
    Private _mouseDown As Boolean
    Private _busy As Boolean
    ''' <summary>
    ''' The grab point, in caption client coordinates, recorded on mouse down.
    ''' </summary>
    Private _downX As Integer
    Private _downY As Integer
#Region "Shake Window"
    ''' <summary>
    ''' Enable shake timer
    ''' </summary>
    ''' <param name="bEnable"></param>
    ''' <remarks></remarks>
    Private Sub _ShakeTimerEnableDisable(ByVal bEnable As Boolean)
        ' Both enabling and disabling reset ShakeCounter to 0, so each drag starts its shake
        ' detection from zero.
        Me.ShakeTimer.Enabled = bEnable
        _SetShakeCounter(0)
    End Sub
#End Region
    ''' <summary>
    ''' Move window from the point clicked down to the point where the mouse has been moved to (without releasing it)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub WindowMover_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GradientAnimation1.MouseDown
        ' Only the left button starts a drag. Other buttons leave _mouseDown unchanged.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Not _busy Then
                _busy = True
                Try
                    Dim p As Form = Me.ParentForm
                    ' Marks the drag as started. MouseMove does nothing until this is set.
                    _mouseDown = True

                    'Timers
#Region "Shake Window"
                    'Enable shake timer
                    _ShakeTimerEnableDisable(True)
#End Region

#Region "Last Click Location"
                    ' The grab offset never changes during a drag. Because the window follows the
                    ' mouse, the cursor returns to this point relative to the caption after each
                    ' move.
                    _downX = e.X
                    _downY = e.Y
#End Region

#Region "Top Most"
                    ' Starting a drag ends any preview: the form loses topmost and goes back from
                    ' the half opacity set on hover to full opacity.
                    If _TopMostPreview Then
                        Me.ParentForm.TopMost = False
                        'Refresh
                        Me.ParentForm.Opacity = 1
                    End If
#End Region

                    p = Nothing
                Catch ex As Exception
                    ' The exception is rethrown, but the Finally block still clears _busy, so
                    ' later drags are not blocked.
                    Throw
                Finally
                    _busy = False
                End Try
            End If
        End If
    End Sub
    Private Sub _MoveWindow(ByVal e As System.Windows.Forms.MouseEventArgs)
        If _mouseDown Then
            If Not _busy Then
                _busy = True
                Try
                    ' Example: with the grab at (40,10), a move event at (43,9) gives xDiff 3 and
                    ' yDiff -1, so the host moves 3 right and 1 up.
                    Dim xDiff As Integer = e.X - _downX
                    Dim yDiff As Integer = e.Y - _downY

                    'Get direction of movement
#Region "Shake Movement Grow Plus And Minus"
                    ' A vertical step of more than 5 pixels takes one from both counters. Example:
                    ' xDiff 4 with yDiff 7 nets ShakePlus 0 and ShakeMinus -1, so a mostly
                    ' vertical drag does not count as a shake.
                    If xDiff > 0 Then ShakePlus += 1
                    If xDiff < 0 Then ShakeMinus += 1
                    If yDiff > 5 Or yDiff < -5 Then
                        ShakePlus -= 1
                        ShakeMinus -= 1
                    End If
#End Region
                    ' A zero offset skips the move and the repaint. This happens once the window
                    ' has caught up with the cursor.
                    If xDiff <> 0 Or yDiff <> 0 Then
                        ' A normal window moves its form in screen coordinates. A docking window
                        ' moves its Parent inside that container.
                        If Not IsDockingWindow Then
                            With Me.ParentForm
                                .Top += yDiff
                                .Left += xDiff
                            End With
                        Else
                            With Me.Parent
                                .Top += yDiff
                                .Left += xDiff
                            End With
                        End If

                        ' Repaints at once, so the caption keeps up with the cursor during a fast
                        ' drag.
                        Me.Refresh()
                    End If

                Catch ex As Exception
                    ReportError(ex)
                Finally
                    _busy = False
                End Try
            End If
        End If
    End Sub
    Private Sub WindowMover_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GradientAnimation1.MouseMove
        ' The event always arrives, but the move only happens when Moveable is on.
        If _Moveable Then _MoveWindow(e)
    End Sub
    Private Sub WindowMover_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GradientAnimation1.MouseUp
        ' Release ends the drag and stops the shake timer, which also resets the shake counter.
        _mouseDown = False
        _ShakeTimerEnableDisable(False)

        Me.ReAntiAlias()
    End Sub

    'http://www.vbforums.com/showthread.php?t=391860
    Private Sub DLWindowTitle_DockChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DockChanged
        ' Only docking windows react. When docked left, the caption control is docked left inside
        ' this control too.
        If IsDockingWindow Then
            Select Case Me.Dock
                Case DockStyle.Left
                    GradientAnimation1.Dock = DockStyle.Left
                    Me.Dock = DockStyle.Left
            End Select
        End If
    End Sub

    Private Sub DLWindowTitle_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        ' Keeps the caption font the same as this control's font. Rescaling for DynamicTitleSize
        ' is done separately.
        Me.GradientAnimation1.Font = Me.Font
    End Sub

#Region "Load Title"
    Private Sub DLWindowTitle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' A parent form with no minimum height gets this control's height as its minimum, so
            ' the form cannot shrink below the title bar. Example: (200,0) with a 30-pixel title
            ' becomes (200,30).
            Dim minSize As Size = Me.ParentForm.MinimumSize
            If minSize.Height = 0 Then minSize.Height = Me.Height
            Me.ParentForm.MinimumSize = minSize
            ' Anchoring, the inherited title and the gray icon are applied here, once a parent
            ' form exists. Errors, such as having no ParentForm, are only logged.
            _SetAnchor()
            _UpdateTitleFromParent()
            _SetBWIcon(_IconAutoBlackAndWhite)
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub
#End Region

#Region "ParentChanged"
    Private Sub DLWindowTitle_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
    End Sub
#End Region

#End Region

#Region "Icon Properties"
    Private Sub _SetIcons(ByVal Is3D As Boolean)
        ' Picks the image key names for the buttons. In a docking window the maximize button shows
        ' the dock image in both styles.
        If Is3D Then
            btnMinimize.ImageKey = "Minimize_3D.ico"
            If Not _IsDockingWindow Then : btnMaxRestore.ImageKey = "Maximize_3D.ico" : Else : btnMaxRestore.ImageKey = "Dock_dock.ico" : End If
            btnClose.ImageKey = "Close_3D.ico"
            btnShade.ImageKey = "WindowShade_3D.ico"
            btnWindowMenu.ImageKey = "WindowMenu_3D.ico"
        Else
            btnMinimize.ImageKey = "Minimize.ico"
            If Not _IsDockingWindow Then : btnMaxRestore.ImageKey = "Maximize.ico" : Else : btnMaxRestore.ImageKey = "Dock_dock.ico" : End If
            btnClose.ImageKey = "Close.ico"
            btnShade.ImageKey = "WindowShade.ico"
            btnWindowMenu.ImageKey = "WindowMenu.ico"
        End If
    End Sub

#Region "DockUnDock Request Routine"
    ''' <summary>
    ''' Raised with the IsDocked value from before the click. The click handler flips IsDocked only
    ''' afterwards.
    ''' </summary>
    Public Event DockUnDockRequest(ByVal isDocked As Boolean)
#End Region

#Region "IsDockingWindow"
    Public Property IsDockingWindow() As Boolean
        Get
            Return _IsDockingWindow
        End Get
        Set(ByVal value As Boolean)
            _IsDockingWindow = value
            ' As the dock toggle, the maximize button is forced visible and enabled. Turning the
            ' option off restores the normal icons for the current style.
            If value Then
                btnMaxRestore.ImageKey = "Dock_dock.ico"
                Me.MaxButtonVisible = True
                Me.MaxButtonEnabled = True
            Else
                _SetIcons(_Icons3D)
            End If
        End Set
    End Property
#End Region

#Region "Icons3D"
    Public Property Icons3D() As Boolean
        Get
            Return _Icons3D
        End Get
        Set(ByVal value As Boolean)
            _Icons3D = value
            ' The icons are swapped right away, keeping the docking window's dock image.
            _SetIcons(value)
        End Set
    End Property
#End Region

#Region "Title"
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            Try
                ' The caption text is replaced as well. An inherited parent title sets it through
                ' this same setter.
                _Title = value
                Me.GradientAnimation1.Caption = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
#End Region

#Region "GradientHighColor"
    Public Property GradientHighColor() As Color
        Get
            Return _GradientHighColor
        End Get
        Set(ByVal value As Color)
            Try
                ' The caption and all five buttons share the same gradient colors.
                _GradientHighColor = value
                Me.GradientAnimation1.GradientHighColor = value
                Me.btnMinimize.GradientHighColor = value
                Me.btnMaxRestore.GradientHighColor = value
                Me.btnClose.GradientHighColor = value
                Me.btnShade.GradientHighColor = value
                Me.btnWindowMenu.GradientHighColor = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
#End Region

#Region "GradientLowColor"
    Public Property GradientLowColor() As Color
        Get
            Return _GradientLowColor
        End Get
        Set(ByVal value As Color)
            Try
                _GradientLowColor = value
                Me.GradientAnimation1.GradientLowColor = value
                Me.btnMinimize.GradientLowColor = value
                Me.btnMaxRestore.GradientLowColor = value
                Me.btnClose.GradientLowColor = value
                Me.btnShade.GradientLowColor = value
                Me.btnWindowMenu.GradientLowColor = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
#End Region

#Region "Icon"
    Public Property Icon() As Icon
        Get
            Return _Icon
        End Get
        Set(ByVal value As Icon)
            Try
                _Icon = value
                ' The icon is turned into a new bitmap on each set, and Nothing clears the image.
                ' _Icon is kept for the gray conversion and the hover blend.
                If Not value Is Nothing Then Me.GradientAnimation1.Image = _Icon.ToBitmap Else Me.GradientAnimation1.Image = Nothing
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
#End Region

#Region "Image"
    Public Property Image() As Image
        Get
            Return GradientAnimation1.Image
        End Get
        Set(ByVal value As Image)
            ' Sets the caption image directly and leaves _Icon unchanged, so the gray conversion
            ' and the blends still start from _Icon.
            GradientAnimation1.Image = value
        End Set
    End Property
#End Region

#Region "Icon MouseOver"
    Public Property IconMouseOver() As Icon
        Get
            Return _IconMouseOver
        End Get
        Set(ByVal value As Icon)
            Try
                ' Only stored here. It is used when the mouse enters or leaves the caption image.
                _IconMouseOver = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
#End Region

#End Region

#Region "Window State Buttons Action"

#Region "Close Click"
    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' Unless the override is on, a window form is closed and a docking Parent is hidden.
            ' Close_MouseClick is raised in every case, so with the override set the handler does
            ' the closing.
            If Not _OverrideAutoEvent_Close Then
                If Not _IsDockingWindow Then
                    'Window
                    With Me.ParentForm
                        .Close()
                    End With
                Else
                    'Docking Window
                    With Me.Parent
                        .Visible = False
                    End With
                End If
            End If

            'Expose Click Event For Parent To Process
            RaiseEvent Close_MouseClick(sender, e)
        Catch ex As Exception
            ReportError(ex, "Title - Click on Close")
        End Try
    End Sub
#End Region

#Region "Max Restore Click"
    ''' <summary>
    ''' A double-click on the caption does the same as clicking the button.
    ''' </summary>
    Private Sub btnMaxRestore_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaxRestore.Click, GradientAnimation1.DoubleClick
        If Not _IsDockingWindow Then
            _HandleMaxRestoreClick()
        Else
            ' The event goes out first with the old state. Then the state flips and the icon
            ' changes to match.
            RaiseEvent DockUnDockRequest(IsDocked)
            IsDocked = Not IsDocked
            _SetDockIcon()
        End If
    End Sub
#End Region

#Region "IsDocked"
    ''' <summary>
    ''' Starts undocked and flips on each max button click in a docking window.
    ''' </summary>
    Private IsDocked As Boolean = False
    Private Sub _SetDockIcon()
        ' While undocked the button shows the dock image, and while docked it shows the undock
        ' image.
        If Not IsDocked Then btnMaxRestore.ImageKey = "Dock_dock.ico" Else btnMaxRestore.ImageKey = "Dock_Undock.ico"
    End Sub
#End Region

#Region "MaxRestore Click Handle"
    Private Sub _HandleMaxRestoreClick()
        Try
            ' The button must be both enabled and visible. This also limits maximizing by caption
            ' double-click.
            If _MaxButtonEnabled And _MaxButtonVisible Then
                ' TheWindow has no declared type, so WindowState is resolved at run time. The only
                ' caller runs when _IsDockingWindow is False, so the ParentForm branch is the one
                ' used.
                Dim TheWindow
                If Not _IsDockingWindow Then
                    TheWindow = Me.ParentForm
                Else
                    TheWindow = Me
                End If
                With TheWindow
                    If .WindowState = FormWindowState.Maximized Then
                        .WindowState = FormWindowState.Normal
                        ' Restoring swaps in the maximize image and re-enables a visible shade
                        ' button at full control alpha.
                        If _Icons3D Then btnMaxRestore.ImageKey = "Maximize_3D.ico" Else btnMaxRestore.ImageKey = "Maximize.ico"
                        'Set Shade To Enabled
                        If btnShade.Visible Then
                            btnShade.Enabled = True
                            btnShade.Alpha = _ControlsAlphaLevel
                        End If
                    Else
                        .WindowState = FormWindowState.Maximized
                        ' Maximizing swaps in the restore image and dims and disables a visible
                        ' shade button. Shading a maximized window is not allowed.
                        If _Icons3D Then btnMaxRestore.ImageKey = "Restore_3D.ico" Else btnMaxRestore.ImageKey = "Restore.ico"
                        'Set Shade To Disabled
                        If btnShade.Visible Then
                            ' The division result is rounded to an Integer. Example: 255 gives 85,
                            ' and 100 gives 33.
                            btnShade.Alpha = _ControlsAlphaLevel / 3
                            btnShade.Enabled = False
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub
#End Region

#Region "Min Click"
    Private Sub btnMinimize_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimize.Click
        Dim p As Form = Nothing
        ' Docking windows ignore the minimize button.
        If Not _IsDockingWindow Then
            p = Me.ParentForm
            With p
                .WindowState = FormWindowState.Minimized
            End With
            p = Nothing
        End If
    End Sub
#End Region

#End Region

#Region "Shade"
    ''' <summary>
    ''' Shade The Window To Show Only The Title Bar
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShadeUnShade(Optional ByVal BOverrideExistingValue As Boolean = False, Optional ByVal bOverrideValue As Boolean = True)
        ' With the override, calling with (True, True) on a window that is already shaded returns
        ' at once. Without the override, each call toggles.
        If BOverrideExistingValue Then
            If _b_IsShade = bOverrideValue Then
                Exit Sub
            Else
                _b_IsShade = bOverrideValue
            End If
        Else
            _b_IsShade = Not _b_IsShade
        End If
        Dim p As Size
        ' Late-bound like TheWindow above, so Height and MinimumSize are resolved at run time on
        ' either a form or a panel.
        Dim TheWindow = Nothing
        If Not _IsDockingWindow Then
            TheWindow = Me.ParentForm
        Else
            TheWindow = Me.Parent
        End If
        With TheWindow
            If _b_IsShade Then
                ' Example: for a host of height 400 with no minimum height and a title at Top 0
                ' with Height 30, shading sets the minimum to 30 and then the height to 30.
                ' Lowering the minimum first stops an old, larger minimum from blocking the
                ' shrink.
                _LastParentHeight = .Height
                _LastParentMinSize = .MinimumSize.Height
                p = .MinimumSize
                p.Height = Me.Height + Me.Top
                .MinimumSize = p
                .Height = Me.Height
            Else
                ' The height is restored before the old minimum, so putting a larger minimum back
                ' never fights the smaller shaded height.
                .Height = _LastParentHeight
                p = .MinimumSize
                p.Height = _LastParentMinSize
                .MinimumSize = p
            End If
        End With
    End Sub
    Private Sub btnShade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShade.Click
        ' Each click toggles the shade. The maximize handler keeps this button disabled while the
        ' window is maximized.
        ShadeUnShade()
    End Sub
#End Region

#Region "Window Menu"
    Public Property WindowMenu() As ContextMenuStrip
        Get
            Return _WindowMenu
        End Get
        Set(ByVal value As ContextMenuStrip)
            _WindowMenu = value
            ' The menu is attached to the button as its context menu, so a right-click shows it as
            ' well as the click handler.
            btnWindowMenu.ContextMenuStrip = value
        End Set
    End Property
#End Region

#Region "Define Events For Click On Some Systems Buttons"
    ''' <summary>
    ''' Raised after each close click, whether or not the automatic close or hide took place.
    ''' </summary>
    Public Event Close_MouseClick As System.EventHandler
#End Region

#Region "OverrideAutoEvent"
    Public Property OverrideAutoEvent_Close() As Boolean
        Get
            Return _OverrideAutoEvent_Close
        End Get
        Set(ByVal value As Boolean)
            ' When true, the close button neither closes nor hides anything and only raises
            ' Close_MouseClick.
            _OverrideAutoEvent_Close = value
        End Set
    End Property
#End Region

#Region "OrderButtons"
    Private Sub _OrderButtons()
        ' All buttons are laid out using the close button's width.
        Dim ButtonWidth = btnClose.Width
        Dim CurrentLeft = 0
        Dim VisibleButtonsCount = 0
        ' Visible buttons are placed left to right in this order: menu, shade, minimize, maximize,
        ' close. Hidden buttons keep their old Left but do not take up space.
        With btnWindowMenu
            If .Visible Then
                .Left = CurrentLeft
                CurrentLeft += ButtonWidth
                VisibleButtonsCount += 1
            End If
        End With
        With btnShade
            If .Visible Then
                .Left = CurrentLeft
                CurrentLeft += ButtonWidth
                VisibleButtonsCount += 1
            End If
        End With
        With btnMinimize
            If .Visible Then
                .Left = CurrentLeft
                CurrentLeft += ButtonWidth
                VisibleButtonsCount += 1
            End If
        End With
        With btnMaxRestore
            If .Visible Then
                .Left = CurrentLeft
                CurrentLeft += ButtonWidth
                VisibleButtonsCount += 1
            End If
        End With
        With btnClose
            If .Visible Then
                .Left = CurrentLeft
                CurrentLeft += ButtonWidth
                VisibleButtonsCount += 1
            End If
        End With
        ' The panel is as wide as the visible buttons and sits _Curve pixels from the right edge.
        ' Example: width 300, buttons 20 wide, three visible and curve 8 give a panel 60 wide at
        ' Left 232.
        pWindowControls.Width = VisibleButtonsCount * ButtonWidth
        pWindowControls.Left = Me.Width - pWindowControls.Width - _Curve
    End Sub
#End Region

#Region "Window Menu"
    Private Sub btnWindowMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWindowMenu.Click, GradientAnimation1.MouseImageClick
        Try
            ' Nothing happens without a menu. sender is the button or the caption, and its
            ' Location is passed as a point relative to sender itself, with the menu opening below
            ' and to the left.
            If btnWindowMenu.ContextMenuStrip IsNot Nothing Then
                Dim ClickLocation As New Point(0, 0)
                ClickLocation = sender.Location
                btnWindowMenu.ContextMenuStrip.Show(sender, ClickLocation, ToolStripDropDownDirection.BelowLeft)
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub
#End Region

#Region "Alpha Animation"
    ''' <summary>
    ''' Opacity is on a 0 to 100 scale here. Example: going from 100 to 50 starts at 1.0, takes 51
    ''' steps of -0.01 with no pause between them, and then sets exactly 0.5 to clear rounding
    ''' drift.
    ''' </summary>
    Private Sub AnimateParentAlpha(ByVal StartPoint As Integer, ByVal EndPoint As Integer)
        Dim Multi As Double = 0.01
        If StartPoint > EndPoint Then Multi = -0.01
        Dim tickCount As Integer = Abs(EndPoint - StartPoint)
        Dim currentTick As Integer = 0
        If Me.ParentForm.Opacity <> StartPoint / 100 Then Me.ParentForm.Opacity = StartPoint / 100
        While currentTick <= tickCount
            Me.ParentForm.Opacity += Multi
            currentTick += 1
        End While
        Me.ParentForm.Opacity = EndPoint / 100
    End Sub
    ''' <summary>
    ''' Steps by 1 in either direction, counting both ends. Values outside 0 to 255 are skipped, and
    ''' every twelfth value calls DoEvents so the control can repaint.
    ''' </summary>
    Private Sub AnimateControlAlpha(ByVal WhichControl As GradientCaptionWrapper, ByVal StartPoint As Integer, ByVal EndPoint As Integer, Optional ByVal WhichButtons() As GradientNavigationButton = Nothing)
        Dim Multi As Integer = 0
        Dim CurrentValue As Integer = 0
        Dim CurrentIndex As Integer = 0
        bIsAnimating = True
        If StartPoint > EndPoint Then
            Multi = -1
        Else
            Multi = 1
        End If
        For CurrentValue = StartPoint To EndPoint Step Multi
            If Not bIsAnimating Then
                Exit For
            End If
            If CurrentValue >= 0 And CurrentValue <= 255 Then
                WhichControl.Alpha = CurrentValue
                If Not WhichButtons Is Nothing Then
                    For CurrentIndex = 0 To WhichButtons.Count - 1
                        If Not WhichButtons(CurrentIndex) Is Nothing Then
                            WhichButtons(CurrentIndex).Alpha = CurrentValue
                        End If
                    Next
                End If
                ' DoEvents can run other handlers, including another animation, whose end clears
                ' bIsAnimating and stops this loop at its next step.
                If CurrentValue Mod 12 = 0 Then Application.DoEvents()

            End If
        Next
        bIsAnimating = False
        Exit Sub
    End Sub
    ''' <summary>
    ''' The same stepping loop as AnimateControlAlpha, applied to a GradientPanel.
    ''' </summary>
    Private Sub AnimateControlAlphaOldControlStyle(ByVal WhichControl As GradientPanel, ByVal StartPoint As Integer, ByVal EndPoint As Integer, Optional ByVal WhichButtons() As GradientNavigationButton = Nothing)
        Dim Multi As Integer = 0
        Dim CurrentValue As Integer = 0
        Dim CurrentIndex As Integer = 0
        bIsAnimating = True
        If StartPoint > EndPoint Then
            Multi = -1
        Else
            Multi = 1
        End If
        For CurrentValue = StartPoint To EndPoint Step Multi
            If Not bIsAnimating Then
                Exit For
            End If
            If CurrentValue >= 0 And CurrentValue <= 255 Then
                WhichControl.Alpha = CurrentValue
                If Not WhichButtons Is Nothing Then
                    For CurrentIndex = 0 To WhichButtons.Count - 1
                        If Not WhichButtons(CurrentIndex) Is Nothing Then WhichButtons(CurrentIndex).Alpha = CurrentValue
                    Next
                End If
                If CurrentValue Mod 12 = 0 Then Application.DoEvents()

            End If
        Next
        bIsAnimating = False
        Exit Sub
    End Sub
#End Region

#Region "FadeIn FadeOut"
    Private Sub TitleFadeInOut(ByVal bIsMouseEnter As Boolean)
        If _AlphaAnimation Then
            Dim CurrentIndex As Integer = 0
            ' Starts with one empty slot. If no button is visible, the array keeps a single
            ' Nothing entry, which the animation loop skips.
            Dim AnimateButtons(0) As GradientNavigationButton
            CurrentIndex = 0
            'Array Of Buttons
            CurrentIndex = 0
            If Me.btnClose.Visible Then
                ReDim Preserve AnimateButtons(CurrentIndex)
                AnimateButtons(CurrentIndex) = btnClose
                CurrentIndex += 1
            End If
            If Me.btnMaxRestore.Visible Then
                ReDim Preserve AnimateButtons(CurrentIndex)
                AnimateButtons(CurrentIndex) = btnMaxRestore
                CurrentIndex += 1
            End If
            If Me.btnMinimize.Visible Then
                ReDim Preserve AnimateButtons(CurrentIndex)
                AnimateButtons(CurrentIndex) = btnMinimize
                CurrentIndex += 1
            End If
            If Me.btnShade.Visible Then
                ReDim Preserve AnimateButtons(CurrentIndex)
                AnimateButtons(CurrentIndex) = btnShade
                CurrentIndex += 1
            End If
            If Me.btnWindowMenu.Visible Then
                ReDim Preserve AnimateButtons(CurrentIndex)
                AnimateButtons(CurrentIndex) = btnWindowMenu
                CurrentIndex += 1
            End If
            ' No fade runs while the top-most preview is on. Each fade starts from the caption's
            ' current alpha, so a fade that was cut short continues from where it stopped.
            If Not _TopMostPreview Then
                If bIsMouseEnter Then
                    'Animate In
                    AnimateControlAlpha(Me.GradientAnimation1, GradientAnimation1.Alpha, 255, AnimateButtons)
                Else
                    'Animate Out
                    AnimateControlAlpha(Me.GradientAnimation1, GradientAnimation1.Alpha, Me.PanelAlphaLevel, AnimateButtons)
                End If
            End If
        End If
        ' The preview only applies to a window without focus. Entering raises it at half opacity,
        ' and leaving returns it to full opacity behind other windows.
        If _TopMostPreview And Me.ParentForm IsNot Nothing Then
            If bIsMouseEnter And Not Me.ParentForm.TopMost And Not _IAMInFocus() Then
                ParentFormLastOpacity = 1
                AnimateParentAlpha(100, 50)
                Me.ParentForm.TopMost = True
                Me.ParentForm.BringToFront()
            ElseIf Not bIsMouseEnter And Me.ParentForm.TopMost And Not _IAMInFocus() Then
                Me.ParentForm.TopMost = False
                AnimateParentAlpha(50, 100)
                Me.ParentForm.SendToBack()
            End If
        End If
    End Sub

    Private Sub GradientAnimation1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GradientAnimation1.MouseEnter
        ' Fades the caption and buttons in, and may start the top-most preview.
        TitleFadeInOut(True)
    End Sub

    Private Sub WindowMover_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GradientAnimation1.MouseLeave
        ' Leaving the caption also ends any drag. A move too fast for the caption to follow stops
        ' the window instead of leaving it stuck in drag mode.
        _mouseDown = False
        _ShakeTimerEnableDisable(False)
        TitleFadeInOut(False)
    End Sub

#End Region

#Region "Circles Property"
    Private Sub SetAllAlpha(ByVal value As Integer)
        ' Only the caption control's Alpha changes. The buttons keep their own alpha.
        GradientAnimation1.Alpha = value
    End Sub
#End Region

#Region "ResizeIconAndTitle"
    ''' <summary>
    ''' Calculate font size by label height
    ''' </summary>
    ''' <param name="LabelHeight"></param>
    ''' <param name="TheFont"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalcFontSizeByLabelHeight(ByVal LabelHeight As Integer, ByVal TheFont As Drawing.Font) As Double
        ' Scales the font size by the ratio of the target height to the font's line height.
        ' Example: height 30, with a line height of 15 at size 9, gives 18.
        CalcFontSizeByLabelHeight = LabelHeight / TheFont.GetHeight() * TheFont.Size
    End Function
    ''' <summary>
    ''' Holds the font this class created, so only that font is disposed when it is replaced. Fonts
    ''' set from outside are not disposed.
    ''' </summary>
    Private _DynamicFont As Font = Nothing
    ''' <summary>
    ''' Resize Icon and title in order to fill perfectly the top bar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _ResizeIconAndTitle()
        If _DynamicTitleSize Then
            'Resize Title Font
            Dim [oF] As Font = GradientAnimation1.Font
            ' The result is multiplied by 0.9 to leave some margin. In the example above, 18
            ' becomes 16.2.
            Me.GradientAnimation1.Font = New Font([oF].Name, CSng(CalcFontSizeByLabelHeight(Me.GradientAnimation1.Height, Me.GradientAnimation1.Font) * 0.9), [oF].Style)
            If [oF] Is _DynamicFont Then [oF].Dispose()
            _DynamicFont = Me.GradientAnimation1.Font
        End If
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it only runs if it is attached with AddHandler.
    ''' </summary>
    Private Sub lblTitle_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        _ResizeIconAndTitle()
    End Sub
#End Region

#Region "Shake Window"
    ''' <summary>
    ''' Set shake counter Value
    ''' </summary>
    ''' <param name="Val"></param>
    ''' <remarks></remarks>
    Private Sub _SetShakeCounter(ByVal Val As Integer)
        ' Negative values are ignored, so counting down from 0 stays at 0.
        If ShakeCounter <> Val And Val >= 0 Then ShakeCounter = Val
    End Sub
#Region "Is Shaken Delegate"
    Public Delegate Sub WindowIsShakingEventHandler()
#End Region
    Public Event WindowIsShaking As WindowIsShakingEventHandler

    ''' <summary>
    ''' The timer is off during the tick so DoEvents cannot start another tick. Example: a tick with
    ''' ShakePlus 4 and ShakeMinus 3 adds one to the counter. Three such ticks in a row raise
    ''' WindowIsShaking, and any weaker tick counts down by one.
    ''' </summary>
    Private Sub ShakeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShakeTimer.Tick
        'Disable shake timer in order to allow slowing down processes
        ShakeTimer.Enabled = False
        If ShakeMinus >= 3 And ShakePlus >= 3 Then
            _SetShakeCounter(ShakeCounter + 1)
            If ShakeCounter >= 3 Then
                _SetShakeCounter(0)
                'Now calls the window shaken routine
                RaiseEvent WindowIsShaking()
                Application.DoEvents()
            End If
        Else
            _SetShakeCounter(ShakeCounter - 1)
        End If
        ShakePlus = 0
        ShakeMinus = 0
        'Again enable shake timer in order to detect shake counters
        ShakeTimer.Enabled = True
    End Sub
#End Region

#Region "SetAnchor"
    Private Sub _SetAnchor()
        If _AnchorInParentWindow Then
            ' Top, left and right anchoring stretches the bar with the parent's width and keeps it
            ' at the top.
            Me.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        End If
    End Sub
#End Region

#Region "IAMInFocus"
    Private Function _IAMInFocus() As Boolean
        _IAMInFocus = False

        ' Or evaluates every operand. The result is true if the form, this control, the caption or
        ' pbAnimated has focus.
        _IAMInFocus = Me.ParentForm.Focused Or Me.Focused Or GradientAnimation1.Focused Or pbAnimated.Focused
    End Function
#End Region

#Region "Update Title From Parent"
    Private Sub _UpdateTitleFromParent()
        ' Docking windows never take the parent form's title. An empty parent text keeps the
        ' current title.
        If _InheritParentTitle And Me.ParentForm IsNot Nothing And Not _IsDockingWindow Then
            If Me.ParentForm.Text <> "" Then Me.Title = Me.ParentForm.Text
        End If
    End Sub
#End Region

#Region "Constructor Destractor"
    ''' <summary>
    ''' InitializeComponent runs first so the caption and buttons exist before any property pushes
    ''' values onto them.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Export Form
        If _ExportIconToParentForm Then
            Me.ParentForm.Icon = _Icon
        End If

    End Sub
#End Region

#Region "Convert Image To Black And White"

    ''' <summary>
    ''' Moves Col1 toward Col2 by Balance percent. Example: 100 toward 200 at 25 gives a difference
    ''' of 100, scaled to 25, so the result is 125. Equal inputs return Col1.
    ''' </summary>
    Private Function CalcColorDiff(ByVal Col1 As Integer, ByVal Col2 As Integer, ByVal Balance As Integer) As Byte
        Dim ColDiff As Byte = 0
        If Col1 = Col2 Then Return Col1
        ColDiff = Math.Abs(Col1 - Col2)
        ColDiff = ColDiff * Balance / 100
        If Col2 > Col1 Then ColDiff = Col1 + ColDiff Else ColDiff = Col1 - ColDiff
        Return ColDiff
    End Function

    Private Function BlendImage(ByVal img1 As Bitmap, ByVal img2 As Bitmap, Optional ByVal Balance As Integer = 50) As Bitmap
        Dim c1 As Color
        Dim c2 As Color
        Dim ccf As Color
        Dim rf As Integer
        Dim gf As Integer
        Dim bf As Integer
        Dim img As Bitmap
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim MinWidth As Integer
        Dim MinHeight As Integer

        ' At 0 and 100 copies of the source bitmaps are returned.
        If Balance = 0 Then Return img1.Clone
        If Balance = 100 Then Return img2.Clone
        ' Pixels outside the area both bitmaps share keep img1's colors.
        img = img1.Clone

        If img2.Width > img1.Width Then MinWidth = img1.Width Else MinWidth = img2.Width
        If img2.Height > img1.Height Then MinHeight = img1.Height Else MinHeight = img2.Height

        For i = 0 To MinWidth - 1
            For j = 0 To MinHeight - 1
                c1 = img1.GetPixel(i, j)
                c2 = img2.GetPixel(i, j)
                ' Each channel is blended on its own, and the alpha of each blended pixel is
                ' forced to 255.
                rf = CalcColorDiff(c1.R, c2.R, Balance)
                gf = CalcColorDiff(c1.G, c2.G, Balance)
                bf = CalcColorDiff(c1.B, c2.B, Balance)

                ccf = Color.FromArgb(255, rf, gf, bf)
                img.SetPixel(i, j, ccf)
            Next
        Next

        ' Because the blend dropped the source alpha, this call makes the bitmap's default
        ' transparent color transparent again.
        img.MakeTransparent()

        BlendImage = img
    End Function

    Private Function MakeImageBlackAndWhite(ByVal img As Bitmap, ByVal TransparencyKey As Color) As Bitmap
        Dim avg As Integer
        Dim Output As Bitmap = img.Clone
        Try
            If img IsNot Nothing Then
                For x As Integer = 0 To img.Width - 1
                    For y As Integer = 0 To img.Height - 1
                        ' Reads from the clone, so the source bitmap is never changed.
                        Dim pixel As Color = Output.GetPixel(x, y)

                        'Dont touch the transparent color of the image...
                        If pixel <> TransparencyKey And pixel <> Color.FromArgb(0, 0, 0, 0) Then
                            ' Uses the plain average of the three channels. Example: (30,60,90)
                            ' becomes (60,60,60) with full alpha.
                            avg = (CInt(pixel.R) + pixel.G + pixel.B) / 3
                            Output.SetPixel(x, y, Color.FromArgb(255, avg, avg, avg))
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
        Return Output
    End Function

#End Region

#Region "Mouse Enter/Leave Event Manage Icon Change"

    Private _BlendFrame As Image = Nothing
    ''' <summary>
    ''' The new frame is shown first and the old one is disposed only afterwards. The frame being
    ''' shown is never disposed.
    ''' </summary>
    Private Sub _ShowBlendFrame(ByVal frame As Image)
        Dim old As Image = _BlendFrame
        GradientAnimation1.Image = frame
        _BlendFrame = frame
        If old IsNot Nothing AndAlso old IsNot frame Then old.Dispose()
    End Sub
    Private Sub BlendIconToHighlight()
        ' Runs only when a hover icon is set and the caption already shows an image.
        If Not _IconMouseOver Is Nothing And Not GradientAnimation1.Image Is Nothing Then
            Dim i As Integer = 0
            ' 101 frames from 0 to 100 percent. The icons are converted to bitmaps once and each
            ' frame builds a blended one.
            Dim b1 As Bitmap = _Icon.ToBitmap
            Dim b2 As Bitmap = _IconMouseOver.ToBitmap
            ' Balance 0 shows _Icon and 100 shows the hover icon. The caption repaints on every
            ' second frame.
            For i = 0 To 100
                _ShowBlendFrame(BlendImage(b1, b2, i))
                If i Mod 2 = 0 Then GradientAnimation1.Refresh()
            Next
            b1.Dispose()
            b2.Dispose()
        End If
    End Sub
    Private Sub BlendIconToHighlight_Back()
        ' The same blend run backwards, ending on a copy of _Icon. It yields with DoEvents on
        ' every second frame instead of calling Refresh.
        If Not _IconMouseOver Is Nothing And Not GradientAnimation1.Image Is Nothing Then
            Dim i As Integer = 0
            Dim b1 As Bitmap = _Icon.ToBitmap
            Dim b2 As Bitmap = _IconMouseOver.ToBitmap
            For i = 100 To 0 Step -1
                _ShowBlendFrame(BlendImage(b1, b2, i))
                If i Mod 2 = 0 Then Application.DoEvents()
            Next
            b1.Dispose()
            b2.Dispose()
        End If
    End Sub
#End Region

#Region "SetBW Icon"
    Private Sub _SetBWIcon(ByVal bValue As Boolean)
        Try
            ' The gray conversion skips the parent form's TransparencyKey, or Color.Transparent
            ' when there is no parent form. With no _Icon, ToBitmap throws, and the exception is
            ' only logged.
            If bValue Then
                Dim c As Color = Color.Transparent
                If Me.ParentForm IsNot Nothing Then
                    c = Me.ParentForm.TransparencyKey
                End If
                GradientAnimation1.Image = MakeImageBlackAndWhite(_Icon.ToBitmap, c)
            Else
                'Set Image As It Was To Start With
                If _Icon IsNot Nothing Then
                    ' Without an icon, the caption image is left as it is.
                    GradientAnimation1.Image = _Icon.ToBitmap
                End If
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub
#End Region

#Region "ReAntiAlias"
    Public Sub ReAntiAlias()
    End Sub
#End Region

#Region "GradientAnimation MouseImage Enter and Leave = Change ico/bmp"
    Private Sub GradientAnimation1_MouseImageEnter() Handles GradientAnimation1.MouseImageEnter
        ' Both icons are needed before the blend runs.
        If _IconMouseOver IsNot Nothing And _Icon IsNot Nothing Then BlendIconToHighlight()
    End Sub
    Private Sub GradientAnimation1_MouseImageLeave() Handles GradientAnimation1.MouseImageLeave
        If Not _Icon Is Nothing And Not _IconMouseOver Is Nothing Then
            BlendIconToHighlight_Back()
        End If
    End Sub
#End Region

    Private Sub GradientAnimation1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GradientAnimation1.Load

    End Sub

End Class
End Namespace
