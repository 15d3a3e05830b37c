Namespace Global.ARControlsWrapper
''' <summary>
''' A gradient caption with the names the title bar uses (Caption, TextColor), and events for the
''' pointer entering, leaving and clicking its image.
''' </summary>
Public Class GradientCaptionWrapper
    Inherits GradientPanelWrapper

    Public Event MouseImageClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Event MouseImageEnter()
    Public Event MouseImageLeave()

    Private _overImage As Boolean

    Public Property TextColor As Color
        Get
            Return ForeColor
        End Get
        Set(ByVal value As Color)
            ForeColor = value
        End Set
    End Property

    Private Sub SetOverImage(ByVal over As Boolean)
        If over = _overImage Then Exit Sub
        _overImage = over
        If over Then RaiseEvent MouseImageEnter() Else RaiseEvent MouseImageLeave()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        SetOverImage(ImageRectangle.Contains(e.Location))
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        SetOverImage(False)
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        If ImageRectangle.Contains(e.Location) Then RaiseEvent MouseImageClick(Me, e)
        MyBase.OnMouseClick(e)
    End Sub
End Class

''' <summary>A gradient panel that shows a caption.</summary>
Public Class GradientPanelWrapper
    Inherits Ascend.Windows.Forms.GradientCaption

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property
End Class
End Namespace
