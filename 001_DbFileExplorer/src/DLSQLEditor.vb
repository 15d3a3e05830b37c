Imports System.Drawing.Drawing2D

''' <summary>
''' A text box for SQL or plain text with a toolbar (Copy, Select All, Word Wrap) above it.
''' SetHighlighting names the syntax of the text ("" for plain text); the text is shown plain.
''' </summary>
Public Class DLSQLEditor
    Inherits UserControl

    ''' <summary>
    ''' HideSelection False keeps the selection highlighted when focus leaves the text box.
    ''' </summary>
    Friend WithEvents txtEditor As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill, .HideSelection = False}
    Friend WithEvents tsToolbar As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
    Friend WithEvents tsCopy As New ToolStripButton("Copy")
    Friend WithEvents tsSelectAll As New ToolStripButton("Select All")
    Friend WithEvents tsWordWrap As New ToolStripButton("Word Wrap") With {.CheckOnClick = True}

    Public Property Highlighting As String = ""
    Public Property ToolbarHighColor As Color = Color.White
    Public Property ToolbarLowColor As Color = Color.LightGray

    Public Sub New()
        tsToolbar.Items.AddRange({tsCopy, tsSelectAll, tsWordWrap})
        ' The toolbar is added last so it is docked first and takes the top strip; the fill-docked
        ' text box gets the rest.
        Controls.Add(txtEditor)
        Controls.Add(tsToolbar)
    End Sub

    ''' <summary>
    ''' Only stores the name in Highlighting; the text box shows the text as before.
    ''' </summary>
    Public Sub SetHighlighting(syntaxName As String)
        Highlighting = syntaxName
    End Sub

    ''' <summary>
    ''' UserControl hides Text from the designer; Browsable(True) brings it back, and it reads and
    ''' writes the inner text box.
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Public Overrides Property Text As String
        Get
            Return txtEditor.Text
        End Get
        Set(value As String)
            txtEditor.Text = value
        End Set
    End Property

    Public Property IsReadOnly As Boolean
        Get
            Return txtEditor.ReadOnly
        End Get
        Set(value As Boolean)
            txtEditor.ReadOnly = value
        End Set
    End Property

    Public Property ToolbarVisible As Boolean
        Get
            Return tsToolbar.Visible
        End Get
        Set(value As Boolean)
            tsToolbar.Visible = value
        End Set
    End Property

    ''' <summary>The text box's right-click menu: Copy and Select All.</summary>
    Public Property ShowContexMenu As Boolean
        Get
            Return txtEditor.ContextMenuStrip IsNot Nothing
        End Get
        Set(value As Boolean)
            ' False drops the menu; True builds one only if none exists, so repeated sets do not
            ' add the items twice.
            If Not value Then
                txtEditor.ContextMenuStrip = Nothing
            ElseIf txtEditor.ContextMenuStrip Is Nothing Then
                txtEditor.ContextMenuStrip = New ContextMenuStrip
                ' The menu items call the toolbar handlers, so they behave exactly like the
                ' buttons.
                txtEditor.ContextMenuStrip.Items.Add("Copy", Nothing, AddressOf tsCopy_Click)
                txtEditor.ContextMenuStrip.Items.Add("Select All", Nothing, AddressOf tsSelectAll_Click)
            End If
        End Set
    End Property

    Private Sub tsCopy_Click(sender As Object, e As EventArgs) Handles tsCopy.Click
        ' Clipboard.SetText rejects an empty string, so with nothing selected Copy does nothing.
        If txtEditor.SelectionLength > 0 Then Clipboard.SetText(txtEditor.SelectedText)
    End Sub

    Private Sub tsSelectAll_Click(sender As Object, e As EventArgs) Handles tsSelectAll.Click
        txtEditor.SelectAll()
    End Sub

    Private Sub tsWordWrap_Click(sender As Object, e As EventArgs) Handles tsWordWrap.Click
        ' CheckOnClick flips Checked before Click is raised, so the text box takes the button's
        ' new state.
        txtEditor.WordWrap = tsWordWrap.Checked
    End Sub

    Private Sub tsToolbar_Paint(sender As Object, e As PaintEventArgs) Handles tsToolbar.Paint
        ' The brush spans the strip's client area top to bottom, ToolbarHighColor to
        ' ToolbarLowColor, and is disposed after each paint.
        Using b As New LinearGradientBrush(tsToolbar.ClientRectangle, ToolbarHighColor, ToolbarLowColor, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(b, tsToolbar.ClientRectangle)
        End Using
    End Sub

End Class
