' Extends the WinForms TreeView with four features: search and highlight, starting a drag when the
' left button is held down, owner-drawn highlighting of a delimited part of node text, and icon
' animation driven by a timer. FindAll walks the tree depth first and collects matches in the
' shared TNC list. It marks each match through _ExpandMarkNode and clears earlier marks through
' unHighlightNode. The getNodeBy helpers and RemoveAllByName are thin calls into it. A left press
' starts _swTimer, whose tick begins DoDragDrop with a copy of the selected node. The animation
' timer steps each AnimatedNodes entry through its image keys until AnimateTreeIconStop restores
' the original keys.
Imports System.ComponentModel
Imports UCRepository.GalteZa.Effects

Namespace GalteZa.UserControls

    ''' <summary>
    ''' DefaultEvent makes the forms designer create a NodeMouseClick handler when the control is
    ''' double-clicked.
    ''' </summary>
    <DefaultEvent("NodeMouseClick")> _
    Public Class DLTreeViewExtender
        Inherits TreeView

        ''' <summary>
        ''' Holds one animated node: the node itself, the image keys to restore, the frames to cycle
        ''' through, and the index of the next frame. It is a value type, so AnimateTreeIcon must
        ''' write each changed copy back into the list.
        ''' </summary>
        Public Structure NodeAnimationStruct
            Public TheNode As TreeNode
            Public OriginalImageKey As String
            Public OriginalSelectedImageKey As String
            ''' <summary>
            ''' Must hold at least one key, because AnimateTreeIcon reads the item at
            ''' currentItemCounter, which starts at 0.
            ''' </summary>
            Public AnimatedImageKeys As List(Of String)
            Public currentItemCounter As Integer
        End Structure
        ''' <summary>
        ''' Read on every tick of _animationTimer and emptied by AnimateTreeIconStop. Entries are
        ''' added through the AnimatedNodes property.
        ''' </summary>
        Private _AnimatedNodes As New List(Of NodeAnimationStruct)
        ''' <summary>
        ''' Hidden keeps the forms designer from writing this list into the form's generated code.
        ''' </summary>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property AnimatedNodes() As List(Of NodeAnimationStruct)
            Get
                Return _AnimatedNodes
            End Get
            Set(value As List(Of NodeAnimationStruct))
                Try
                    ' Assigning Nothing leaves the current list in place, so the getter never
                    ' returns Nothing through this path.
                    If Not value Is Nothing Then
                        _AnimatedNodes = value
                    End If
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            End Set
        End Property


        Private _ExMultipleSelection As Boolean = False
        ''' <summary>
        ''' Gets or sets a value indicating whether to use the multiple selection 
        ''' </summary>
        Public Property ExMultipleSelection() As Boolean
            Get
                Return _ExMultipleSelection
            End Get
            Set(ByVal value As Boolean)
                _ExMultipleSelection = value
            End Set
        End Property

        ''' <summary>
        ''' FindAll replaces Black with Yellow before highlighting, so Black can't be used as a
        ''' highlight colour.
        ''' </summary>
        Private _HighlightColor As Color = Color.Yellow
        Public Property HighlightColor As Color
            Get
                Return _HighlightColor
            End Get
            Set(value As Color)
                _HighlightColor = value
            End Set
        End Property

        ''' <summary>
        ''' _ExpandMarkNode appends every match here, including matches that are not highlighted.
        ''' Only a top-level FindAll with clearPreviouslyHighlightedItems set empties it.
        ''' </summary>
        Public Property HighlightedNodes As New List(Of TreeNode)

        Private _HighlightWrappedTextColor As Color
        Public Property HighlightWrappedTextColor As Color
            Get
                Return _HighlightWrappedTextColor
            End Get
            Set(value As Color)
                _HighlightWrappedTextColor = value
            End Set
        End Property

        ''' <summary>
        ''' When True, highlighted nodes are tracked by a "/hl/" marker appended to Tag. When False,
        ''' they are recognised by a BackColor equal to HighlightColor.
        ''' </summary>
        Private _HighlightUseTag As Boolean = True
        Public Property HighlightUseTag As Boolean
            Get
                Return _HighlightUseTag
            End Get
            Set(value As Boolean)
                _HighlightUseTag = value
            End Set
        End Property

        ''' <summary>
        ''' Used by embedNumberInIcon to draw a number onto an icon bitmap.
        ''' </summary>
        WithEvents fx As New DLEffects

        Private _HighlightWrappedText As Boolean = False
        Public Property HighlightWrappedText As Boolean
            Get
                Return _HighlightWrappedText
            End Get
            Set(value As Boolean)
                _HighlightWrappedText = value
                ' OwnerDrawText makes the TreeView raise DrawNode for each node's text, which
                ' DLTreeViewExtender_DrawNode handles. Normal returns to system drawing.
                If value Then
                    Me.DrawMode = TreeViewDrawMode.OwnerDrawText
                Else
                    Me.DrawMode = TreeViewDrawMode.Normal
                End If
            End Set
        End Property


        Private _HighlightWrappedTextLeftString As String = "("
        Public Property HighlightWrappedTextLeftString As String
            Get
                Return _HighlightWrappedTextLeftString
            End Get
            Set(value As String)
                _HighlightWrappedTextLeftString = value
            End Set
        End Property

        Private _HighlightWrappedTextRightString As String = ")"
        Public Property HighlightWrappedTextRightString As String
            Get
                Return _HighlightWrappedTextRightString
            End Get
            Set(value As String)
                _HighlightWrappedTextRightString = value
            End Set
        End Property

        ''' <summary>
        ''' Created on the first left-button press by TimerTickBegin. Its tick starts a drag once
        ''' the button has been held for its 500 ms interval.
        ''' </summary>
        WithEvents _swTimer As Timer
        ''' <summary>
        ''' Created with the control and left at the default WinForms Timer interval of 100 ms. Only
        ''' AnimateTreeIconStart and AnimateTreeIconStop turn it on and off.
        ''' </summary>
        WithEvents _animationTimer As New Timer

        ''' <summary>
        ''' Set by the drag timer's tick to the node being dragged. The drop handler restores its
        ''' BackColor from _DraggedNodeOriginalBackColor.
        ''' </summary>
        Private _DraggedNode As TreeNode = Nothing
        Private _HoverNode As TreeNode = Nothing
        Private _DraggedNodeOriginalBackColor As Color = Color.White

        ''' <summary>
        ''' Shared result list for FindAll and its recursive calls. Each recursive call appends here
        ''' rather than building its own list, and the top-level call returns this same object.
        ''' </summary>
        Private TNC As New List(Of TreeNode)


        ''' <summary>
        ''' When the pointer is not over a node at the drop point, the last hovered node stands in
        ''' as the destination. The dragged node's state is reset only when the destination's Name
        ''' differs from its own.
        ''' </summary>
        Private Sub DLTreeViewExtender_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
            Dim destinationNode As TreeNode
            destinationNode = GetNodeAt(e.X, e.Y)
            If destinationNode Is Nothing Then
                destinationNode = _HoverNode
            End If
            If Not _DraggedNode Is Nothing And Not destinationNode Is Nothing Then
                If Not _DraggedNode.Name = destinationNode.Name Then
                    _DraggedNode.BackColor = _DraggedNodeOriginalBackColor
                    _DraggedNode = Nothing
                End If
            End If

        End Sub

        Private Sub DLTreeViewExtender_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
            Dim thenode As TreeNode = GetNodeAt(e.X, e.Y)
            ' _HoverNode is changed only when it is already set and the node under the pointer has
            ' a different FullPath.
            If Not thenode Is Nothing And Not _HoverNode Is Nothing Then
                If Not _HoverNode.FullPath = thenode.FullPath Then
                    _HoverNode = thenode
                End If
            End If
        End Sub

        Private Sub DLTreeViewExtender_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver
            Dim thenode As TreeNode = GetNodeAt(e.X, e.Y)
            If Not thenode Is Nothing And Not _HoverNode Is Nothing Then
                If Not _HoverNode.Name = thenode.Name Then
                    _HoverNode = thenode
                End If
            End If
            ' Every drag over the control is accepted as a move, whatever the data or the
            ' position.
            e.Effect = DragDropEffects.Move
        End Sub

        ''' <summary>
        ''' Widens a node's rectangle to the right to make room for its Tag text. For example, a tag
        ''' measuring 41 px gives c = 47 and c \ 2 = 23. Offset moves X right by 23, then Inflate
        ''' pulls X back by 23 and adds 46 to the width. The left edge stays put and the box grows
        ''' by 46 px.
        ''' </summary>
        Private Function NodeBounds(ByVal node As TreeNode) As Rectangle
            Dim bounds As Rectangle = node.Bounds

            If Not node.Tag Is Nothing Then
                Dim g As Graphics = Me.CreateGraphics
                Dim c As Integer = CInt(g.MeasureString(node.Tag.ToString, Me.Font).Width) + 6
                bounds.Offset(c \ 2, 0)
                bounds = Rectangle.Inflate(bounds, c \ 2, 0)
                g.Dispose()
            End If
            Return bounds

        End Function

        ''' <summary>
        ''' Brushes left as Nothing default to red for the background and white for the number. The
        ''' returned bitmap is the one fx.embedNumberInIcon produces from theImage.
        ''' </summary>
        Private Function embedNumberInIcon(thenumber As Integer, theImage As Bitmap, Optional BackColor As Brush = Nothing, Optional ForeColor As Brush = Nothing) As Bitmap
            If BackColor Is Nothing Then
                BackColor = Brushes.Red
            End If
            If ForeColor Is Nothing Then
                ForeColor = Brushes.White
            End If
            Dim returnImage As Bitmap = DirectCast(theImage.Clone, Bitmap)

            returnImage = fx.embedNumberInIcon(thenumber, theImage, BackColor, ForeColor, Nothing)

            Return returnImage
        End Function

        ''' <summary>
        ''' Draws the text before the left delimiter in black, then the delimited part in
        ''' HighlightWrappedTextColor next to it. For example, with "(" and ")" and the text "Orders
        ''' (12)", InStr gives match1 = 8 and match2 = 11. Mid(txt, 8, 4) yields "(12)", and
        ''' Left(txt, 7) yields "Orders ".
        ''' </summary>
        Private Sub DLTreeViewExtender_DrawNode(sender As Object, e As DrawTreeNodeEventArgs) Handles Me.DrawNode
            Dim match1 As Integer
            Dim match2 As Integer
            If Me.HighlightWrappedText Then
                Dim txt As String = e.Node.Text
                Dim highlightedTxt As String = ""
                match1 = InStr(txt, Me.HighlightWrappedTextLeftString)
                match2 = InStr(txt, Me.HighlightWrappedTextRightString)
                Dim pt As Point
                pt = e.Bounds.Location
                Dim sb As New SolidBrush(Color.Black)
                ' InStr is 1-based and returns 0 when a delimiter is absent. Text without a left
                ' delimiter, or with the right one before it, falls back to default drawing.
                If match2 > match1 And match1 > 0 Then
                    highlightedTxt = Mid(txt, match1, match2 - match1 + 1)
                    txt = Strings.Left(txt, match1 - 1)
                    ' Draw out the text
                    e.Graphics.DrawString(txt, Me.Font, sb, pt)
                    Dim charOffset As Double

                    Dim thesize As System.Drawing.SizeF
                    thesize = e.Graphics.MeasureString(txt, Me.Font)
                    charOffset = thesize.Width
                    ' The second string starts at the measured width of the first part scaled by
                    ' 0.96, rather than at the full width.
                    charOffset = charOffset * 0.96
                    ' Get the offset for the length of the search string, and then
                    ' make a brush for drwaing the search string (can make variable)
                    pt.Offset(charOffset, 0)
                    sb.Dispose()
                    sb = New SolidBrush(Me.HighlightWrappedTextColor)
                    e.Graphics.DrawString(highlightedTxt, Me.Font, sb, pt)
                Else
                    e.DrawDefault = True
                End If
                sb.Dispose()
            End If

        End Sub

        Private Sub DLTreeViewExtender_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles Me.ItemDrag
        End Sub

        ''' <summary>
        ''' A right click selects the node under the pointer if there is one. A left click sets
        ''' SelectedNode even to Nothing, which clears the selection on empty space. The drag timer
        ''' is armed only when a node was hit.
        ''' </summary>
        Private Sub DLTreeViewExtender_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
            ' Get the node that is under the Mouse
            Dim theNode As TreeNode = GetNodeAt(e.X, e.Y)
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Select the node we are right clicking
                Try
                    If theNode IsNot Nothing Then
                        Me.SelectedNode = theNode
                    End If
                Catch ex As Exception
                    ReportError(ex, "DLTreeViewExtender - MouseDown", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
                End Try

            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                Me.SelectedNode = theNode
                If theNode IsNot Nothing Then
                    TimerTickBegin()
                End If
            End If
        End Sub


        ''' <summary>
        ''' Removes the highlight that _ExpandMarkNode applied. In tag mode it restores the
        ''' control's BackColor and strips every "/hl/" from the Tag. FindAll calls this on each
        ''' node it visits, so only the current search's matches stay marked.
        ''' </summary>
        Private Sub unHighlightNode(theNode As TreeNode)
            Try
                ' Nodes with no Tag are only un-highlighted when HighlightUseTag is off and their back
                ' colour matches HighlightColor.
                If Not theNode.Tag Is Nothing Or Not HighlightUseTag Then
                    If HighlightUseTag Then
                        If theNode.Tag.ToString.Contains("/hl/") Then
                            theNode.BackColor = Me.BackColor
                            theNode.Tag = Replace(theNode.Tag, "/hl/", "")
                        End If
                    Else
                        If theNode.BackColor = Me.HighlightColor Then
                            theNode.BackColor = Me.BackColor
                        End If
                    End If
                End If
            Catch ex As Exception
                ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Applies one match's effects in order: highlight, scroll into view, optional selection,
        ''' then recording in HighlightedNodes. In wrapped-text mode the highlight is an outline
        ''' drawn straight onto the control's surface rather than a change to BackColor.
        ''' </summary>
        Private Sub _ExpandMarkNode(theNode As TreeNode, Optional expandNode As Boolean = True, Optional highlightNode As Boolean = True, Optional selectNode As Boolean = False)
            If highlightNode Then
                If Not Me.HighlightWrappedText Then
                    theNode.BackColor = Me.HighlightColor
                Else
                    Dim thebrush As New Pen(Me.HighlightColor)
                    Try
                        Dim thebounds As Rectangle
                        thebrush.DashStyle = Drawing2D.DashStyle.Solid
                        thebounds = NodeBounds(theNode)
                        ' Shrinking by one pixel keeps the right and bottom edges of the outline
                        ' inside the measured node area.
                        thebounds.Size = New Size(thebounds.Width - 1, thebounds.Height - 1)
                        Dim g As System.Drawing.Graphics
                        g = Me.CreateGraphics
                        g.DrawRectangle(thebrush, thebounds)
                        g.Dispose()
                    Finally
                        thebrush.Dispose()
                    End Try
                End If
                If Me.HighlightUseTag Then
                    ' Appends one marker per highlight. unHighlightNode and stripHighlightTags
                    ' both remove every occurrence.
                    theNode.Tag += "/hl/"
                End If
            End If
            If expandNode Then
                theNode.EnsureVisible()
            End If
            ' Only the first match of a search, the one that leaves TNC holding a single node, is
            ' selected.
            If selectNode And TNC.Count = 1 Then
                theNode.TreeView.SelectedNode = theNode
            End If


            HighlightedNodes.Add(theNode)
        End Sub

        ''' <summary>
        ''' Copies the nodes of one collection into a new list, in order. Child nodes are not
        ''' included.
        ''' </summary>
        Public Function treeNodeCollectionToList(tnCol As TreeNodeCollection) As List(Of TreeNode)
            Dim tnList As New List(Of TreeNode)
            For Each node In tnCol
                tnList.Add(node)
            Next
            Return tnList
        End Function

        ''' <summary>
        ''' Searches Name, Text and Tag, as chosen, in depth-first order: a parent is tested before
        ''' its children, and siblings in collection order. Wildcard means a case-insensitive
        ''' substring match; otherwise the match is whole-string and case-insensitive. A node
        ''' matching in more than one field is added once for each field. The list returned is the
        ''' TNC field itself, so the next top-level FindAll clears and refills a list a caller may
        ''' still hold.
        ''' </summary>
        Public Function FindAll(ByVal FindString As String,
                                ByVal bWildCard As Boolean,
                                ByVal bSearchInName As Boolean,
                                ByVal bSearchInText As Boolean,
                                ByVal bSearchInTag As Boolean,
                                Optional ByVal internalRoot As TreeNode = Nothing,
                                Optional ByVal highLightResults As Boolean = False,
                                Optional ByVal expandFoundNodes As Boolean = True,
                                Optional ByVal clearPreviouslyHighlightedItems As Boolean = True,
                                Optional ByVal addHighlightTag As Boolean = True,
                                Optional ByVal selectFirstItem As Boolean = True,
                                Optional ByVal stripHighlightTags As Boolean = True,
                                Optional ByVal stopOnFirstMatch As Boolean = False
                                      ) As List(Of TreeNode)

            Dim tn As TreeView = Me
            Dim nodesToSearch As TreeNodeCollection
            Dim foundTag As Boolean = False
            Dim tag As String = ""
            If highLightResults And Me.HighlightColor = Color.Black Then
                Me.HighlightColor = Color.Yellow
            End If
            ' No internalRoot marks the top-level call. Only this call clears TNC and, if asked,
            ' HighlightedNodes. It reads Nodes(0) when the tree has a root node, and
            ' that node is used only in the error report.
            If internalRoot Is Nothing Then
                If clearPreviouslyHighlightedItems Then
                    If HighlightedNodes Is Nothing Then
                        HighlightedNodes = New System.Collections.Generic.List(Of TreeNode)
                    End If
                    HighlightedNodes.Clear()
                End If
                TNC.Clear()
                If tn.Nodes.Count > 0 Then internalRoot = tn.Nodes(0)
                nodesToSearch = tn.Nodes
            Else
                nodesToSearch = internalRoot.Nodes
            End If
            Try
                ' With highLightResults set, every visited node is un-highlighted before it is
                ' tested, so a node that still matches is highlighted again.
                For Each FindNode In nodesToSearch
                    If highLightResults Then
                        unHighlightNode(FindNode)
                    End If
                    If bSearchInName Then
                        If Not FindNode.Name Is Nothing Then
                            If bWildCard Then
                                If FindNode.Name.ToString.ToLower.Contains(FindString.ToLower) Then
                                    WriteDebug("Adding " & FindNode.fullpath, "", DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
                                    TNC.Add(FindNode)
                                    _ExpandMarkNode(FindNode, expandFoundNodes, highLightResults, selectFirstItem)
                                    ' A name match with stopOnFirstMatch returns at once, before
                                    ' the text and tag of the same node are tested.
                                    If stopOnFirstMatch Then
                                        Return TNC
                                    End If
                                End If
                            Else
                                If FindNode.Name.ToString.ToLower = FindString.ToLower Then
                                    TNC.Add(FindNode)
                                    _ExpandMarkNode(FindNode, expandFoundNodes, highLightResults, selectFirstItem)
                                    If stopOnFirstMatch Then
                                        Return TNC
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If bSearchInText Then
                        If Not FindNode.Text Is Nothing Then
                            If bWildCard Then
                                If FindNode.Text.ToString.ToLower.Contains(FindString.ToLower) Then
                                    TNC.Add(FindNode)
                                    _ExpandMarkNode(FindNode, expandFoundNodes, highLightResults, selectFirstItem)
                                End If
                            Else
                                If FindNode.Text.ToString.ToLower = FindString.ToLower Then
                                    TNC.Add(FindNode)
                                    _ExpandMarkNode(FindNode, expandFoundNodes, highLightResults, selectFirstItem)
                                    If stopOnFirstMatch Then
                                        Return TNC
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If bSearchInTag Then
                        If Not FindNode.Tag Is Nothing Then
                            ' Removing the "/hl/" markers lets a node highlighted by an earlier
                            ' search still match. For example, the tag "Invoice/hl/" compares as
                            ' "invoice".
                            If stripHighlightTags Then
                                tag = FindNode.Tag.ToString.ToLower.Replace("/hl/", "")
                            Else
                                tag = FindNode.Tag.ToString.ToLower
                            End If
                            If bWildCard Then
                                If tag.Contains(FindString.ToLower) Then
                                    TNC.Add(FindNode)
                                    _ExpandMarkNode(FindNode, expandFoundNodes, highLightResults, selectFirstItem)
                                End If
                            Else
                                If tag = FindString.ToLower Then
                                    TNC.Add(FindNode)
                                    _ExpandMarkNode(FindNode, expandFoundNodes, highLightResults, selectFirstItem)
                                    If stopOnFirstMatch Then
                                        Return TNC
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' This check also catches wildcard text and tag matches, which have no return
                    ' of their own. Those return only after the node's remaining fields have been
                    ' tested.
                    If stopOnFirstMatch And TNC.Count > 0 Then
                        Return TNC
                    End If
                    If FindNode.GetNodeCount(True) > 0 Then
                        ' The recursive call's return value is not needed, because it appends to
                        ' the same TNC. Passing FindNode as internalRoot stops the recursive call
                        ' from clearing TNC or HighlightedNodes.
                        FindAll(FindString, bWildCard, bSearchInName, bSearchInText, bSearchInTag, FindNode, highLightResults, expandFoundNodes, True, addHighlightTag, selectFirstItem, stripHighlightTags, stopOnFirstMatch)
                    End If
                    ' Propagates an early stop from a descendant up through each level of the
                    ' recursion.
                    If stopOnFirstMatch And TNC.Count > 0 Then
                        Return TNC
                    End If
                Next
            Catch ex As Exception
                ' The error is reported and then thrown again, so callers still see the exception.
                ReportError(ex, "findAll." & internalRoot.Text, DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
                Throw ex
            End Try
            Return TNC
        End Function

        ''' <summary>
        ''' Only the family is kept. The Font(FontFamily, Single) constructor yields a regular-style
        ''' font, so bold or italic settings are lost.
        ''' </summary>
        Public Sub setFontSize(newSize As Single)
            Dim theFamily As Drawing.FontFamily = Me.Font.FontFamily
            Me.Font = New Font(theFamily, newSize)
        End Sub

        ''' <summary>
        ''' Searches with FindAll's defaults: exact, case-insensitive matches on name, text or tag.
        ''' Matches are brought into view and the first is selected before each is removed through
        ''' Me.Nodes. Returns True even when nothing matched, and False only when an exception was
        ''' caught.
        ''' </summary>
        Public Function RemoveAllByName(sNodeName As String) As Boolean
            Try
                TNC = FindAll(sNodeName, False, True, True, True)
                For i = 0 To TNC.Count - 1
                    Me.Nodes.Remove(TNC(i))
                Next
                Return True
            Catch ex As Exception
                ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Calculates the number of spaces (index difference) between 
        ''' node1 and node2. 
        ''' If node1 comes *after* node2, returns a negative number.
        ''' </summary>
        ''' <param name="node1"></param>
        ''' <param name="node2"></param>
        ''' <returns>node2.Index - node1.Index</returns>
        ''' <remarks>Nodes do not need to be at the same level in the tree</remarks>
        Public Function NodeDistance(ByVal node1 As TreeNode, ByVal node2 As TreeNode) As Integer
            Dim index1, index2 As Integer
            index1 = node1.Index
            index2 = node2.Index
            Return index2 - index1
        End Function

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stops the drag timer, so leaving the control does not start a drag.
        ''' </summary>
        Private Sub DLTreeViewExtender_MouseLeave(sender As Object, e As System.EventArgs)
            TimerTickEnd()
        End Sub

        ''' <summary>
        ''' The timer is created once and then only enabled and disabled. A left press starts a
        ''' fresh 500 ms countdown that MouseUp or MouseLeave can cancel.
        ''' </summary>
        Private Sub TimerTickBegin()
            If _swTimer Is Nothing Then
                _swTimer = New System.Windows.Forms.Timer
                _swTimer.Interval = 500
            End If
            _swTimer.Enabled = True
        End Sub
        Private Sub TimerTickEnd()
            If Not _swTimer Is Nothing Then
                _swTimer.Enabled = False
            End If
        End Sub

        ''' <summary>
        ''' Disabling the timer first gives one drag per press. DoDragDrop runs the drag loop and
        ''' returns only when the drag ends. The data passed is a copy of the selected node, not the
        ''' node in this tree.
        ''' </summary>
        Private Sub _swTimer_Tick(sender As Object, e As System.EventArgs) Handles _swTimer.Tick
            TimerTickEnd()
            _DraggedNodeOriginalBackColor = Me.SelectedNode.BackColor
            _DraggedNode = Me.SelectedNode
            Me.DoDragDrop(Me.SelectedNode.Clone, DragDropEffects.All)
        End Sub

        Private Sub DLTreeViewExtender_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
            TimerTickEnd()
        End Sub

        ''' <summary>
        ''' Records the hovered node as _HoverNode. It replaces an existing one only when the
        ''' sibling Index differs, so nodes at the same index under different parents are treated as
        ''' the same.
        ''' </summary>
        Private Sub DLTreeViewExtender_NodeMouseHover(sender As Object, e As TreeNodeMouseHoverEventArgs)
            Try
                If Not e.Node Is Nothing Then
                    If _HoverNode Is Nothing Then
                        _HoverNode = e.Node
                    Else
                        If _HoverNode.Index <> e.Node.Index Then
                            _HoverNode = e.Node
                        End If
                    End If
                End If
            Catch ex As Exception
                ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' Builds a new control holding copies of the top-level nodes. TreeNode.Clone copies each
        ''' node's subtree. Fonts, image lists, highlight settings and animation entries are not
        ''' carried over.
        ''' </summary>
        Public Function Clone() As DLTreeViewExtender
            Dim returnTreeview As New DLTreeViewExtender
            Dim newNode As TreeNode
            For Each oldNode As TreeNode In Me.Nodes
                newNode = New TreeNode
                newNode = oldNode.Clone
                returnTreeview.Nodes.Add(newNode)
            Next
            Return returnTreeview
        End Function

        ''' <summary>
        ''' Returns copies of the top-level nodes with their subtrees, in tree order. An empty tree
        ''' gives a zero-length array, because ReDim to -1 allocates no elements.
        ''' </summary>
        Public Function CloneNodes() As TreeNode()
            Dim returnNodes() As TreeNode = Nothing
            ReDim returnNodes(Me.Nodes.Count - 1)
            Dim counter As Integer = 0
            Dim newNode As TreeNode
            For Each oldNode As TreeNode In Me.Nodes
                newNode = New TreeNode
                newNode = oldNode.Clone
                returnNodes(counter) = newNode
                counter += 1
            Next
            Return returnNodes
        End Function

        ''' <summary>
        ''' Trims a trailing bracketed number from a label. For example, in "Inbox [12]", InStr
        ''' finds "[" at 7 and "]" at 10, and Substring(7, 2) reads "12". Because "12" is numeric,
        ''' the result is Left(text, 6) trimmed, giving "Inbox". Only the first occurrence of each
        ''' bracket is looked at.
        ''' </summary>
        Public Function RemoveNumberBracketsFromString(inText As String, Optional bracket1 As String = "[", Optional bracket2 As String = "]") As String
            ' Setting the result first means that a non-numeric or unmatched bracket, or a caught
            ' exception, returns the input unchanged.
            RemoveNumberBracketsFromString = inText
            Try
                Dim thenumber As String
                Dim matchStart As Integer
                Dim matchEnd As Integer
                matchStart = InStr(inText, bracket1)
                matchEnd = InStr(inText, bracket2)
                If matchEnd > matchStart Then
                    thenumber = inText.Substring(matchStart, matchEnd - matchStart - 1)
                    If IsNumeric(thenumber) Then
                        RemoveNumberBracketsFromString = Trim(Strings.Left(RemoveNumberBracketsFromString, matchStart - 1))
                    End If
                End If
            Catch ex As Exception
                ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try
        End Function

        ''' <summary>
        ''' Finds the first exact, case-insensitive match on Text only, with no highlighting,
        ''' expanding or selecting. When nothing matches it returns a new empty TreeNode rather than
        ''' Nothing, so callers can't test for Nothing to detect a miss.
        ''' </summary>
        Public Function getNodeByText(ByVal nodeText As String) As TreeNode
            Dim returnNode As New TreeNode
            Dim foundNodes = FindAll(nodeText,
                                     False,
                                     False,
                                     True,
                                     False,
                                     Nothing,
                                     False,
                                     False,
                                     True,
                                     False,
                                     False,
                                     True,
                                     True)
            If foundNodes.Count > 0 Then
                returnNode = foundNodes.Item(0)
            End If
            Return returnNode
        End Function

        ''' <summary>
        ''' Works like getNodeByText but matches only on Name, and likewise returns an empty
        ''' TreeNode when nothing matches.
        ''' </summary>
        Public Function getNodeByName(ByVal nodeName As String) As TreeNode
            Dim returnNode As New TreeNode
            Dim foundNodes = FindAll(nodeName,
                                     False,
                                     True,
                                     False,
                                     False,
                                     Nothing,
                                     False,
                                     False,
                                     True,
                                     False,
                                     False,
                                     True,
                                     True)
            If foundNodes.Count > 0 Then
                returnNode = foundNodes.Item(0)
            End If
            Return returnNode
        End Function

        ''' <summary>
        ''' Matches the whole tag, with "/hl/" markers removed and case ignored, and returns the
        ''' first match or an empty TreeNode.
        ''' </summary>
        Public Function getNodeByTag(nodetag As String) As TreeNode
            Dim returnNode As New TreeNode
            Dim foundNodes = FindAll(nodetag,
                                     False,
                                     False,
                                     False,
                                     True,
                                     Nothing,
                                     False,
                                     False,
                                     True,
                                     False,
                                     False,
                                     True,
                                     True)
            If foundNodes.Count > 0 Then
                returnNode = foundNodes.Item(0)
            End If
            Return returnNode
        End Function

        ''' <summary>
        ''' Returns every node whose whole tag matches, as the shared TNC list. The next top-level
        ''' FindAll call clears and refills that list.
        ''' </summary>
        Public Function getNodesByTag(nodetag As String) As List(Of TreeNode)
            Dim returnNodes = FindAll(nodetag,
                                     False,
                                     False,
                                     False,
                                     True,
                                     Nothing,
                                     False,
                                     False,
                                     True,
                                     False,
                                     False,
                                     True,
                                     False)
            Return returnNodes

        End Function

        ''' <summary>
        ''' Only starts the timer. Frames advance only for entries already in AnimatedNodes.
        ''' </summary>
        Public Sub AnimateTreeIconStart()
            _animationTimer.Enabled = True
        End Sub

        ''' <summary>
        ''' Stops the timer and puts back each node's original image keys. It then empties
        ''' AnimatedNodes, so entries must be added again before the next start.
        ''' </summary>
        Public Sub AnimateTreeIconStop()
            _animationTimer.Enabled = False
            If Not AnimatedNodes Is Nothing Then
                For Each animNode In AnimatedNodes
                    animNode.TheNode.ImageKey = animNode.OriginalImageKey
                    animNode.TheNode.SelectedImageKey = animNode.OriginalSelectedImageKey
                Next
                AnimatedNodes.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Each tick shows one frame per entry and advances its counter, wrapping to 0 at the end.
        ''' With three keys, the counter runs 0, 1, 2, 0. Keys are assigned only when they differ
        ''' from the current ones.
        ''' </summary>
        Private Sub AnimateTreeIcon()
            If Not _AnimatedNodes Is Nothing Then
                For counterIndex As Integer = 0 To _AnimatedNodes.Count - 1
                    Dim thedata As NodeAnimationStruct = _AnimatedNodes.Item(counterIndex)
                    If thedata.currentItemCounter = 0 Then
                        thedata.currentItemCounter = 0
                    End If
                    If thedata.TheNode.ImageKey <> thedata.AnimatedImageKeys.Item(thedata.currentItemCounter) Then
                        thedata.TheNode.ImageKey = thedata.AnimatedImageKeys.Item(thedata.currentItemCounter)
                    End If
                    If thedata.TheNode.SelectedImageKey <> thedata.AnimatedImageKeys.Item(thedata.currentItemCounter) Then
                        thedata.TheNode.SelectedImageKey = thedata.AnimatedImageKeys.Item(thedata.currentItemCounter)
                    End If
                    thedata.currentItemCounter += 1
                    If thedata.currentItemCounter >= thedata.AnimatedImageKeys.Count Then
                        thedata.currentItemCounter = 0
                    End If
                    ' NodeAnimationStruct is a value type, so thedata is a copy. Without this
                    ' write-back the counter would never advance past the first frame.
                    _AnimatedNodes.Item(counterIndex) = thedata
                Next
            End If
        End Sub


        Private Sub _animationTimer_Tick(sender As Object, e As System.EventArgs) Handles _animationTimer.Tick
            AnimateTreeIcon()
        End Sub

        ''' <summary>
        ''' Stopping the animation on dispose disables the timer and restores each animated node's
        ''' original image keys.
        ''' </summary>
        Private Sub DLTreeViewExtender_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
            AnimateTreeIconStop()
        End Sub
    End Class


End Namespace
