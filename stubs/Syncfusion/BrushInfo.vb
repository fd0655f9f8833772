' Stand-in for Syncfusion's brush description, written from its callers: a solid colour.
Namespace Syncfusion.Drawing

    Public Class BrushInfo

        Private ReadOnly fillColor As Color

        Public Sub New(ByVal color As Color)
            fillColor = color
        End Sub

        Public ReadOnly Property BackColor As Color
            Get
                Return fillColor
            End Get
        End Property

    End Class

End Namespace
