' Tests the portfolio node model without any window: a sample tree built in code is written to
' .clv and read back, exported as .eldata, cloned, and checked against placement and state rules.
' samplePortfolio builds one solution under Customers with six children of different node types.
' shape renders any tree as nested type:label text while asserting each child's Parent link, so
' equal shapes mean equal structure and types. Tests reach the solution's children by position, so
' the order of construction in samplePortfolio matters.
Imports System.IO

Public Class PortfolioTests

    ''' <summary>
    ''' The children are added in this order: hardware, software, services, note, appointment, data,
    ''' which makes them indexes 0 to 5. The ampersand, line break and angle brackets check that
    ''' text survives the XML round trip.
    ''' </summary>
    Private Shared Function samplePortfolio() As MyPortfolioRoot
        Dim root As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createNewPortfolio()
        Dim folder As New MyPortfolioFolder(root, False) With {.Label = "Customers"}
        Dim solution As MyPortfolioSolution = MyPortfolioNodeFactory.Instance.createSolutionNode(folder)
        solution.Label = "Filer refresh"
        solution.CustomerName = "Acme & Sons"
        solution.SolutionState = "As Sold"
        Dim hardware As New MyPortfolioHardware(solution) With {.Label = "FAS 3050", .TextData = "FAS 3050"}
        Dim software As New MyPortfolioSoftware(solution) With {.Label = "SnapMirror"}
        Dim services As New MyPortfolioServices(solution) With {.Label = "Install"}
        Dim note As New MyPortfolioNote(solution) With {.Label = "Call back", .TextData = "Call back" & vbCrLf & "on Monday <soon>"}
        Dim appointment As New MyPortfolioAppointment(solution) With {.Label = "Review", .DateTime = New DateTime(2026, 12, 24, 10, 30, 0), .RemindMe = True}
        Dim data As New MyPortfolioDataRootNode(solution) With {.Label = "Design", .NodeType = "sds.design", .Authoritative = True}
        data.Specifications.PluginID = "sds"
        data.Specifications.PluginVersion = "1.2.0.0"
        Return root
    End Function

    ''' <summary>
    ''' Builds type:label and appends each child's shape in parentheses. For example, a solution
    ''' holding one hardware item gives "MyPortfolioSolution:Filer refresh(MyPortfolioHardware:FAS
    ''' 3050)". A child whose Parent is not this node fails the test.
    ''' </summary>
    Private Shared Function shape(ByVal node As MyPortfolioNode) As String
        Dim parts As New List(Of String)
        parts.Add(node.GetType().Name & ":" & node.Label)
        For Each child As MyPortfolioNode In node.Children
            Assert.Same(node, child.Parent)
            parts.Add("(" & shape(child) & ")")
        Next
        Return String.Join("", parts)
    End Function

    <Fact>
    Public Sub PortfolioWrittenToClvReadsBackAsTheSameTree()
        Dim root As MyPortfolioRoot = samplePortfolio()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".clv")
        Try
            ' This write, unlike the exchange scenarios, puts an XML declaration before the tree.
            Save_Zipped_XML(strFile, "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & root.toXML(""))
            Dim reread As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createFromXmlDocument(strFile)

            Assert.Equal(root.toXML(""), reread.toXML(""))
            Assert.Equal(shape(root), shape(reread))
            Dim modeling As MyPortfolioFolder = CType(reread.Children(0), MyPortfolioFolder)
            Assert.Equal("Modeling", modeling.Label)
            ' Modeling comes from createNewPortfolio and is flagged as a system folder.
            Assert.True(modeling.SystemFolder)
            Dim solution As MyPortfolioSolution = CType(reread.Children(1).Children(0), MyPortfolioSolution)
            Assert.Equal("Acme & Sons", solution.CustomerName)
            Assert.Equal("Call back" & vbCrLf & "on Monday <soon>", solution.Children(3).TextData)
            Dim appointment As MyPortfolioAppointment = CType(solution.Children(4), MyPortfolioAppointment)
            Assert.Equal(New DateTime(2026, 12, 24, 10, 30, 0), appointment.DateTime)
            Assert.True(appointment.RemindMe)
            Dim data As MyPortfolioDataRootNode = CType(solution.Children(5), MyPortfolioDataRootNode)
            Assert.Equal("sds", data.Specifications.PluginID)
            ' The node's Authoritative setting is read back through
            ' Specifications.AuthoritativeResult.
            Assert.True(data.Specifications.AuthoritativeResult)
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub MissingOrDamagedFilesGiveNothing()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".clv")
        Try
            ' Both readers give Nothing for a missing file and for unclosed plain text. A zipped
            ' file with an unknown root element also gives Nothing from createFromXmlDocument.
            Assert.Null(MyPortfolioNodeFactory.Instance.createFromXmlDocument(strFile))
            Assert.Null(MyPortfolioNodeFactory.Instance.createNodeFromXmlDocument(strFile))
            File.WriteAllText(strFile, "<MyPortfolioRoot label=""broken""")
            Assert.Null(MyPortfolioNodeFactory.Instance.createFromXmlDocument(strFile))
            Assert.Null(MyPortfolioNodeFactory.Instance.createNodeFromXmlDocument(strFile))
            Save_Zipped_XML(strFile, "<Unknown />")
            Assert.Null(MyPortfolioNodeFactory.Instance.createFromXmlDocument(strFile))
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub CloneIsADetachedDeepCopyOfTheSameTypes()
        Dim solution As MyPortfolioSolution = CType(samplePortfolio().Children(1).Children(0), MyPortfolioSolution)
        ' The copy has no parent but keeps the solution id and the data ids. Its children are new
        ' objects, so renaming one leaves the original untouched.
        Dim copy As MyPortfolioSolution = CType(MyPortfolioNodeFactory.Instance.cloneNode(solution), MyPortfolioSolution)

        Assert.Null(copy.Parent)
        Assert.Equal(shape(solution), shape(copy))
        Assert.Equal(solution.SolutionID, copy.SolutionID)
        Assert.NotSame(solution.Children(0), copy.Children(0))
        copy.Children(0).Label = "changed"
        Assert.Equal("FAS 3050", solution.Children(0).Label)
        Dim data As MyPortfolioDataRootNode = CType(copy.Children(5), MyPortfolioDataRootNode)
        Assert.Equal(CType(solution.Children(5), MyPortfolioDataRootNode).Specifications.DataID, data.Specifications.DataID)
    End Sub

    <Fact>
    Public Sub SolutionExportedAsEldataReadsBack()
        Dim solution As MyPortfolioSolution = CType(samplePortfolio().Children(1).Children(0), MyPortfolioSolution)
        Dim strFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".eldata")
        Try
            ' The .eldata is written as plain text rather than zipped, with a declaration on its
            ' own line.
            Using sw As New StreamWriter(strFile)
                sw.Write("<?xml version=""1.0"" encoding=""utf-8""?>" + vbCrLf)
                sw.WriteLine(solution.toXML(""))
            End Using
            Dim imported As MyPortfolioNode = MyPortfolioNodeFactory.Instance.createNodeFromXmlDocument(strFile)
            Assert.IsType(Of MyPortfolioSolution)(imported)
            Assert.Equal(solution.toXML(""), imported.toXML(""))
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub PlacementRulesAndSolutionState()
        Dim root As MyPortfolioRoot = samplePortfolio()
        Dim folder As MyPortfolioNode = root.Children(1)
        Dim solution As MyPortfolioSolution = CType(folder.Children(0), MyPortfolioSolution)
        Dim inner As New MyPortfolioFolder(solution, False)

        ' A hardware item fits a folder inside a solution but not a top-level folder. A solution
        ' fits the root but not a folder inside a solution. The root fits under no folder.
        Assert.False(solution.Children(0).isValidParent(folder))
        Assert.True(solution.Children(0).isValidParent(inner))
        Assert.True(solution.isValidParent(root))
        Assert.False(solution.isValidParent(inner))
        Assert.False(root.isValidParent(folder))
        ' Searches upwards from the nested folder to its solution, and by id from the root down.
        Assert.Same(solution, MyPortfolioUtil.findContainingSolution(inner))
        Assert.Same(solution, MyPortfolioUtil.findSolution(solution.SolutionID, root))

        Assert.False(solution.DenyAsBuilt)
        ' DenyAsBuilt follows the flag set on the solution's data child.
        CType(solution.Children(5), MyPortfolioDataRootNode).Specifications.DenySolutionAsBuilt = True
        Assert.True(solution.DenyAsBuilt)

        solution.PublishedBy = "me"
        solution.PublishedDate = DateTime.Now
        ' With both published-by and date set, Published is True. clearPublishValues resets it.
        Assert.True(solution.Published)
        solution.clearPublishValues()
        Assert.False(solution.Published)
    End Sub

End Class
