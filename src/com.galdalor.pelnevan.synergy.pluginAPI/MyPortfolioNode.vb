Imports System.Globalization
Imports System.Text

''' <summary>
''' A node of My Portfolio. Each node keeps its values by name; toXML writes them as the
''' attributes of an element named after the node's class, with the children inside, and
''' MyPortfolioNodeFactory reads that back. Setting Parent adds the node to the parent's Children.
''' </summary>
Public MustInherit Class MyPortfolioNode

    Private ReadOnly dictValues As New SortedDictionary(Of String, String)(StringComparer.Ordinal)
    Private ReadOnly lstChildren As New List(Of MyPortfolioNode)
    Private mpParent As MyPortfolioNode = Nothing

    Protected Sub New(ByVal parent As MyPortfolioNode)
        Me.Parent = parent
    End Sub

    Public Property Label() As String
        Get
            Return If(getValue("label"), String.Empty)
        End Get
        Set(ByVal value As String)
            setValue("label", value)
        End Set
    End Property

    Public Property TextData() As String
        Get
            Return If(getValue("textData"), String.Empty)
        End Get
        Set(ByVal value As String)
            setValue("textData", value)
        End Set
    End Property

    ''' <summary>A hidden node shows in the tree only when all nodes are displayed.</summary>
    Public Property Hidden() As Boolean
        Get
            Return getBoolean("hidden")
        End Get
        Set(ByVal value As Boolean)
            setBoolean("hidden", value)
        End Set
    End Property

    Public Property Parent() As MyPortfolioNode
        Get
            Return mpParent
        End Get
        Set(ByVal value As MyPortfolioNode)
            mpParent = value
            If value IsNot Nothing Then value.lstChildren.Add(Me)
        End Set
    End Property

    Public ReadOnly Property Children() As List(Of MyPortfolioNode)
        Get
            Return lstChildren
        End Get
    End Property

    Public ReadOnly Property HasChildren() As Boolean
        Get
            Return lstChildren.Count > 0
        End Get
    End Property

    ''' <summary>The node's image in SynergyImages.myPortfolioImages.</summary>
    Public Overridable ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.Cog
        End Get
    End Property

    ''' <summary>
    ''' Whether this node may be placed under candidate: by default under the root, a folder or a
    ''' solution.
    ''' </summary>
    Public Overridable Function isValidParent(ByVal candidate As MyPortfolioNode) As Boolean
        Return TypeOf candidate Is MyPortfolioRoot OrElse TypeOf candidate Is MyPortfolioFolder OrElse TypeOf candidate Is MyPortfolioSolution
    End Function

#Region "Values"

    Protected Friend Function getValue(ByVal strName As String) As String
        Dim strValue As String = Nothing
        dictValues.TryGetValue(strName, strValue)
        Return strValue
    End Function

    Protected Friend Sub setValue(ByVal strName As String, ByVal strValue As String)
        If strValue Is Nothing Then
            dictValues.Remove(strName)
        Else
            dictValues(strName) = strValue
        End If
    End Sub

    Protected Friend Function getBoolean(ByVal strName As String) As Boolean
        Return getValue(strName) = Boolean.TrueString
    End Function

    Protected Friend Sub setBoolean(ByVal strName As String, ByVal bValue As Boolean)
        setValue(strName, bValue.ToString())
    End Sub

    Protected Friend Function getDate(ByVal strName As String) As DateTime
        Dim strValue As String = getValue(strName)
        If strValue Is Nothing Then Return DateTime.MinValue
        Return DateTime.Parse(strValue, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
    End Function

    Protected Friend Sub setDate(ByVal strName As String, ByVal dtValue As DateTime)
        setValue(strName, dtValue.ToString("o", CultureInfo.InvariantCulture))
    End Sub

#End Region

#Region "XML"

    ''' <summary>
    ''' The node and its subtree as XML, each line starting with strIndent.
    ''' </summary>
    Public Function toXML(ByVal strIndent As String) As String
        Dim sb As New StringBuilder
        sb.Append(strIndent).Append("<").Append(Me.GetType().Name)
        For Each entry As KeyValuePair(Of String, String) In dictValues
            sb.Append(" ").Append(entry.Key).Append("=""").Append(escapeAttribute(entry.Value)).Append("""")
        Next
        If lstChildren.Count = 0 Then
            sb.Append(" />")
        Else
            sb.Append(">").Append(vbCrLf)
            For Each mpChild As MyPortfolioNode In lstChildren
                sb.Append(mpChild.toXML(strIndent & "  ")).Append(vbCrLf)
            Next
            sb.Append(strIndent).Append("</").Append(Me.GetType().Name).Append(">")
        End If
        Return sb.ToString()
    End Function

    ' Line breaks are written as character references, so they survive in an attribute.
    Private Shared Function escapeAttribute(ByVal strValue As String) As String
        Return Security.SecurityElement.Escape(strValue).Replace(vbCr, "&#13;").Replace(vbLf, "&#10;").Replace(vbTab, "&#9;")
    End Function

    Friend Sub readXmlAttributes(ByVal xe As XmlElement)
        For Each xa As XmlAttribute In xe.Attributes
            dictValues(xa.Name) = xa.Value
        Next
    End Sub

#End Region

End Class
