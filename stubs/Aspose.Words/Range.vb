' Stand-in for Aspose.Words' Range (its bookmarks and field update), bookmarks and custom document properties, written
' from their callers.
Namespace Aspose.Words

    Public Class Range
        Private ReadOnly doc As Document

        Friend Sub New(ByVal owner As Document)
            doc = owner
        End Sub

        ''' <summary>
        ''' The document's bookmarks in document order, live as in Aspose.Words: each step of a loop takes the
        ''' next by position among the bookmarks there are then, so removing one while looping skips the one after.
        ''' </summary>
        Public ReadOnly Iterator Property Bookmarks As IEnumerable(Of Bookmark)
            Get
                Dim i As Integer = 0
                Do
                    Dim found As New List(Of Bookmark)
                    Dim inlines As List(Of Node) = doc.Paragraphs().SelectMany(Function(p) p.Children).ToList()
                    For Each bs As BookmarkStart In inlines.OfType(Of BookmarkStart)()
                        Dim be As BookmarkEnd = inlines.OfType(Of BookmarkEnd)().FirstOrDefault(Function(e) e.Name = bs.Name)
                        If be IsNot Nothing Then found.Add(New Bookmark(doc, bs, be))
                    Next
                    If i >= found.Count Then Return
                    Yield found(i)
                    i += 1
                Loop
            End Get
        End Property

        ''' <summary>Gives each DOCPROPERTY field the value of its custom property.</summary>
        Public Sub UpdateFields()
            For Each fld As Field In doc.Paragraphs().SelectMany(Function(p) p.Children).OfType(Of Field)()
                If fld.Kind = "DOCPROPERTY" AndAlso doc.CustomDocumentProperties.Contains(fld.Name) Then
                    fld.Result = Convert.ToString(doc.CustomDocumentProperties.Item(fld.Name).Value)
                End If
            Next
        End Sub
    End Class

    Public Class Bookmark
        Friend ReadOnly Doc As Document
        Friend ReadOnly StartNode As BookmarkStart
        Friend ReadOnly EndNode As BookmarkEnd

        Friend Sub New(ByVal owner As Document, ByVal bs As BookmarkStart, ByVal be As BookmarkEnd)
            Doc = owner
            StartNode = bs
            EndNode = be
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return StartNode.Name
            End Get
        End Property
    End Class

    Public Class Bookmarks
        ''' <summary>
        ''' Removes the bookmark and everything between its start and end; paragraphs left empty by
        ''' that are removed too.
        ''' </summary>
        Public Shared Sub RemoveBookmarkWithContent(ByVal bookmark As Bookmark)
            If bookmark.StartNode.ParentNode Is Nothing OrElse bookmark.EndNode.ParentNode Is Nothing Then Return
            Dim inlines As New List(Of Node)
            For Each para As Paragraph In bookmark.Doc.Paragraphs()
                inlines.AddRange(para.Children)
            Next
            Dim nStart As Integer = inlines.IndexOf(bookmark.StartNode)
            Dim nEnd As Integer = inlines.IndexOf(bookmark.EndNode)
            If nEnd < nStart Then Return
            Dim touched As New List(Of Paragraph)
            For i As Integer = nStart To nEnd
                Dim para As Paragraph = CType(inlines(i).ParentNode, Paragraph)
                If Not touched.Contains(para) Then touched.Add(para)
                inlines(i).Remove()
            Next
            ' Paragraphs wholly between the start's and the end's hold no inline nodes there; take them too.
            Dim paras As List(Of Paragraph) = bookmark.Doc.Paragraphs()
            Dim nFirst As Integer = paras.IndexOf(touched.First()), nLast As Integer = paras.IndexOf(touched.Last())
            For i As Integer = nFirst To nLast
                If paras(i).Children.Count = 0 OrElse (i > nFirst AndAlso i < nLast) Then paras(i).Remove()
            Next
        End Sub
    End Class

    Public Class DocumentProperty
        Public ReadOnly Name As String
        Public Property Value As Object

        Friend Sub New(ByVal strName As String, ByVal value As Object)
            Name = strName
            Me.Value = value
        End Sub
    End Class

    Public Class CustomDocumentProperties
        Friend ReadOnly Items As New List(Of DocumentProperty)

        Public Function Contains(ByVal name As String) As Boolean
            Return Item(name) IsNot Nothing
        End Function

        ''' <summary>The property of that name (names ignore case), or Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As DocumentProperty
            Get
                Return Items.FirstOrDefault(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Function Add(ByVal name As String, ByVal value As String) As DocumentProperty
            Dim prop As New DocumentProperty(name, value)
            Items.Add(prop)
            Return prop
        End Function
    End Class

End Namespace
