Namespace GalteZa
''' <summary>
''' A grip that resizes the window it sits on: dragging it by the left button changes the form's
''' size by the pointer's movement. With AnchorInParentWindow it keeps to its parent's lower right
''' corner.
''' </summary>
Public Class DLWindowResizer
    Inherits UserControl

    Public Property AnchorInParentWindow As Boolean = True
    ''' <summary>2 draws a triangle of dots; any other value the system's size grip.</summary>
    Public Property IconStyle As Integer
    ''' <summary>Lets pending messages run after each step of the drag.</summary>
    Public Property MoveDoEvents As Boolean
    ''' <summary>Repaints the form after each step of the drag.</summary>
    Public Property MoveRefresh As Boolean = True

    Private _startPointer As Point, _startSize As Size

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw, True)
        Cursor = Cursors.SizeNWSE
        Size = New Size(16, 16)
    End Sub

    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        MyBase.OnParentChanged(e)
        If AnchorInParentWindow AndAlso Parent IsNot Nothing Then
            Location = New Point(Parent.ClientSize.Width - Width, Parent.ClientSize.Height - Height)
            Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left OrElse FindForm() Is Nothing Then Exit Sub
        _startPointer = Cursor.Position
        _startSize = FindForm().Size
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim frm = FindForm()
        If e.Button <> MouseButtons.Left OrElse frm Is Nothing OrElse _startSize.IsEmpty Then Exit Sub
        frm.Size = New Size(_startSize.Width + Cursor.Position.X - _startPointer.X, _startSize.Height + Cursor.Position.Y - _startPointer.Y)
        If MoveRefresh Then frm.Refresh()
        If MoveDoEvents Then Application.DoEvents()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        _startSize = System.Drawing.Size.Empty
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If IconStyle <> 2 Then
            ControlPaint.DrawSizeGrip(e.Graphics, SystemColors.Control, ClientRectangle)
            Exit Sub
        End If
        Using b As New SolidBrush(SystemColors.ControlDark)
            For row = 1 To 3
                For col = 4 - row To 3
                    e.Graphics.FillRectangle(b, Width - col * 4, Height - row * 4, 2, 2)
                Next
            Next
        End Using
    End Sub
End Class
End Namespace
