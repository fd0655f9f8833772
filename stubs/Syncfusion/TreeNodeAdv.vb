' Stand-in for Syncfusion's tree node: a Windows Forms TreeNode with the members the code uses.
Namespace Syncfusion.Windows.Forms.Tools

    Public Class TreeNodeAdv
        Inherits TreeNode

        Private ReadOnly nodesAdv As TreeNodeAdvCollection

        Public Sub New()
            nodesAdv = New TreeNodeAdvCollection(MyBase.Nodes)
        End Sub

        Public Sub New(ByVal strText As String)
            Me.New()
            Text = strText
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

        ' Images shown left of the node's own image, by index in the tree's image list.
        Public Property LeftImageIndices As Integer() = New Integer() {}

        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(ByVal value As Color)
                ForeColor = value
            End Set
        End Property

        Public Property ClosedImgIndex As Integer
            Get
                Return ImageIndex
            End Get
            Set(ByVal value As Integer)
                ImageIndex = value
            End Set
        End Property

        Public Property OpenImgIndex As Integer
            Get
                Return SelectedImageIndex
            End Get
            Set(ByVal value As Integer)
                SelectedImageIndex = value
            End Set
        End Property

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

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return nodes.GetEnumerator()
        End Function

    End Class

End Namespace
