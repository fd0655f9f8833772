' Stand-in for Syncfusion's tree node and its node collection, written from their callers: a Windows Forms TreeNode with the members the code uses.
Namespace Syncfusion.Windows.Forms.Tools

    Public Class TreeNodeAdv
        Inherits TreeNode

        Private ReadOnly nodesAdv As TreeNodeAdvCollection
        Private leftImages As Integer() = New Integer() {}
        Private enabledValue As Boolean = True

        Public Sub New()
            nodesAdv = New TreeNodeAdvCollection(MyBase.Nodes)
        End Sub

        Public Sub New(ByVal strText As String)
            Me.New()
            Text = strText
        End Sub

        ''' <summary>The tree's invisible root: its Nodes are the tree's top-level nodes.</summary>
        Friend Sub New(ByVal topLevel As TreeNodeAdvCollection)
            nodesAdv = topLevel
        End Sub

        Public Shadows ReadOnly Property Nodes As TreeNodeAdvCollection
            Get
                Return nodesAdv
            End Get
        End Property

        Public Shadows ReadOnly Property Parent As TreeNodeAdv
            Get
                Return TryCast(MyBase.Parent, TreeNodeAdv)
            End Get
        End Property

        Public Shadows ReadOnly Property HasChildren As Boolean
            Get
                Return nodesAdv.Count > 0
            End Get
        End Property

        Public Shadows ReadOnly Property PrevNode As TreeNodeAdv
            Get
                Return TryCast(MyBase.PrevNode, TreeNodeAdv)
            End Get
        End Property

        Public Shadows ReadOnly Property NextNode As TreeNodeAdv
            Get
                Return TryCast(MyBase.NextNode, TreeNodeAdv)
            End Get
        End Property

        ''' <summary>Images drawn left of the node's text, by index in the tree's LeftImageList.</summary>
        Public Property LeftImageIndices As Integer()
            Get
                Return leftImages
            End Get
            Set(ByVal value As Integer())
                leftImages = If(value, New Integer() {})
                Redraw()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(ByVal value As Color)
                ForeColor = value
            End Set
        End Property

        ''' <summary>The node's image, from the tree's StateImageList.</summary>
        Public Property ClosedImgIndex As Integer
            Get
                Return ImageIndex
            End Get
            Set(ByVal value As Integer)
                ImageIndex = value
            End Set
        End Property

        ''' <summary>The node's image while selected, from the tree's StateImageList.</summary>
        Public Property OpenImgIndex As Integer
            Get
                Return SelectedImageIndex
            End Get
            Set(ByVal value As Integer)
                SelectedImageIndex = value
            End Set
        End Property

        ''' <summary>Kept for the callers; -1 until set.</summary>
        Public Property ExpandImageIndex As Integer = -1

        ''' <summary>Kept for the callers; check boxes are not drawn.</summary>
        Public Property ShowCheckBox As Boolean = True

        ''' <summary>A disabled node is drawn greyed; the callers decide what it may do.</summary>
        Public Property Enabled As Boolean
            Get
                Return enabledValue
            End Get
            Set(ByVal value As Boolean)
                enabledValue = value
                Redraw()
            End Set
        End Property

        ''' <summary>Scrolls and expands so the node can be seen.</summary>
        Public Sub BringIntoView()
            EnsureVisible()
        End Sub

        ''' <summary>True when node is this node or one of its ancestors, so nothing is dropped into itself.</summary>
        Public Function IsParent(ByVal node As TreeNodeAdv) As Boolean
            Dim current As TreeNode = Me
            While current IsNot Nothing
                If current Is node Then Return True
                current = current.Parent
            End While
            Return False
        End Function

        ''' <summary>Moves this node to just before or after target, among target's siblings.</summary>
        Public Sub Move(ByVal target As TreeNodeAdv, ByVal position As NodePositions)
            If target Is Nothing OrElse target Is Me Then Return
            Dim targetParent As TreeNode = DirectCast(target, TreeNode).Parent
            Dim siblings As TreeNodeCollection
            If targetParent IsNot Nothing Then
                siblings = targetParent.Nodes
            ElseIf target.TreeView IsNot Nothing Then
                siblings = target.TreeView.Nodes
            Else
                Return
            End If
            Remove()
            Dim index As Integer = target.Index
            If position = NodePositions.After Then index += 1
            siblings.Insert(index, Me)
        End Sub

        Private Sub Redraw()
            Dim tree As TreeViewAdv = TryCast(TreeView, TreeViewAdv)
            If tree IsNot Nothing Then tree.InvalidateNode(Me)
        End Sub

    End Class

    Public Class TreeNodeAdvCollection
        Implements IEnumerable

        Private ReadOnly nodes As TreeNodeCollection

        Friend Sub New(ByVal inner As TreeNodeCollection)
            nodes = inner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return nodes.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As TreeNodeAdv
            Get
                Return CType(nodes(index), TreeNodeAdv)
            End Get
        End Property

        Public Function Add(ByVal node As TreeNodeAdv) As Integer
            Return nodes.Add(node)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal node As TreeNodeAdv)
            nodes.Insert(index, node)
        End Sub

        Public Sub Remove(ByVal node As TreeNodeAdv)
            nodes.Remove(node)
        End Sub

        Public Sub Clear()
            nodes.Clear()
        End Sub

        ''' <summary>Orders these nodes (not their children) by text.</summary>
        Public Sub Sort(ByVal order As SortOrder)
            If order = SortOrder.None OrElse nodes.Count < 2 Then Return
            Dim sorted(nodes.Count - 1) As TreeNode
            nodes.CopyTo(sorted, 0)
            Array.Sort(sorted, Function(ByVal a As TreeNode, ByVal b As TreeNode) String.Compare(a.Text, b.Text, StringComparison.CurrentCulture))
            If order = SortOrder.Descending Then Array.Reverse(sorted)
            nodes.Clear()
            nodes.AddRange(sorted)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return nodes.GetEnumerator()
        End Function

    End Class

End Namespace
