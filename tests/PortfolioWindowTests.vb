' Two scenarios drive My Portfolio through the main window and record what they see in the current
' AppDomain's data slots ("loaded", "unsaved", "saved", "default"). The test class passes each
' scenario's class name to InEntryDomain and then asserts on those slots. The first scenario
' writes its own portfolio file and makes it the default setting before the window runs. It then
' reads the saved file back once the window has closed. The second clears the default, so the
' portfolio shipped beside the program opens instead.
Imports System.IO
Imports Syncfusion.Windows.Forms.Tools

' My Portfolio in the running program: the default portfolio opens in its window, a folder is
' added through the tree's menu and its dialog, and Save writes the file.
Public Class PortfolioScenario
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        ' A fresh temporary .clv path keeps runs apart, and the file is deleted at the end.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".clv")
        Dim root As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createNewPortfolio()
        ' A new root already holds a first child (the test expects Modeling), so adding this
        ' folder gives the root two children, which "My Portfolio:2" checks.
        Dim folder As New MyPortfolioFolder(root, False) With {.Label = "Customers"}
        ' The file must exist before the setting below points at it, because opening My Portfolio
        ' loads whatever file the setting names.
        Save_Zipped_XML(strFile, root.toXML(""))
        SynergySettings.Instance.setValue("MyPortfolio", "MyPortfolioDefault", strFile)
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                CType(Member(main, "MyPortfolioToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                Dim projects As Form = DefaultForm("frmProjects")
                Dim tv As TreeViewAdv = CType(Member(projects, "tvProjects"), TreeViewAdv)
                ' This records the root's text and child count, for example "My Portfolio:2".
                data.SetData("loaded", tv.Nodes(0).Text & ":" & tv.Nodes(0).Nodes.Count)
                ' With the root selected, the new folder becomes a root child, and it is saved
                ' third after Modeling and Customers.
                tv.SelectedNode = tv.Nodes(0)
                ' The answer is prepared before the click that opens the folder dialog; its Fill
                ' types Prospects into the name box and the dialog is answered OK.
                Dim add As New ModalAnswer(DialogResult.OK) With {.Fill = Sub(f) CType(Member(f, "tbProjectName"), TextBox).Text = "Prospects"}
                CType(Member(projects, "mnuProjectsAddProjectFolder"), ToolStripMenuItem).PerformClick()
                add.Done()
                ' Adding a folder should enable Save; the test expects True here, before saving.
                data.SetData("unsaved", CType(Member(projects, "btnSave"), ICreate.Controls.Bars.ButtonBarButton).Enabled)
                ' The Save click handler is invoked directly on the portfolio form.
                Handle(projects, "bbSave_Click")
            End Sub)
        ' The file is reread from disk after the window has closed, so the folder labels show what
        ' Save actually wrote.
        Dim reread As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createFromXmlDocument(strFile)
        data.SetData("saved", String.Join(",", reread.Children.Select(Function(c) c.Label)))
        File.Delete(strFile)
    End Sub
End Class

' At first start no default is set: My Portfolio opens the portfolio shipped beside the program.
Public Class FirstStartPortfolioScenario
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        ' An empty default stands for the first start.
        SynergySettings.Instance.setValue("MyPortfolio", "MyPortfolioDefault", "")
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                ' Without it the window says it cannot load the portfolio.
                Dim answer As New ModalAnswer(DialogResult.OK)
                CType(Member(main, "MyPortfolioToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                answer.Done()
                Dim tv As TreeViewAdv = CType(Member(DefaultForm("frmProjects"), "tvProjects"), TreeViewAdv)
                ' If a dialog was answered, its title is recorded in place of the tree, so a load
                ' error makes "loaded" differ from "My Portfolio:Modeling".
                data.SetData("loaded", If(answer.Titles.Count > 0, answer.Titles(0), tv.Nodes(0).Text & ":" & tv.Nodes(0).Nodes(0).Text))
            End Sub)
        ' This is read after the window has run; the test expects it to end with \My
        ' Portfolio\MyPortfolio.clv, so opening the shipped portfolio also stores its path as the
        ' default.
        data.SetData("default", SynergySettings.Instance.getValue("MyPortfolio", "MyPortfolioDefault", Nothing))
    End Sub
End Class

Public Class PortfolioWindowTests

    <Fact>
    Public Sub OpensTheDefaultPortfolioAddsAFolderAndSaves()
        InEntryDomain(Sub(domain)
                          Assert.Equal("My Portfolio:2", domain.GetData("loaded"))
                          Assert.True(CBool(domain.GetData("unsaved")))
                          Assert.Equal("Modeling,Customers,Prospects", domain.GetData("saved"))
                      End Sub, "PortfolioScenario")
    End Sub

    <Fact>
    Public Sub OpensTheShippedPortfolioAtFirstStart()
        InEntryDomain(Sub(domain)
                          Assert.Equal("My Portfolio:Modeling", domain.GetData("loaded"))
                          Assert.EndsWith("\My Portfolio\MyPortfolio.clv", CStr(domain.GetData("default")))
                      End Sub, "FirstStartPortfolioScenario")
    End Sub

End Class
