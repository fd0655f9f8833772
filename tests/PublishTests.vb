' Publishing a solution from My Portfolio to the publishing web service, and the context rule of
' Publish and Env. Library. The service is stubs/PublishService on this machine, its name
' (synergytool.example) pointed at 127.0.0.1 (.ci/run); the scenarios start it themselves.

Public Module PublishJobs
    ' A portfolio with the given solutions (name, customer) in a folder, as the default portfolio;
    ' more may be added to the folder first.
    Public Function NewPortfolio(ByVal nameCustomers As String(), Optional ByVal more As Action(Of MyPortfolioFolder) = Nothing) As String
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".clv")
        Dim root As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createNewPortfolio()
        Dim folder As New MyPortfolioFolder(root, False) With {.Label = "Customers"}
        For i As Integer = 0 To nameCustomers.Length - 1 Step 2
            Dim solution As MyPortfolioSolution = MyPortfolioNodeFactory.Instance.createSolutionNode(folder)
            solution.Label = nameCustomers(i)
            solution.CustomerName = nameCustomers(i + 1)
        Next
        If more IsNot Nothing Then more(folder)
        Save_Zipped_XML(strFile, root.toXML(""))
        SynergySettings.Instance.setValue("MyPortfolio", "MyPortfolioDefault", strFile)
        Return strFile
    End Function

    ' My Portfolio opened from the main window's menu, in the given user context; the developer
    ' flag, which a Debug build sets, is cleared as in the released program.
    Public Function OpenPortfolio(ByVal main As Form, ByVal strContext As String) As Form
        modCommon.PublicSynergyContext = strContext
        modCommon.bDeveloperFlag = False
        CType(Member(main, "MyPortfolioToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Return DefaultForm("frmProjects")
    End Function

    Public Function Tree(ByVal projects As Form) As Syncfusion.Windows.Forms.Tools.TreeViewAdv
        Return CType(Member(projects, "tvProjects"), Syncfusion.Windows.Forms.Tools.TreeViewAdv)
    End Function

    ' Selects the solution or folder with that name, as a click on it does.
    Public Function SelectNode(ByVal projects As Form, ByVal strLabel As String) As MyPortfolioNode
        Dim pending As New Stack(Of Syncfusion.Windows.Forms.Tools.TreeNodeAdv)
        pending.Push(Tree(projects).Nodes(0))
        While pending.Count > 0
            Dim tn As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = pending.Pop()
            If CType(tn.Tag, MyPortfolioNode).Label = strLabel AndAlso Not TypeOf tn.Tag Is MyPortfolioRoot Then
                Tree(projects).SelectedNode = tn
                Return CType(tn.Tag, MyPortfolioNode)
            End If
            For Each child As Syncfusion.Windows.Forms.Tools.TreeNodeAdv In tn.Nodes
                pending.Push(child)
            Next
        End While
        Return Nothing
    End Function

    ' Selected, when set, once Publish is clicked (while the publish worker runs).
    Public SelectWhilePublishing As String = Nothing

    ' Selects the solution and clicks Publish, answering the dialogs in turn; it waits, with the
    ' message loop running, until the last is answered (the publish worker has finished). Each
    ' dialog's title and text.
    Public Function Publish(ByVal projects As Form, ByVal strLabel As String, ByVal ParamArray answers As DialogResult()) As String
        SelectNode(projects, strLabel)
        Dim dialogs As New List(Of String)
        Dim answer As New ModalAnswer(answers) With {.Fill = Sub(f) dialogs.Add(f.Text & ": " & MessageText(f))}
        CType(projects.Controls.Find("btnPublish", True)(0), Button).PerformClick()
        If SelectWhilePublishing IsNot Nothing Then SelectNode(projects, SelectWhilePublishing)
        Dim deadline As DateTime = DateTime.Now.AddSeconds(60)
        While answer.Titles.Count < answers.Length AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        answer.Done()
        Return String.Join("|", dialogs)
    End Function

    ' A message box's text (Mono's message box paints it, with no label).
    Private Function MessageText(ByVal f As Form) As String
        Dim fi As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(fi Is Nothing, "", CStr(fi.GetValue(f)).Replace(vbCrLf, " "))
    End Function

    ' The solution with that name as the saved portfolio file holds it.
    Public Function SavedSolution(ByVal strFile As String, ByVal strLabel As String) As MyPortfolioSolution
        Dim root As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createFromXmlDocument(strFile)
        Return CType(root.Children(1).Children.First(Function(c) c.Label = strLabel), MyPortfolioSolution)
    End Function
End Module

Public Class PublishScenario
    ' args(1): the service's folder.
    Public Shared Sub Run(ByVal args As String())
        Dim strFile As String = NewPortfolio({"Data Centre", "Acme"})
        Using service As New PublishService.PublishService(args(1))
            RunMainWindow({DialogResult.Yes, DialogResult.OK},
                Sub(main)
                    Dim projects As Form = OpenPortfolio(main, "Internal")
                    SelectWhilePublishing = "Customers"
                    Note("publish", Publish(projects, "Data Centre", DialogResult.Yes, DialogResult.OK))
                    Note("tree", ExchLabels(Tree(projects).Nodes(0)) & "/" & ExchLabels(Tree(projects).Nodes(0).Nodes(1)) & "/" & Tree(projects).SelectedNode.Text)
                    Note("mainEnabled", main.Enabled)
                End Sub)
        End Using
        Dim saved As MyPortfolioSolution = SavedSolution(strFile, "Data Centre")
        Note("saved", saved.SolutionID & "," & saved.Published & "," & saved.PublishedBy)
        IO.File.Delete(strFile)
    End Sub
End Class

Public Class PublishOutcomesScenario
    ' args(1): the service's folder.
    Public Shared Sub Run(ByVal args As String())
        ' Twin holds two results of one plug-in, neither of them authoritative.
        Dim strFile As String = NewPortfolio({"", "Acme", "Lab", "", "Branch Office", "Acme", "Twin", "Acme"},
            Sub(folder)
                For Each strModel As String In {"Model 1", "Model 2"}
                    Dim data As New MyPortfolioDataRootNode(folder.Children.Last()) With {.Label = strModel}
                    data.Specifications.PluginID = "sample.Alpha"
                Next
            End Sub)
        Using service As New PublishService.PublishService(args(1))
            RunMainWindow({DialogResult.Yes, DialogResult.OK},
                Sub(main)
                    Dim projects As Form = OpenPortfolio(main, "Internal")
                    Dim outcomes As New List(Of String)
                    Dim state As Func(Of String, String) = Function(strLabel)
                                                               Dim s As MyPortfolioSolution = CType(SelectNode(projects, strLabel), MyPortfolioSolution)
                                                               Return s.Published & "," & s.PublishedBy
                                                           End Function
                    ' The service refuses a solution with no name: the values it had come back.
                    CType(SelectNode(projects, ""), MyPortfolioSolution).PublishedBy = "earlier"
                    outcomes.Add(Publish(projects, "", DialogResult.Yes, DialogResult.OK) & "=" & state(""))
                    ' Unsaved changes: cancelling the save publishes nothing; saving goes on to publish.
                    SelectNode(projects, "Customers")
                    Dim add As New ModalAnswer(DialogResult.OK) With {.Fill = Sub(f) CType(Member(f, "tbProjectName"), TextBox).Text = "Prospects"}
                    CType(Member(projects, "mnuProjectsAddProjectFolder"), ToolStripMenuItem).PerformClick()
                    add.Done()
                    outcomes.Add(Publish(projects, "Lab", DialogResult.Yes, DialogResult.Cancel) & "=" & state("Lab"))
                    ' No customer: published, with the service's warning.
                    outcomes.Add(Publish(projects, "Lab", DialogResult.Yes, DialogResult.OK, DialogResult.OK) & "=" & state("Lab"))
                    ' Refused before anything is sent: published already; several results, none authoritative.
                    outcomes.Add(Publish(projects, "Lab", DialogResult.OK))
                    outcomes.Add(Publish(projects, "Twin", DialogResult.OK))
                    ' The service does not answer.
                    service.Dispose()
                    outcomes.Add(Publish(projects, "Branch Office", DialogResult.Yes, DialogResult.OK) & "=" & state("Branch Office"))
                    Note("outcomes", outcomes.ToArray())
                End Sub)
        End Using
        Note("saved", String.Join(",", {"", "Lab", "Branch Office"}.Select(Function(s) SavedSolution(strFile, s).Published)) & "," &
             MyPortfolioNodeFactory.Instance.createFromXmlDocument(strFile).Children(1).Children.Count)
        IO.File.Delete(strFile)
    End Sub
End Class

Public Class PublishContextScenario
    Public Shared Sub Run(ByVal args As String())
        Dim strFile As String = NewPortfolio({"Data Centre", "Acme"})
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                Dim projects As Form = OpenPortfolio(main, "Unknown")
                Dim seen As New List(Of String)
                ' Publish, Env. Library and the solution menu's Publish item, for a selection.
                Dim look As Action(Of String) =
                    Sub(strLabel)
                        SelectNode(projects, strLabel)
                        Tree(projects).GetType().GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tree(projects), New Object() {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
                        CType(Member(projects, "mnuSolutions"), ContextMenuStrip).Close()
                        CType(Member(projects, "mnuProjects"), ContextMenuStrip).Close()
                        seen.Add(modCommon.PublicSynergyContext & If(modCommon.bDeveloperFlag, "+dev", "") & " " & strLabel & ":" &
                                 CType(Member(projects, "btnPublish"), ICreate.Controls.Bars.ButtonBarButton).Enabled & "," &
                                 CType(Member(projects, "btnEnvLibrary"), ICreate.Controls.Bars.ButtonBarButton).Enabled & "," &
                                 CType(Member(projects, "PublishToEALToolStripMenuItem"), ToolStripMenuItem).Enabled)
                    End Sub
                look("Data Centre")
                modCommon.bDeveloperFlag = True
                look("Data Centre")
                modCommon.bDeveloperFlag = False
                modCommon.PublicSynergyContext = "Internal"
                look("Customers")
                look("Data Centre")
                Note("seen", String.Join("|", seen))
            End Sub)
        IO.File.Delete(strFile)
    End Sub
End Class

' Serves on port 80, as the context tests do: runs alone with them.
<Collection("ContextServer")>
Public Class PublishTests
    Implements IDisposable

    Private ReadOnly strFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "publishservice-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(strFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(strFolder, True)
    End Sub

    Private Function received() As String()
        Return IO.Directory.GetFiles(strFolder).Select(Function(f) IO.Path.GetFileName(f)).ToArray()
    End Function

    <Fact>
    Public Sub PublishesTheSelectedSolutionAndSavesItPublished()
        InEntryDomain(Sub(domain)
                          Assert.Equal("Publish Solution: The solution will be published to GaldaLor.  Do you want to publish it now?|" &
                                       "Published: The solution was published.", domain.GetData("publish"))
                          Assert.True(CBool(domain.GetData("mainEnabled")))
                          ' Customers, selected while it ran, stays as it was.
                          Assert.Equal("Modeling,Customers/Data Centre/Customers", domain.GetData("tree"))
                          Dim saved As String() = CStr(domain.GetData("saved")).Split(","c)
                          Assert.Equal({"True", Environment.UserName}, saved.Skip(1))
                          ' The service got the solution as the program writes it, with its publisher.
                          Assert.Equal({saved(0) & ".xml"}, received())
                          Dim got As New Xml.XmlDocument
                          got.Load(IO.Path.Combine(strFolder, saved(0) & ".xml"))
                          Assert.Equal("Data Centre|" & Environment.UserName, got.DocumentElement.GetAttribute("label") & "|" & got.DocumentElement.GetAttribute("publishedBy"))
                          Assert.EndsWith(vbTab & "203" & vbTab & "0" & vbTab & saved(0), IO.File.ReadAllLines(com.galdalor.pelnevan.synergy.metrics.SynergyMetricsLog.LogFile).Last())
                      End Sub, "PublishScenario", strFolder)
    End Sub

    <Fact>
    Public Sub RefusedOrUnansweredPublishRollsBackAndWarningsKeepIt()
        InEntryDomain(Sub(domain)
                          Dim outcomes As String() = CType(domain.GetData("outcomes"), String())
                          Assert.EndsWith("|Publish Failed: The solution could not be published: The solution has no name.=False,earlier", outcomes(0))
                          Assert.EndsWith("|Save My Portfolio: My Portfolio has unsaved changes. It must be saved before the solution is published. Save it now?=False,", outcomes(1))
                          Assert.EndsWith("|Save My Portfolio: My Portfolio has unsaved changes. It must be saved before the solution is published. Save it now?|" &
                                          "Published with Warnings: The solution was published with warnings: The solution names no customer.=True," & Environment.UserName, outcomes(2))
                          Assert.Equal("Already Published: This solution has already been published and cannot be published again.", outcomes(3))
                          Assert.Equal("Several Results: The solution holds several Alpha results and none of them is authoritative. Set one of them as authoritative before publishing.", outcomes(4))
                          Assert.EndsWith("|Publish Failed: The solution could not be published: the publishing service could not be reached. Check your network connection and try again.=False,", outcomes(5))
                          ' Saved: the new folder, and only the solution the service took as published.
                          Assert.Equal("False,True,False,5", domain.GetData("saved"))
                          Assert.Single(received())
                      End Sub, "PublishOutcomesScenario", strFolder)
    End Sub

    <Fact>
    Public Sub PublishAndEnvLibraryNeedTheInternalContext()
        InEntryDomain(Sub(domain)
                          Assert.Equal("Unknown Data Centre:False,False,False|Unknown+dev Data Centre:False,False,True|" &
                                       "Internal Customers:False,True,True|Internal Data Centre:True,True,True", domain.GetData("seen"))
                      End Sub, "PublishContextScenario")
    End Sub

End Class
