' Stand-in for Syncfusion's node positions, written from their callers: where TreeNodeAdv.Move puts a node.
Namespace Syncfusion.Windows.Forms.Tools

    Public Enum NodePositions
        Before
        After
    End Enum

End Namespace
