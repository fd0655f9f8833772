Imports System.IO
Imports System.IO.Compression
Imports Syncfusion.Windows.Forms.Tools

''' <summary>
''' Makes My Portfolio nodes: new ones, copies, those read from the project's XML (a .clv
''' portfolio is that XML gzip-compressed, an .eldata export is the plain XML of one node), and
''' the tree nodes that show them.
''' </summary>
Public Class MyPortfolioNodeFactory

    Public Const MODELING_FOLDER As String = "Modeling"

    Private Shared ReadOnly theInstance As New MyPortfolioNodeFactory

    Public Shared ReadOnly Property Instance() As MyPortfolioNodeFactory
        Get
            Return theInstance
        End Get
    End Property

    ''' <summary>An empty portfolio with its Modeling system folder.</summary>
    Public Function createNewPortfolio() As MyPortfolioRoot
        Dim mpRoot As New MyPortfolioRoot
        mpRoot.Label = "My Portfolio"
        Dim mpModeling As New MyPortfolioFolder(mpRoot, True)
        mpModeling.Label = MODELING_FOLDER
        Return mpRoot
    End Function

    ''' <summary>A new solution with its own id, under mpParent.</summary>
    Public Function createSolutionNode(ByVal mpParent As MyPortfolioNode) As MyPortfolioSolution
        Dim mpSolution As New MyPortfolioSolution(mpParent)
        mpSolution.updateSolutionID()
        Return mpSolution
    End Function

    ''' <summary>A deep copy of the node, of the same types and ids, in no parent.</summary>
    Public Function cloneNode(ByVal mpNode As MyPortfolioNode) As MyPortfolioNode
        Dim xd As New XmlDocument
        xd.LoadXml(mpNode.toXML(""))
        Return createNode(xd.DocumentElement, Nothing)
    End Function

    ''' <summary>The portfolio in a .clv file; Nothing when it is missing or not a portfolio.</summary>
    Public Function createFromXmlDocument(ByVal strFilename As String) As MyPortfolioRoot
        Try
            Using fs As New FileStream(strFilename, FileMode.Open, FileAccess.Read)
                Using gz As New GZipStream(fs, CompressionMode.Decompress)
                    Dim xd As New XmlDocument
                    xd.Load(gz)
                    Return TryCast(createNode(xd.DocumentElement, Nothing), MyPortfolioRoot)
                End Using
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>The node in a plain XML file (.eldata); Nothing when it is missing or no node.</summary>
    Public Function createNodeFromXmlDocument(ByVal strFilename As String) As MyPortfolioNode
        Try
            Dim xd As New XmlDocument
            xd.Load(strFilename)
            Return createNode(xd.DocumentElement, Nothing)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function createNode(ByVal xe As XmlElement, ByVal mpParent As MyPortfolioNode) As MyPortfolioNode
        Dim mpNode As MyPortfolioNode
        Select Case xe.Name
            Case GetType(MyPortfolioRoot).Name : mpNode = New MyPortfolioRoot
            Case GetType(MyPortfolioFolder).Name : mpNode = New MyPortfolioFolder(mpParent, False)
            Case GetType(MyPortfolioSolution).Name : mpNode = New MyPortfolioSolution(mpParent)
            Case GetType(MyPortfolioHardware).Name : mpNode = New MyPortfolioHardware(mpParent)
            Case GetType(MyPortfolioSoftware).Name : mpNode = New MyPortfolioSoftware(mpParent)
            Case GetType(MyPortfolioServices).Name : mpNode = New MyPortfolioServices(mpParent)
            Case GetType(MyPortfolioNote).Name : mpNode = New MyPortfolioNote(mpParent)
            Case GetType(MyPortfolioAppointment).Name : mpNode = New MyPortfolioAppointment(mpParent)
            Case GetType(MyPortfolioDataRootNode).Name : mpNode = New MyPortfolioDataRootNode(mpParent)
            Case Else
                Throw New XmlException("Not a My Portfolio node: " & xe.Name)
        End Select
        mpNode.readXmlAttributes(xe)
        For Each xn As XmlNode In xe.ChildNodes
            If TypeOf xn Is XmlElement Then createNode(CType(xn, XmlElement), mpNode)
        Next
        Return mpNode
    End Function

    ''' <summary>
    ''' The tree node that shows mpNode and, below it, its children; hidden nodes only when
    ''' bDisplayAllNodes. Put under tnParent when one is given; expanded when bExpand.
    ''' </summary>
    Public Function createTreeNodeAdv(ByVal mpNode As MyPortfolioNode, ByVal tnParent As TreeNodeAdv, ByVal bDisplayAllNodes As Boolean, ByVal bExpand As Boolean) As TreeNodeAdv
        If mpNode Is Nothing OrElse (mpNode.Hidden And Not bDisplayAllNodes) Then Return Nothing
        Dim tn As New TreeNodeAdv(mpNode.Label)
        tn.Tag = mpNode
        tn.ClosedImgIndex = mpNode.ImageIndex
        tn.OpenImgIndex = If(TypeOf mpNode Is MyPortfolioFolder, SynergyImages.MyPortfolioImage.FolderOpen, mpNode.ImageIndex)
        If TypeOf mpNode Is MyPortfolioSolution AndAlso CType(mpNode, MyPortfolioSolution).SolutionState = "As Built" Then
            tn.LeftImageIndices = New Integer() {SynergyImages.MyPortfolioImage.GreenCheck}
            tn.TextColor = Drawing.Color.DarkGreen
        ElseIf TypeOf mpNode Is MyPortfolioDataRootNode AndAlso CType(mpNode, MyPortfolioDataRootNode).Authoritative Then
            tn.LeftImageIndices = New Integer() {SynergyImages.MyPortfolioImage.PinRed}
        End If
        For Each mpChild As MyPortfolioNode In mpNode.Children
            createTreeNodeAdv(mpChild, tn, bDisplayAllNodes, bExpand)
        Next
        If tnParent IsNot Nothing Then tnParent.Nodes.Add(tn)
        If bExpand Then tn.Expand()
        Return tn
    End Function

End Class
