' The node types of My Portfolio below the base MyPortfolioNode.

''' <summary>The top of a portfolio.</summary>
Public Class MyPortfolioRoot
    Inherits MyPortfolioNode

    Public Sub New()
        MyBase.New(Nothing)
    End Sub

    Public Overrides ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.Tree
        End Get
    End Property

    Public Overrides Function isValidParent(ByVal candidate As MyPortfolioNode) As Boolean
        Return False
    End Function

End Class

''' <summary>A project folder; a system folder (such as Modeling) cannot be renamed or deleted.</summary>
Public Class MyPortfolioFolder
    Inherits MyPortfolioNode

    Public Sub New(ByVal parent As MyPortfolioNode, ByVal bSystemFolder As Boolean)
        MyBase.New(parent)
        setBoolean("systemFolder", bSystemFolder)
    End Sub

    Public ReadOnly Property SystemFolder() As Boolean
        Get
            Return getBoolean("systemFolder")
        End Get
    End Property

    Public Overrides ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.FolderClosed
        End Get
    End Property

End Class

''' <summary>A customer solution: hardware, software, services, notes, appointments and plug-in data.</summary>
Public Class MyPortfolioSolution
    Inherits MyPortfolioNode

    Public Sub New(ByVal parent As MyPortfolioNode)
        MyBase.New(parent)
        SolutionState = "Working"
    End Sub

    Public Property SolutionID() As String
        Get
            Return getValue("solutionID")
        End Get
        Set(ByVal value As String)
            setValue("solutionID", value)
        End Set
    End Property

    Public Property CopiedFromSolutionID() As String
        Get
            Return getValue("copiedFromSolutionID")
        End Get
        Set(ByVal value As String)
            setValue("copiedFromSolutionID", value)
        End Set
    End Property

    Public Property CustomerName() As String
        Get
            Return getValue("customerName")
        End Get
        Set(ByVal value As String)
            setValue("customerName", value)
        End Set
    End Property

    Public Property OpportunityID() As String
        Get
            Return getValue("opportunityID")
        End Get
        Set(ByVal value As String)
            setValue("opportunityID", value)
        End Set
    End Property

    ''' <summary>"Working", "As Sold" or "As Built".</summary>
    Public Property SolutionState() As String
        Get
            Return getValue("solutionState")
        End Get
        Set(ByVal value As String)
            setValue("solutionState", value)
        End Set
    End Property

    ''' <summary>True when some plug-in data in the solution does not allow it to be sold.</summary>
    Public ReadOnly Property DenyAsSold() As Boolean
        Get
            For Each mpData As MyPortfolioDataRootNode In dataRootNodes()
                If mpData.Specifications.DenySolutionAsSold Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>True when some plug-in data in the solution does not allow it to be built.</summary>
    Public ReadOnly Property DenyAsBuilt() As Boolean
        Get
            For Each mpData As MyPortfolioDataRootNode In dataRootNodes()
                If mpData.Specifications.DenySolutionAsBuilt Then Return True
            Next
            Return False
        End Get
    End Property

    Private Function dataRootNodes() As ArrayList
        Dim alNodes As New ArrayList
        MyPortfolioUtil.findDataRootNodes(Me, alNodes, False)
        Return alNodes
    End Function

    Public Property PublishedBy() As String
        Get
            Return getValue("publishedBy")
        End Get
        Set(ByVal value As String)
            setValue("publishedBy", value)
        End Set
    End Property

    Public Property PublishedByFullName() As String
        Get
            Return getValue("publishedByFullName")
        End Get
        Set(ByVal value As String)
            setValue("publishedByFullName", value)
        End Set
    End Property

    Public Property PublisherEmail() As String
        Get
            Return getValue("publisherEmail")
        End Get
        Set(ByVal value As String)
            setValue("publisherEmail", value)
        End Set
    End Property

    ''' <summary>DateTime.MinValue while the solution has not been published.</summary>
    Public Property PublishedDate() As DateTime
        Get
            Return getDate("publishedDate")
        End Get
        Set(ByVal value As DateTime)
            If value = DateTime.MinValue Then setValue("publishedDate", Nothing) Else setDate("publishedDate", value)
        End Set
    End Property

    Public ReadOnly Property Published() As Boolean
        Get
            Return PublishedDate <> DateTime.MinValue
        End Get
    End Property

    ''' <summary>Gives the solution a new, unique id.</summary>
    Public Sub updateSolutionID()
        SolutionID = Guid.NewGuid().ToString()
    End Sub

    Public Sub clearPublishValues()
        PublishedBy = Nothing
        PublishedByFullName = Nothing
        PublisherEmail = Nothing
        PublishedDate = DateTime.MinValue
    End Sub

    Public Overrides ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.OfficeBlock
        End Get
    End Property

    ' A solution goes under the root or a folder, never inside another solution.
    Public Overrides Function isValidParent(ByVal candidate As MyPortfolioNode) As Boolean
        Return (TypeOf candidate Is MyPortfolioRoot OrElse TypeOf candidate Is MyPortfolioFolder) AndAlso MyPortfolioUtil.findContainingSolution(candidate) Is Nothing
    End Function

End Class

''' <summary>Base of the items that belong to a solution: hardware, software and services.</summary>
Public MustInherit Class MyPortfolioSolutionItem
    Inherits MyPortfolioNode

    Protected Sub New(ByVal parent As MyPortfolioNode)
        MyBase.New(parent)
    End Sub

    ' Only inside a solution.
    Public Overrides Function isValidParent(ByVal candidate As MyPortfolioNode) As Boolean
        Return MyBase.isValidParent(candidate) AndAlso MyPortfolioUtil.findContainingSolution(candidate) IsNot Nothing
    End Function

End Class

Public Class MyPortfolioHardware
    Inherits MyPortfolioSolutionItem

    Public Sub New(ByVal parent As MyPortfolioNode)
        MyBase.New(parent)
    End Sub

    Public Overrides ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.Server
        End Get
    End Property

End Class

Public Class MyPortfolioSoftware
    Inherits MyPortfolioSolutionItem

    Public Sub New(ByVal parent As MyPortfolioNode)
        MyBase.New(parent)
    End Sub

    Public Overrides ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.FloppyDrive
        End Get
    End Property

End Class

Public Class MyPortfolioServices
    Inherits MyPortfolioSolutionItem

    Public Sub New(ByVal parent As MyPortfolioNode)
        MyBase.New(parent)
    End Sub

    Public Overrides ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.HardHatMale
        End Get
    End Property

End Class

''' <summary>A note: TextData holds its text, Label a shortened form.</summary>
Public Class MyPortfolioNote
    Inherits MyPortfolioNode

    Public Sub New(ByVal parent As MyPortfolioNode)
        MyBase.New(parent)
    End Sub

    Public Overrides ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.Note
        End Get
    End Property

End Class

Public Class MyPortfolioAppointment
    Inherits MyPortfolioNode

    Public Sub New(ByVal parent As MyPortfolioNode)
        MyBase.New(parent)
    End Sub

    Public Property DateTime() As DateTime
        Get
            Return getDate("dateTime")
        End Get
        Set(ByVal value As DateTime)
            setDate("dateTime", value)
        End Set
    End Property

    Public Property RemindMe() As Boolean
        Get
            Return getBoolean("remindMe")
        End Get
        Set(ByVal value As Boolean)
            setBoolean("remindMe", value)
        End Set
    End Property

    Public Overrides ReadOnly Property ImageIndex() As Integer
        Get
            Return SynergyImages.MyPortfolioImage.Appointment
        End Get
    End Property

End Class
