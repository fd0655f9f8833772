' Stand-in for Syncfusion's tree control, written from its callers: a Windows Forms TreeView that draws its node text itself.
Imports System.ComponentModel
Imports Syncfusion.Drawing

Namespace Syncfusion.Windows.Forms.Tools

    Public Class TreeViewAdv
        Inherits TreeView
        Implements ISupportInitialize

        Private ReadOnly nodesAdv As TreeNodeAdvCollection
        Private ReadOnly rootNode As TreeNodeAdv
        Private ReadOnly checkedList As CheckedTreeNodeAdvCollection
        Private ReadOnly helpText As New Label()
        Private ReadOnly toolTip As New Label()
        Private leftImages As ImageList
        Private ownerDrawText As Boolean
        Private ownerDrawBackground As Boolean
        Private dropTarget As TreeNodeAdv

        ''' <summary>Raised before a node's text is drawn, when OwnerDrawNodes is set; may change ForeColor.</summary>
        Public Event BeforeNodePaint As EventHandler(Of TreeNodeAdvPaintEventArgs)

        ''' <summary>Raised before a node's background is drawn, when OwnerDrawNodesBackground is set; may change BrushInfo.</summary>
        Public Event NodeBackgroundPaint As EventHandler(Of TreeNodeAdvPaintBackgroundEventArgs)

        Public Sub New()
            nodesAdv = New TreeNodeAdvCollection(MyBase.Nodes)
            rootNode = New TreeNodeAdv(nodesAdv)
            checkedList = New CheckedTreeNodeAdvCollection(Me)
            DrawMode = TreeViewDrawMode.OwnerDrawText
        End Sub

        Public Shadows ReadOnly Property Nodes As TreeNodeAdvCollection
            Get
                Return nodesAdv
            End Get
        End Property

        ''' <summary>An invisible node whose Nodes are the top-level nodes.</summary>
        Public ReadOnly Property Root As TreeNodeAdv
            Get
                Return rootNode
            End Get
        End Property

        Public Shadows Property SelectedNode As TreeNodeAdv
            Get
                Return TryCast(MyBase.SelectedNode, TreeNodeAdv)
            End Get
            Set(ByVal value As TreeNodeAdv)
                MyBase.SelectedNode = value
            End Set
        End Property

        ''' <summary>The checked nodes, in tree order.</summary>
        Public ReadOnly Property CheckedNodes As CheckedTreeNodeAdvCollection
            Get
                Return checkedList
            End Get
        End Property

        ''' <summary>Images for the nodes' ClosedImgIndex and OpenImgIndex (the TreeView's ImageList).</summary>
        Public Shadows Property StateImageList As ImageList
            Get
                Return ImageList
            End Get
            Set(ByVal value As ImageList)
                ImageList = value
            End Set
        End Property

        ''' <summary>Images for the nodes' LeftImageIndices.</summary>
        Public Property LeftImageList As ImageList
            Get
                Return leftImages
            End Get
            Set(ByVal value As ImageList)
                leftImages = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Kept for the designer; not drawn.</summary>
        Public Property RightImageList As ImageList

        ''' <summary>Kept for the designer; not drawn.</summary>
        Public Property NodeStateImageList As ImageList

        ''' <summary>Kept for the designer; check boxes are not drawn.</summary>
        Public Property ShowCheckBoxes As Boolean

        ''' <summary>Kept for the designer.</summary>
        Public ReadOnly Property BaseStylePairs As New List(Of StyleNamePair)

        ''' <summary>Kept for the designer; never shown.</summary>
        Public ReadOnly Property HelpTextControl As Label
            Get
                Return helpText
            End Get
        End Property

        ''' <summary>Kept for the designer; never shown.</summary>
        Public ReadOnly Property ToolTipControl As Label
            Get
                Return toolTip
            End Get
        End Property

        ''' <summary>Raise BeforeNodePaint for each node drawn.</summary>
        Public Property OwnerDrawNodes As Boolean
            Get
                Return ownerDrawText
            End Get
            Set(ByVal value As Boolean)
                ownerDrawText = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Raise NodeBackgroundPaint for each node drawn.</summary>
        Public Property OwnerDrawNodesBackground As Boolean
            Get
                Return ownerDrawBackground
            End Get
            Set(ByVal value As Boolean)
                ownerDrawBackground = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The node at a point in client coordinates, or Nothing.</summary>
        Public Function GetNodeAtPoint(ByVal pt As Point) As TreeNodeAdv
            Return TryCast(GetNodeAt(pt), TreeNodeAdv)
        End Function

        ''' <summary>The node at a point in client coordinates, or Nothing.</summary>
        Public Function PointToNode(ByVal pt As Point) As TreeNodeAdv
            Return TryCast(GetNodeAt(pt), TreeNodeAdv)
        End Function

        Public Sub EnsureVisible(ByVal node As TreeNodeAdv)
            If node IsNot Nothing Then node.EnsureVisible()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The drop target drawn highlighted; set by TreeViewAdvDragHighlightTracker.</summary>
        Friend Property DragHighlightNode As TreeNodeAdv
            Get
                Return dropTarget
            End Get
            Set(ByVal value As TreeNodeAdv)
                If value Is dropTarget Then Return
                Dim previous As TreeNodeAdv = dropTarget
                dropTarget = value
                InvalidateNode(previous)
                InvalidateNode(value)
            End Set
        End Property

        Friend Sub InvalidateNode(ByVal node As TreeNode)
            If node Is Nothing OrElse node.TreeView IsNot Me Then Return
            Dim bounds As Rectangle = node.Bounds
            If bounds.IsEmpty Then Return
            Invalidate(New Rectangle(0, bounds.Top - 1, ClientSize.Width, bounds.Height + 2))
        End Sub

        ''' <summary>Drags carry the node in an array, and the dragged node becomes the selected one.</summary>
        Protected Overrides Sub OnItemDrag(ByVal e As ItemDragEventArgs)
            Dim node As TreeNodeAdv = TryCast(e.Item, TreeNodeAdv)
            If node Is Nothing Then
                MyBase.OnItemDrag(e)
                Return
            End If
            SelectedNode = node
            MyBase.OnItemDrag(New ItemDragEventArgs(e.Button, New TreeNodeAdv() {node}))
        End Sub

        ''' <summary>
        ''' A right-click shows the tree's own context menu only: without one, the request does not
        ''' go on to the parent, whose menu would open over the menus the tree's owner shows itself.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Const WM_CONTEXTMENU As Integer = &H7B
            If m.Msg = WM_CONTEXTMENU AndAlso ContextMenuStrip Is Nothing AndAlso ContextMenu Is Nothing Then Return
            MyBase.WndProc(m)
        End Sub

        Protected Overrides Sub OnAfterCheck(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterCheck(e)
            InvalidateNode(e.Node)
        End Sub

        ''' <summary>
        ''' Draws the node's background, left images and text, raising NodeBackgroundPaint and
        ''' BeforeNodePaint first when the owner-draw properties ask for them.
        ''' </summary>
        Protected Overrides Sub OnDrawNode(ByVal e As DrawTreeNodeEventArgs)
            Dim node As TreeNodeAdv = TryCast(e.Node, TreeNodeAdv)
            Dim bounds As Rectangle = e.Node.Bounds
            If node Is Nothing OrElse bounds.IsEmpty Then
                e.DrawDefault = True
                MyBase.OnDrawNode(e)
                Return
            End If

            Dim backColor As Color = If(node.IsSelected, SystemColors.Highlight, node.BackColor)
            Dim textColor As Color
            If Not node.Enabled Then
                textColor = SystemColors.GrayText
            ElseIf node.IsSelected Then
                textColor = SystemColors.HighlightText
            ElseIf Not node.ForeColor.IsEmpty Then
                textColor = node.ForeColor
            Else
                textColor = ForeColor
            End If

            If ownerDrawBackground Then
                Dim args As New TreeNodeAdvPaintBackgroundEventArgs(node, New BrushInfo(backColor))
                RaiseEvent NodeBackgroundPaint(Me, args)
                If args.BrushInfo IsNot Nothing Then backColor = args.BrushInfo.BackColor
            End If
            If ownerDrawText Then
                Dim args As New TreeNodeAdvPaintEventArgs(node, textColor)
                RaiseEvent BeforeNodePaint(Me, args)
                textColor = args.ForeColor
            End If
            If node Is dropTarget Then
                backColor = SystemColors.Highlight
                textColor = SystemColors.HighlightText
            End If
            If backColor.IsEmpty Then backColor = Me.BackColor
            If textColor.IsEmpty Then textColor = ForeColor

            ' The left images go before the text, which is pushed right past them.
            Dim images As New List(Of Integer)
            If leftImages IsNot Nothing Then
                For Each index As Integer In node.LeftImageIndices
                    If index >= 0 AndAlso index < leftImages.Images.Count Then images.Add(index)
                Next
            End If
            Dim imageWidth As Integer = If(leftImages Is Nothing, 0, leftImages.ImageSize.Width)
            Dim area As New Rectangle(bounds.X, bounds.Y, bounds.Width + images.Count * imageWidth, bounds.Height)

            Using brush As New SolidBrush(backColor)
                e.Graphics.FillRectangle(brush, area)
            End Using
            Dim x As Integer = bounds.X
            For Each index As Integer In images
                leftImages.Draw(e.Graphics, x, bounds.Y + (bounds.Height - leftImages.ImageSize.Height) \ 2, index)
                x += imageWidth
            Next
            Dim font As Font = If(node.NodeFont, Me.Font)
            Dim textArea As New Rectangle(x, bounds.Y, area.Right - x, bounds.Height)
            TextRenderer.DrawText(e.Graphics, node.Text, font, textArea, textColor,
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix Or TextFormatFlags.NoClipping)
        End Sub

    End Class

    ''' <summary>The checked nodes of a tree, found afresh on each use.</summary>
    Public Class CheckedTreeNodeAdvCollection

        Private ReadOnly tree As TreeViewAdv

        Friend Sub New(ByVal owner As TreeViewAdv)
            tree = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Collect().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As TreeNodeAdv
            Get
                Return Collect()(index)
            End Get
        End Property

        ''' <summary>Unchecks every checked node.</summary>
        Public Sub Clear()
            For Each node As TreeNodeAdv In Collect()
                node.Checked = False
            Next
        End Sub

        Private Function Collect() As List(Of TreeNodeAdv)
            Dim found As New List(Of TreeNodeAdv)
            AddChecked(DirectCast(tree, TreeView).Nodes, found)
            Return found
        End Function

        Private Shared Sub AddChecked(ByVal nodes As TreeNodeCollection, ByVal found As List(Of TreeNodeAdv))
            For Each node As TreeNode In nodes
                If node.Checked AndAlso TypeOf node Is TreeNodeAdv Then found.Add(DirectCast(node, TreeNodeAdv))
                AddChecked(node.Nodes, found)
            Next
        End Sub

    End Class

End Namespace
