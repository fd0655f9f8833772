' Stand-in for Syncfusion's node style and named style pair, written from their callers: values the designers set, kept.
Namespace Syncfusion.Windows.Forms.Tools

    Public Class TreeNodeAdvStyleInfo

        Public Property EnsureDefaultOptionedChild As Boolean

        Public Property ShowCheckBox As Boolean

    End Class

    Public Class StyleNamePair

        Private ReadOnly styleName As String
        Private ReadOnly styleInfo As TreeNodeAdvStyleInfo

        Public Sub New(ByVal name As String, ByVal style As TreeNodeAdvStyleInfo)
            styleName = name
            styleInfo = style
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return styleName
            End Get
        End Property

        Public ReadOnly Property Style As TreeNodeAdvStyleInfo
            Get
                Return styleInfo
            End Get
        End Property

    End Class

End Namespace
