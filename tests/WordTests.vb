' Drives the Word Document job as a user would. Run builds a design with a questionnaire answer,
' starts the plug-in with a RecordingOwner, points output at a fresh temp folder, opens the
' plug-in window and clicks the job to get the module chooser. Then args(1) picks a script for the
' chooser's trees, buttons or preset combo. Each script stores its outcome as strings on the
' AppDomain, and WordDocumentTests reads them back inside InEntryDomain. Chosen's "right /
' disabled / Generate" snapshot is the common currency between the scripts and the assertions.
Imports System.IO
Imports GaldaLor.ASPEN.StorageDesignStudio
Imports Plugin_Output_Word_Modular
Imports Syncfusion.Windows.Forms.Tools

' The Word Document job, run as the program runs it: the plug-in's window opens Choose Document
' Modules on a design made for it (MakeDesign with a questionnaire answer, a zone and a share).
Public Class WordScenario
    ''' <summary>
    ''' Results travel back to the tests as named entries ("right", "tree", "steps", "dialogs",
    ''' "doc", "metrics", "views") on this domain.
    ''' </summary>
    Private Shared data As AppDomain = AppDomain.CurrentDomain

    Public Shared Sub Run(ByVal args As String())
        MakeDesign()
        ' The Generate test looks for "#property _SiteName=HQ" in the merged document, which comes
        ' from this row.
        FilerDS.RDS_Questionaire.AddRDS_QuestionaireRow("_SiteName", "HQ")
        ' The owner is kept in a variable so its Metrics can be read after Generate.
        Dim owner As New RecordingOwner
        Dim plugin As New StorageDesignStudioPlugin
        plugin.startPlugin(owner)
        ' Each run gets its own GUID folder under the temp path, and the Generate script deletes
        ' it afterwards.
        Dim strOut As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        ASPEN_Settings(ASPENKey_OutputPath) = strOut
        Dim sds As Form = plugin.openNewForm()
        ' The tool strip is found by the member name "tsJobs". Single fails the run unless exactly
        ' one item reads "Word Document".
        CType(Member(sds, "tsJobs"), ToolStrip).Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Word Document").PerformClick()
        ' The click leaves the chooser open, and Single requires exactly one open instance.
        Dim frm As frmChooseDocModules = Application.OpenForms.OfType(Of frmChooseDocModules)().Single()
        ' Pending window messages are processed first, so the first snapshot sees the trees as the
        ' form has filled them.
        Application.DoEvents()
        ' This snapshot is taken before any action; the Tree test expects " /  / False", meaning
        ' nothing chosen, nothing disabled and Generate off.
        data.SetData("right", Chosen(frm))
        Select Case args(1)
            Case "Tree"
                ' Each left-tree group becomes "Group:child,child" with its children sorted, and
                ' the groups are kept in tree order and joined by "|".
                data.SetData("tree", String.Join("|", Tree(frm, 1).Nodes.Cast(Of TreeNodeAdv)().Select(
                    Function(g) g.Text & ":" & String.Join(",", g.Nodes.Cast(Of TreeNodeAdv)().Select(Function(n) n.Text).OrderBy(Function(s) s)))))
            Case "List"
                Dim steps As New List(Of String)
                ' Aggregates is added twice (Add, then a double-click) and RDS_Title and Volumes
                ' once each; the expected list holds Aggregates only once.
                Pick(frm, "Aggregates") : Handle(frm, "TreeViewAdv1_Click") : Button(frm, "Button_Add").PerformClick()
                Pick(frm, "RDS_Title") : Handle(frm, "TreeViewAdv1_DoubleClick")
                Pick(frm, "Volumes") : Handle(frm, "TreeViewAdv1_DoubleClick")
                Pick(frm, "Aggregates") : Handle(frm, "TreeViewAdv1_DoubleClick")
                steps.Add(Chosen(frm))
                ' Handle runs the form's click handler after the selection is set in code. Up on
                ' index 1 moves RDS_Title to the top, and the test then expects Generate to be
                ' enabled.
                Tree(frm, 2).SelectedNode = Tree(frm, 2).Nodes(1) : Handle(frm, "TreeViewAdv2_Click") : Button(frm, "Button_Up").PerformClick()
                steps.Add(Chosen(frm))
                ' Down on index 0 moves RDS_Title back to second place, and Generate turns off
                ' again.
                Tree(frm, 2).SelectedNode = Tree(frm, 2).Nodes(0) : Handle(frm, "TreeViewAdv2_Click") : Button(frm, "Button_Down").PerformClick()
                steps.Add(Chosen(frm))
                ' Removing index 2 (Volumes) should re-enable it on the left; the later
                ' double-click on Aggregates must not add a second copy.
                Tree(frm, 2).SelectedNode = Tree(frm, 2).Nodes(2) : Handle(frm, "TreeViewAdv2_Click") : Button(frm, "Button_Remove").PerformClick()
                Pick(frm, "Aggregates") : Handle(frm, "TreeViewAdv1_DoubleClick")
                steps.Add(Chosen(frm))
                data.SetData("steps", String.Join("|", steps))
            Case "Again"
                ' Add is pressed twice on Volumes, and the expected first step still lists it
                ' once: "Volumes,LUNs".
                Pick(frm, "Volumes") : Handle(frm, "TreeViewAdv1_Click") : Button(frm, "Button_Add").PerformClick() : Button(frm, "Button_Add").PerformClick()
                Pick(frm, "LUNs") : Handle(frm, "TreeViewAdv1_DoubleClick")
                Dim steps As New List(Of String) From {Chosen(frm)}
                Tree(frm, 2).SelectedNode = Tree(frm, 2).Nodes(0) : Handle(frm, "TreeViewAdv2_Click")
                ' Three Removes on a two-module list, then a Down and a click on the empty right
                ' tree; the expected end state is " /  / False".
                For Each strButton As String In {"Button_Remove", "Button_Remove", "Button_Remove", "Button_Down"}
                    Button(frm, strButton).PerformClick()
                Next
                Handle(frm, "TreeViewAdv2_Click")
                steps.Add(Chosen(frm))
                data.SetData("steps", String.Join("|", steps))
            Case "Preset"
                Dim combo As ComboBox = CType(Member(frm, "ComboBox1"), ComboBox)
                ' Selecting a preset's index fills the right list in that preset's own order; SAN
                ' Summary gives "RDS_Title,LUNs,Zoning".
                combo.SelectedIndex = combo.FindStringExact("SAN Summary")
                Dim steps As New List(Of String) From {Chosen(frm)}
                combo.SelectedIndex = combo.FindStringExact("Full Design")
                steps.Add(Chosen(frm))
                data.SetData("steps", String.Join("|", steps))
            Case "Generate"
                Dim combo As ComboBox = CType(Member(frm, "ComboBox1"), ComboBox)
                combo.SelectedIndex = combo.FindStringExact("Full Design")
                ' The answerer is set up before the click so it can OK the dialog raised during
                ' generation; Done is called before Titles is read.
                Dim answers As New ModalAnswer(DialogResult.OK)
                Button(frm, "Button_Generate").PerformClick()
                answers.Done()
                data.SetData("dialogs", String.Join("|", answers.Titles))
                ' This is the output folder, then Acme\Refresh\Word Doc. A missing file is stored
                ' as Nothing, so the test's NotNull reports it.
                Dim strFile As String = Path.Combine(strOut, "Acme", "Refresh", "Word Doc", "RDSPlus_Doc.doc")
                data.SetData("doc", If(File.Exists(strFile), File.ReadAllText(strFile), Nothing))
                ' The expected metric is "PLUGIN_ID:code:Acme/Refresh", one entry in total.
                data.SetData("metrics", String.Join("|", owner.Metrics))
                ' This records whether generation left an SDW_LUN or iGroup2 table in FilerDS; the
                ' test expects neither.
                data.SetData("views", FilerDS.Tables.Contains("SDW_LUN") OrElse FilerDS.Tables.Contains("iGroup2"))
                If Directory.Exists(strOut) Then Directory.Delete(strOut, True)
        End Select
        ' The chooser is closed whichever script ran.
        frm.Close()
    End Sub

    ''' <summary>
    ''' n is 1 for the left (available) tree and 2 for the right (chosen) tree.
    ''' </summary>
    Private Shared Function Tree(ByVal frm As Form, ByVal n As Integer) As TreeViewAdv
        Return CType(Member(frm, "TreeViewAdv" & n), TreeViewAdv)
    End Function

    Private Shared Function Button(ByVal frm As Form, ByVal strName As String) As Button
        Return CType(Member(frm, strName), Button)
    End Function

    ' Selects a module in the left tree.
    Private Shared Sub Pick(ByVal frm As frmChooseDocModules, ByVal strText As String)
        ' The search starts at the left tree's root and looks among the Doc-type modules for the
        ' text given.
        Tree(frm, 1).SelectedNode = frm.FindTreeNode(strText, frmChooseDocModules.DocType.Doc, Tree(frm, 1).Root)
    End Sub

    ' The right tree's modules in order, the left ones disabled, and whether Generate is enabled.
    Private Shared Function Chosen(ByVal frm As Form) As String
        ' For example, "RDS_Title,Aggregates,Volumes / Aggregates,RDS_Title,Volumes / True". The
        ' right tree keeps its order, while the disabled names are sorted so the snapshot does not
        ' depend on tree order.
        Dim disabled As New List(Of String)
        For Each g As TreeNodeAdv In Tree(frm, 1).Nodes
            disabled.AddRange(g.Nodes.Cast(Of TreeNodeAdv)().Where(Function(n) Not n.Enabled).Select(Function(n) n.Text))
        Next
        Return String.Join(",", Tree(frm, 2).Nodes.Cast(Of TreeNodeAdv)().Select(Function(n) n.Text)) & " / " &
               String.Join(",", disabled.OrderBy(Function(s) s)) & " / " & Button(frm, "Button_Generate").Enabled
    End Function
End Class

Public Class WordDocumentTests

    <Fact>
    Public Sub TheModuleTreeFillsFromTheFolder()
        InEntryDomain(Sub(domain)
                          ' The groups and their sorted children mirror the module folder; "right"
                          ' shows nothing has been chosen yet.
                          Assert.Equal("Controllers:Aggregates,Controllers,Volumes|General:Closing_Last_Page,RDS_Title|NAS:CIFS_Shares|SAN:LUNs,Zoning", domain.GetData("tree"))
                          Assert.Equal(" /  / False", domain.GetData("right"))
                      End Sub, "WordScenario", "Tree")
    End Sub

    ' Add and double-click add once; Up and Down move; Remove gives the module back; Generate
    ' follows whether a title module is first.
    <Fact>
    Public Sub AddRemoveUpDownKeepTheOrderedList()
        InEntryDomain(Sub(domain)
                          ' After adding; after Up (title first, Generate on); after Down (off);
                          ' after Remove of Volumes and a repeated Aggregates.
                          Assert.Equal({"Aggregates,RDS_Title,Volumes / Aggregates,RDS_Title,Volumes / False",
                                        "RDS_Title,Aggregates,Volumes / Aggregates,RDS_Title,Volumes / True",
                                        "Aggregates,RDS_Title,Volumes / Aggregates,RDS_Title,Volumes / False",
                                        "Aggregates,RDS_Title / Aggregates,RDS_Title / False"}, CStr(domain.GetData("steps")).Split("|"c))
                      End Sub, "WordScenario", "List")
    End Sub

    ' Add again on an added module, and Remove, Down and a click on the right tree once it is empty.
    <Fact>
    Public Sub ClicksAgainDoNothing()
        ' Before the "|" is the state after the adds; after it, the state once the right tree has
        ' been emptied.
        InEntryDomain(Sub(domain) Assert.Equal("Volumes,LUNs / LUNs,Volumes / False| /  / False", domain.GetData("steps")), "WordScenario", "Again")
    End Sub

    <Fact>
    Public Sub APresetFillsTheListInItsOrder()
        InEntryDomain(Sub(domain)
                          ' The presets set the right list's order, while the disabled part is
                          ' alphabetical; both presets start with RDS_Title, so Generate is on.
                          Assert.Equal({"RDS_Title,LUNs,Zoning / LUNs,RDS_Title,Zoning / True",
                                        "RDS_Title,Controllers,Aggregates,Volumes,LUNs,Zoning,CIFS_Shares,Closing_Last_Page / " &
                                        "Aggregates,CIFS_Shares,Closing_Last_Page,Controllers,LUNs,RDS_Title,Volumes,Zoning / True"}, CStr(domain.GetData("steps")).Split("|"c))
                      End Sub, "WordScenario", "Preset")
    End Sub

    <Fact>
    Public Sub GenerateWritesTheMergedDocument()
        InEntryDomain(Sub(domain)
                          Assert.Single(CStr(domain.GetData("dialogs")).Split("|"c))
                          ' The format is plug-in id, the numeric metric code and
                          ' customer/project.
                          Assert.Equal(StorageDesignStudioPlugin.PLUGIN_ID & ":" & CInt(MetricCode.SDS_DocOutput) & ":Acme/Refresh", domain.GetData("metrics"))
                          Dim doc As String = CStr(domain.GetData("doc"))
                          Assert.NotNull(doc)
                          ' The design's values merged, a row each; the sections of empty tables (several in a row) removed.
                          For Each strWanted As String In {"#property _SiteName=HQ", "Storage Design: Refresh", "Prepared for Acme, 1 Main St", "Controller filer1: FAS3050",
                                                           "Controller filer2: FAS3050", "14 x 300GB FC, RAID-DP, usable 908 GB", "Volume vol2 on aggr1: 200 GB", "LUN lun1: 0 GB, windows"}
                              ' Each design value appears merged as plain text.
                              Assert.Contains(strWanted, doc)
                          Next
                          ' No raw field codes remain, and the sections for empty tables are gone.
                          For Each strGone As String In {"MERGEFIELD", "DOCPROPERTY", "SnapDrive", "Disk allocation", "FC Zoning", "CIFS Shares"}
                              Assert.DoesNotContain(strGone, doc)
                          Next
                          ' A later module's first paragraph joins the paragraph before it, once.
                          Assert.Single(Text.RegularExpressions.Regex.Matches(doc, "Storage Controllers"))
                          ' The tables checked by the "views" flag are absent after generation.
                          Assert.False(CBool(domain.GetData("views")))
                      End Sub, "WordScenario", "Generate")
    End Sub

End Class
