Namespace GalteZa
''' <summary>
''' A drop-down list of the values that contain what was typed in the host text box. It pops up
''' under the host as the user types (or where Popup puts it); Down moves into the list, and Enter
''' or a click on an item raises intellisenseItemSelected and closes the list; Escape closes it.
''' </summary>
Public Class DLIntellisenseBox
    Inherits UserControl

    Public Event intellisenseItemSelected(ByVal itemKey As String)

    Public Property intellisenseValues As List(Of String)
    Public Property lastSelectedValue As String
    Public Property showNoMoreThan As Integer = 100

    Private WithEvents lstValues As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private WithEvents txtHost As TextBox

    Public Sub New()
        Controls.Add(lstValues)
    End Sub

    Public Property IntellisenseBackColor As Color
        Get
            Return lstValues.BackColor
        End Get
        Set(ByVal value As Color)
            lstValues.BackColor = value
        End Set
    End Property

    Public Property TextBoxHost As TextBox
        Get
            Return txtHost
        End Get
        Set(ByVal value As TextBox)
            txtHost = value
        End Set
    End Property

    Public Sub Clear()
        intellisenseValues = Nothing
        lstValues.Items.Clear()
        Visible = False
    End Sub

    Public Sub PopulateValuesBySimpleList(ByVal values As List(Of String))
        intellisenseValues = If(values Is Nothing, Nothing, New List(Of String)(values))
    End Sub

    ''' <summary>
    ''' Lists up to showNoMoreThan values containing text (any case) and shows the list at position
    ''' in the parent; with no match, or no text, the list stays hidden.
    ''' </summary>
    Public Sub Popup(ByVal text As String, ByVal position As Point)
        lstValues.Items.Clear()
        If intellisenseValues IsNot Nothing AndAlso Not String.IsNullOrEmpty(text) Then
            lstValues.Items.AddRange(intellisenseValues.Where(Function(v) v IsNot Nothing AndAlso v.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0).Take(showNoMoreThan).ToArray())
        End If
        Visible = lstValues.Items.Count > 0
        If Not Visible Then Exit Sub
        Location = position
        BringToFront()
    End Sub

    Private Sub txtHost_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtHost.TextChanged
        If Not txtHost.Focused OrElse Parent Is Nothing OrElse txtHost.Parent Is Nothing Then Exit Sub
        Popup(txtHost.Text, Parent.PointToClient(txtHost.Parent.PointToScreen(New Point(txtHost.Left, txtHost.Bottom))))
    End Sub

    Private Sub txtHost_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtHost.KeyDown
        If Not Visible Then Exit Sub
        If e.KeyCode = Keys.Down Then
            lstValues.Focus()
            lstValues.SelectedIndex = 0
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            Visible = False
        End If
    End Sub

    Private Sub lstValues_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lstValues.KeyDown
        If e.KeyCode = Keys.Enter Then
            SelectItem()
        ElseIf e.KeyCode = Keys.Escape Then
            Visible = False
            If txtHost IsNot Nothing Then txtHost.Focus()
        End If
    End Sub

    Private Sub lstValues_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lstValues.MouseClick
        SelectItem()
    End Sub

    Private Sub SelectItem()
        If lstValues.SelectedItem Is Nothing Then Exit Sub
        lastSelectedValue = CStr(lstValues.SelectedItem)
        Visible = False
        RaiseEvent intellisenseItemSelected(lastSelectedValue)
        If txtHost IsNot Nothing Then txtHost.Focus()
    End Sub
End Class
End Namespace
