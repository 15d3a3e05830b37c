Namespace GalteZa.UserControls

    ' The members in the form the main window (001) uses; the older forms stay for 003.
    Partial Class DLTreeViewExtender

        Public Property LoggerObject As DLLogger

        ''' <summary>The window resizer the tree is hosted with, if any.</summary>
        Public Property WR As Object

        ''' <summary>Checking a node checks (or clears) all of its children.</summary>
        Public Property CheckAllChildren As Boolean

        ''' <summary>With CheckAllChildren, a checked node is also expanded.</summary>
        Public Property CheckAllChildrenAutoExpand As Boolean

        Public Property IsAnimating As Boolean
            Get
                Return _animationTimer.Enabled
            End Get
            Set(value As Boolean)
                _animationTimer.Enabled = value
            End Set
        End Property

        ''' <summary>Starts the icon animation; an interval above 0 sets the timer's interval in ms.</summary>
        Public Sub AnimateTreeIconStart(ByVal interval As Integer)
            If interval > 0 Then _animationTimer.Interval = interval
            AnimateTreeIconStart()
        End Sub

        ''' <summary>Copies of the given nodes with their children (Nothing: the tree's root nodes).</summary>
        Public Function CloneNodes(ByVal sourceNodes As TreeNodeCollection) As TreeNode()
            If sourceNodes Is Nothing Then Return CloneNodes()
            Return (From n As TreeNode In sourceNodes Select CType(n.Clone, TreeNode)).ToArray
        End Function

        ''' <summary>
        ''' FindAll with two more arguments: matchCase keeps only matches whose text has the search
        ''' string in the same case; maxResults above 0 limits the number of nodes returned.
        ''' </summary>
        Public Function FindAll(ByVal FindString As String, ByVal bWildCard As Boolean, ByVal bSearchInName As Boolean, ByVal bSearchInText As Boolean, ByVal bSearchInTag As Boolean,
                                ByVal internalRoot As TreeNode, ByVal highLightResults As Boolean, ByVal expandFoundNodes As Boolean, ByVal clearPreviouslyHighlightedItems As Boolean,
                                ByVal addHighlightTag As Boolean, ByVal selectFirstItem As Boolean, ByVal stripHighlightTags As Boolean, ByVal stopOnFirstMatch As Boolean,
                                ByVal matchCase As Boolean, ByVal maxResults As Integer) As List(Of TreeNode)
            Dim found = FindAll(FindString, bWildCard, bSearchInName, bSearchInText, bSearchInTag, internalRoot, highLightResults, expandFoundNodes, clearPreviouslyHighlightedItems, addHighlightTag, selectFirstItem, stripHighlightTags, stopOnFirstMatch)
            If found Is Nothing Then Return Nothing
            If matchCase Then found = found.Where(Function(n) n.Text.Contains(FindString) OrElse n.Name.Contains(FindString)).ToList
            If maxResults > 0 AndAlso found.Count > maxResults Then found = found.Take(maxResults).ToList
            Return found
        End Function

        Private Sub DLTreeViewExtender_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles Me.AfterCheck
            If CheckAllChildren AndAlso e.Action <> TreeViewAction.Unknown Then _checkChildren(e.Node)
        End Sub

        Private Sub _checkChildren(node As TreeNode)
            For Each child As TreeNode In node.Nodes
                child.Checked = node.Checked
                _checkChildren(child)
            Next
            If CheckAllChildrenAutoExpand AndAlso node.Checked Then node.Expand()
        End Sub

    End Class

End Namespace
