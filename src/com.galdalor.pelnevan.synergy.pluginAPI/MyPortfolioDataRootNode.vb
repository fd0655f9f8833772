''' <summary>
''' The root of one plug-in's data in My Portfolio. NodeType names the kind of data (the plug-in's
''' My Portfolio root id); Specifications says which plug-in made it; the data itself is the
''' node's TextData and children.
''' </summary>
Public Class MyPortfolioDataRootNode
    Inherits MyPortfolioNode

    Private ReadOnly mpSpecifications As MyPortfolioDataSpecifications

    Public Sub New(ByVal parent As MyPortfolioNode)
        MyBase.New(parent)
        mpSpecifications = New MyPortfolioDataSpecifications(Me)
        mpSpecifications.updateDataID()
    End Sub

    Public Property NodeType() As String
        Get
            Return getValue("nodeType")
        End Get
        Set(ByVal value As String)
            setValue("nodeType", value)
        End Set
    End Property

    Public ReadOnly Property Specifications() As MyPortfolioDataSpecifications
        Get
            Return mpSpecifications
        End Get
    End Property

    ''' <summary>The same flag as Specifications.AuthoritativeResult.</summary>
    Public Property Authoritative() As Boolean
        Get
            Return mpSpecifications.AuthoritativeResult
        End Get
        Set(ByVal value As Boolean)
            mpSpecifications.AuthoritativeResult = value
        End Set
    End Property

    Public Overrides ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.Calculator
        End Get
    End Property

    Public Overrides Function isValidParent(ByVal candidate As MyPortfolioNode) As Boolean
        Return TypeOf candidate Is MyPortfolioFolder OrElse TypeOf candidate Is MyPortfolioSolution
    End Function

End Class

''' <summary>
''' Where a plug-in's data comes from and what it allows; kept with its data root node.
''' </summary>
Public Class MyPortfolioDataSpecifications

    Private ReadOnly mpOwner As MyPortfolioDataRootNode

    Friend Sub New(ByVal owner As MyPortfolioDataRootNode)
        mpOwner = owner
    End Sub

    ''' <summary>Identifies one result of a plug-in.</summary>
    Public Property DataID() As String
        Get
            Return mpOwner.getValue("dataID")
        End Get
        Set(ByVal value As String)
            mpOwner.setValue("dataID", value)
        End Set
    End Property

    Public Sub updateDataID()
        DataID = Guid.NewGuid().ToString()
    End Sub

    Public Property PluginID() As String
        Get
            Return mpOwner.getValue("pluginID")
        End Get
        Set(ByVal value As String)
            mpOwner.setValue("pluginID", value)
        End Set
    End Property

    Public Property PluginVersion() As String
        Get
            Return mpOwner.getValue("pluginVersion")
        End Get
        Set(ByVal value As String)
            mpOwner.setValue("pluginVersion", value)
        End Set
    End Property

    ''' <summary>The result to use when a solution holds several from the same plug-in.</summary>
    Public Property AuthoritativeResult() As Boolean
        Get
            Return mpOwner.getBoolean("authoritativeResult")
        End Get
        Set(ByVal value As Boolean)
            mpOwner.setBoolean("authoritativeResult", value)
        End Set
    End Property

    Public Property DenySolutionAsSold() As Boolean
        Get
            Return mpOwner.getBoolean("denySolutionAsSold")
        End Get
        Set(ByVal value As Boolean)
            mpOwner.setBoolean("denySolutionAsSold", value)
        End Set
    End Property

    Public Property DenySolutionAsBuilt() As Boolean
        Get
            Return mpOwner.getBoolean("denySolutionAsBuilt")
        End Get
        Set(ByVal value As Boolean)
            mpOwner.setBoolean("denySolutionAsBuilt", value)
        End Set
    End Property

End Class
