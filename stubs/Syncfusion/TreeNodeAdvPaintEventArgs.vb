' Stand-in for Syncfusion's node paint event arguments, written from their callers: the node and the colour a handler may change.
Imports Syncfusion.Drawing

Namespace Syncfusion.Windows.Forms.Tools

    ''' <summary>For BeforeNodePaint: the colour the node's text will be drawn in.</summary>
    Public Class TreeNodeAdvPaintEventArgs
        Inherits EventArgs

        Private ReadOnly paintedNode As TreeNodeAdv

        Public Sub New(ByVal node As TreeNodeAdv, ByVal textColor As Color)
            paintedNode = node
            ForeColor = textColor
        End Sub

        Public ReadOnly Property Node As TreeNodeAdv
            Get
                Return paintedNode
            End Get
        End Property

        Public Property ForeColor As Color

    End Class

    ''' <summary>For NodeBackgroundPaint: the brush the node's background will be filled with.</summary>
    Public Class TreeNodeAdvPaintBackgroundEventArgs
        Inherits EventArgs

        Private ReadOnly paintedNode As TreeNodeAdv

        Public Sub New(ByVal node As TreeNodeAdv, ByVal brush As BrushInfo)
            paintedNode = node
            BrushInfo = brush
        End Sub

        Public ReadOnly Property Node As TreeNodeAdv
            Get
                Return paintedNode
            End Get
        End Property

        Public Property BrushInfo As BrushInfo

    End Class

End Namespace
