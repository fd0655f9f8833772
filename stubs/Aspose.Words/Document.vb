' Stand-in for Aspose.Words' document model (Document, Section, Body, Paragraph and their nodes), written from its
' callers. Aspose.Words is paid and no served package does mail merge with regions on Word documents, so the documents
' are in a plain text format of the stand-in's own (UTF-8), one line a paragraph:
'   #section                 starts a section (the text before the first one, if any, is a section too)
'   #property Name=Value     a custom document property
'   «MERGEFIELD Name»        a merge field; «MERGEFIELD TableStart:X» and «MERGEFIELD TableEnd:X» mark a merge region
'                            over table X (from the paragraph holding the start to the one holding the end)
'   «DOCPROPERTY Name»       a field showing the custom property Name once the fields are updated
'   «BOOKMARK Name» «/BOOKMARK Name»   a bookmark's start and end (they may be in different paragraphs)
'   «BR»                     a line break inside the paragraph
' Save writes the same format; a field with a result is written as its result.
Imports System.IO
Imports System.Text

Namespace Aspose.Words

    Public Enum ImportFormatMode
        UseDestinationStyles
        KeepSourceFormatting
    End Enum

    ''' <summary>A node of the document tree.</summary>
    Public MustInherit Class Node
        Friend ParentNode As CompositeNode

        Public MustOverride Function Clone(ByVal isCloneChildren As Boolean) As Node

        ''' <summary>Takes the node out of its parent.</summary>
        Public Sub Remove()
            If ParentNode IsNot Nothing Then ParentNode.Children.Remove(Me)
            ParentNode = Nothing
        End Sub
    End Class

    ''' <summary>A node holding other nodes.</summary>
    Public MustInherit Class CompositeNode
        Inherits Node
        Friend ReadOnly Children As New List(Of Node)

        ''' <summary>The child nodes themselves, live as in Aspose.Words: moving or removing them while looping them breaks the loop.</summary>
        Public ReadOnly Property ChildNodes As List(Of Node)
            Get
                Return Children
            End Get
        End Property

        ''' <summary>Moves node (out of any other parent) to the end of this node's children.</summary>
        Public Function AppendChild(ByVal node As Node) As Node
            node.Remove()
            node.ParentNode = Me
            Children.Add(node)
            Return node
        End Function

        Friend Sub InsertAt(ByVal index As Integer, ByVal node As Node)
            node.Remove()
            node.ParentNode = Me
            Children.Insert(index, node)
        End Sub

        Protected Function CloneInto(Of T As CompositeNode)(ByVal copy As T, ByVal isCloneChildren As Boolean) As T
            If isCloneChildren Then
                For Each child As Node In Children
                    copy.AppendChild(child.Clone(True))
                Next
            End If
            Return copy
        End Function
    End Class

    Public Class Run
        Inherits Node
        Public Text As String

        Public Sub New(ByVal strText As String)
            Text = strText
        End Sub

        Public Overrides Function Clone(ByVal isCloneChildren As Boolean) As Node
            Return New Run(Text)
        End Function
    End Class

    ''' <summary>A MERGEFIELD or DOCPROPERTY field; Result is Nothing until it is updated.</summary>
    Public Class Field
        Inherits Node
        Public ReadOnly Kind As String
        Public ReadOnly Name As String
        Public Result As String

        Public Sub New(ByVal strKind As String, ByVal strName As String)
            Kind = strKind
            Name = strName
        End Sub

        Public Overrides Function Clone(ByVal isCloneChildren As Boolean) As Node
            Return New Field(Kind, Name) With {.Result = Result}
        End Function
    End Class

    Public Class BookmarkStart
        Inherits Node
        Public ReadOnly Name As String

        Public Sub New(ByVal strName As String)
            Name = strName
        End Sub

        Public Overrides Function Clone(ByVal isCloneChildren As Boolean) As Node
            Return New BookmarkStart(Name)
        End Function
    End Class

    Public Class BookmarkEnd
        Inherits Node
        Public ReadOnly Name As String

        Public Sub New(ByVal strName As String)
            Name = strName
        End Sub

        Public Overrides Function Clone(ByVal isCloneChildren As Boolean) As Node
            Return New BookmarkEnd(Name)
        End Function
    End Class

    Public Class Paragraph
        Inherits CompositeNode

        Public Overrides Function Clone(ByVal isCloneChildren As Boolean) As Node
            Return CloneInto(New Paragraph, isCloneChildren)
        End Function
    End Class

    Public Class Body
        Inherits CompositeNode

        Public ReadOnly Property FirstParagraph As Paragraph
            Get
                Return CType(Children.FirstOrDefault(), Paragraph)
            End Get
        End Property

        Public ReadOnly Property LastParagraph As Paragraph
            Get
                Return CType(Children.LastOrDefault(), Paragraph)
            End Get
        End Property

        Public Overrides Function Clone(ByVal isCloneChildren As Boolean) As Node
            Return CloneInto(New Body, isCloneChildren)
        End Function
    End Class

    Public Class Section
        Inherits CompositeNode

        Public Sub New()
            AppendChild(New Body)
        End Sub

        Private Sub New(ByVal empty As Boolean)
        End Sub

        Public ReadOnly Property Body As Body
            Get
                Return CType(Children(0), Body)
            End Get
        End Property

        ''' <summary>Appends copies of the other section's paragraphs to this section's body.</summary>
        Public Sub AppendContent(ByVal sourceSection As Section)
            For Each para As Node In sourceSection.Body.Children
                Body.AppendChild(para.Clone(True))
            Next
        End Sub

        Public Overrides Function Clone(ByVal isCloneChildren As Boolean) As Node
            If Not isCloneChildren Then Return New Section()
            Return CloneInto(New Section(True), True)
        End Function
    End Class

    Public Class Document
        Inherits CompositeNode

        Public ReadOnly Property OriginalFileName As String
        Public ReadOnly Property CustomDocumentProperties As New CustomDocumentProperties
        Public ReadOnly Property MailMerge As MailMerge

        ''' <summary>Loads a document in the stand-in's format.</summary>
        Public Sub New(ByVal fileName As String)
            OriginalFileName = fileName
            MailMerge = New MailMerge(Me)
            Dim section As Section = Nothing
            For Each strLine As String In File.ReadAllLines(fileName, Encoding.UTF8)
                If strLine = "#section" Then
                    section = CType(AppendChild(New Section), Section)
                ElseIf strLine.StartsWith("#property ") Then
                    Dim strProp As String = strLine.Substring(10)
                    Dim n As Integer = strProp.IndexOf("="c)
                    CustomDocumentProperties.Add(strProp.Substring(0, n), strProp.Substring(n + 1))
                Else
                    If section Is Nothing Then section = CType(AppendChild(New Section), Section)
                    section.Body.AppendChild(ParseParagraph(strLine))
                End If
            Next
        End Sub

        Private Shared Function ParseParagraph(ByVal strLine As String) As Paragraph
            Dim para As New Paragraph
            Dim nPos As Integer = 0
            Do While nPos < strLine.Length
                Dim nOpen As Integer = strLine.IndexOf("«"c, nPos)
                Dim nClose As Integer = If(nOpen < 0, -1, strLine.IndexOf("»"c, nOpen))
                If nClose < 0 Then
                    para.AppendChild(New Run(strLine.Substring(nPos)))
                    Exit Do
                End If
                If nOpen > nPos Then para.AppendChild(New Run(strLine.Substring(nPos, nOpen - nPos)))
                Dim strToken As String = strLine.Substring(nOpen + 1, nClose - nOpen - 1).Trim()
                Dim n As Integer = strToken.IndexOf(" "c)
                Dim strKind As String = If(n < 0, strToken, strToken.Substring(0, n))
                Dim strName As String = If(n < 0, "", strToken.Substring(n + 1).Trim())
                Select Case strKind
                    Case "BR" : para.AppendChild(New Run(vbLf))
                    Case "BOOKMARK" : para.AppendChild(New BookmarkStart(strName))
                    Case "/BOOKMARK" : para.AppendChild(New BookmarkEnd(strName))
                    Case "MERGEFIELD", "DOCPROPERTY" : para.AppendChild(New Field(strKind, strName))
                    Case Else : para.AppendChild(New Run(strLine.Substring(nOpen, nClose - nOpen + 1)))
                End Select
                nPos = nClose + 1
            Loop
            Return para
        End Function

        Public ReadOnly Property Sections As List(Of Section)
            Get
                Return Children.Cast(Of Section)().ToList()
            End Get
        End Property

        Public ReadOnly Property FirstSection As Section
            Get
                Return CType(Children.FirstOrDefault(), Section)
            End Get
        End Property

        Public ReadOnly Property LastSection As Section
            Get
                Return CType(Children.LastOrDefault(), Section)
            End Get
        End Property

        Public ReadOnly Property Range As Range
            Get
                Return New Range(Me)
            End Get
        End Property

        ''' <summary>A copy of a node (from any document) to be added to this one.</summary>
        Public Function ImportNode(ByVal srcNode As Node, ByVal isImportChildren As Boolean, Optional ByVal importFormatMode As ImportFormatMode = ImportFormatMode.UseDestinationStyles) As Node
            Return srcNode.Clone(isImportChildren)
        End Function

        Public Overrides Function Clone(ByVal isCloneChildren As Boolean) As Node
            Throw New NotSupportedException("A document is not cloned.")
        End Function

        ''' <summary>Every paragraph of the document, in order.</summary>
        Friend Function Paragraphs() As List(Of Paragraph)
            Return Sections.SelectMany(Function(s) s.Body.Children.Cast(Of Paragraph)()).ToList()
        End Function

        ''' <summary>Writes the document in the stand-in's format.</summary>
        Public Sub Save(ByVal fileName As String)
            Dim sb As New StringBuilder
            For Each prop As DocumentProperty In CustomDocumentProperties.Items
                sb.Append("#property ").Append(prop.Name).Append("="c).Append(Convert.ToString(prop.Value).Replace(vbLf, " ")).Append(vbLf)
            Next
            For Each section As Section In Sections
                sb.Append("#section").Append(vbLf)
                For Each para As Paragraph In section.Body.Children
                    For Each inline As Node In para.Children
                        If TypeOf inline Is Run Then
                            sb.Append(CType(inline, Run).Text.Replace(vbLf, "«BR»"))
                        ElseIf TypeOf inline Is Field Then
                            Dim fld As Field = CType(inline, Field)
                            sb.Append(If(fld.Result IsNot Nothing, fld.Result.Replace(vbLf, "«BR»"), "«" & fld.Kind & " " & fld.Name & "»"))
                        ElseIf TypeOf inline Is BookmarkStart Then
                            sb.Append("«BOOKMARK ").Append(CType(inline, BookmarkStart).Name).Append("»")
                        ElseIf TypeOf inline Is BookmarkEnd Then
                            sb.Append("«/BOOKMARK ").Append(CType(inline, BookmarkEnd).Name).Append("»")
                        End If
                    Next
                    sb.Append(vbLf)
                Next
            Next
            File.WriteAllText(fileName, sb.ToString(), New UTF8Encoding(False))
        End Sub
    End Class

    ''' <summary>The stand-in needs no licence; setting one does nothing.</summary>
    Public Class License
        Public Sub SetLicense(ByVal licenseName As String)
        End Sub
    End Class

End Namespace
