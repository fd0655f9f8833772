' Stand-in for Syncfusion's drag highlight tracker, written from its callers: it shows the drop target under the pointer highlighted.
Namespace Syncfusion.Windows.Forms.Tools

    Public Class TreeViewAdvDragHighlightTracker

        Private ReadOnly tree As TreeViewAdv

        Public Sub New(ByVal treeView As TreeViewAdv)
            tree = treeView
        End Sub

        ''' <summary>Highlights node as the drop target; pt (client coordinates) is not needed, the whole node is marked.</summary>
        Public Sub SetHighlightNode(ByVal node As TreeNodeAdv, ByVal pt As Point)
            If tree IsNot Nothing Then tree.DragHighlightNode = node
        End Sub

        Public Sub ClearHighlightNode()
            If tree IsNot Nothing Then tree.DragHighlightNode = Nothing
        End Sub

    End Class

End Namespace
