' Runs end-to-end My Portfolio scenarios inside the live main window and checks what they leave
' behind. Each scenario class has a shared Run that makes a fresh folder with ExchFolder, writes
' portfolio files into it, points the MyPortfolioDefault setting at one of them, and drives the
' window through RunMainWindow and menu clicks. Results are stored as strings with
' AppDomain.SetData under fixed keys, and the folder is deleted at the end. The matching Fact
' hands the scenario's class name to InEntryDomain and compares the stored values with expected
' text. Dialogs must be answered with ExchAnswer before the click that shows them, and message
' texts gathered along the way pile up in the shared ExchMessages list.
Imports System.IO
Imports Syncfusion.Windows.Forms.Tools

' My Portfolio's files and exchanges in the running program: the File menu's portfolio items, a
' solution exported and imported back, files from the command line, plug-in data sent to it and
' opened from it again.
Public Module PortfolioExchange
    ' The texts of the message boxes answered by ExchAnswer, in turn.
    Public ReadOnly ExchMessages As New List(Of String)

    ' Answers the next dialogs in turn: a file dialog gets strFile typed as its file name first.
    Public Function ExchAnswer(ByVal strFile As String, ByVal ParamArray results As DialogResult()) As ModalAnswer
        ' The Fill callback gets each answered dialog form. It records the form's message text if
        ' there is one, then types strFile into its file-name box. When strFile is Nothing, the
        ' box's text is set to Nothing.
        Return New ModalAnswer(results) With {.Fill = Sub(f)
                                                          ' The non-public field is looked up by name on the
                                                          ' dialog's own runtime type. GetField gives Nothing
                                                          ' where that type has no such field, so only forms
                                                          ' that carry it add an entry, in the order they are
                                                          ' shown.
                                                          Dim text As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                          If text IsNot Nothing Then ExchMessages.Add(CStr(text.GetValue(f)))
                                                          ' The exact-type test skips subclasses of ComboBox,
                                                          ' and DropDown style leaves the box editable. The
                                                          ' first box that passes both tests is taken as the
                                                          ' file-name box.
                                                          Dim name As ComboBox = f.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                                                          If name IsNot Nothing Then name.Text = strFile
                                                      End Sub}
    End Function

    ' Runs a menu item of the window.
    Public Sub ExchClick(ByVal form As Form, ByVal strItem As String)
        ' Member resolves the item by its field name on the form. PerformClick runs the item's
        ' Click handlers as a user click would, including any modal dialogs they open, so the
        ' answers must already be queued.
        CType(Member(form, strItem), ToolStripItem).PerformClick()
    End Sub

    ' A new folder for a scenario's files, where Mono's file dialogs start (else in the folder they
    ' last used, kept in ~/.mono/mwf_config, or on the Desktop, which may not be there).
    Public Function ExchFolder() As String
        ' The GUID in the name keeps each scenario's files apart. Run deletes the folder
        ' recursively at the end, together with everything written into it.
        Dim strDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "exchange-" & Guid.NewGuid().ToString())).FullName
        ' The internal MWFConfig type is found by name in the Windows Forms assembly, and its
        ' shared SetValue is invoked with no target. It stores strDir as FileDialog's LastFolder,
        ' so the next file dialog opens there.
        GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig").GetMethod("SetValue").Invoke(Nothing, New Object() {"FileDialog", "LastFolder", strDir})
        Return strDir
    End Function

    ''' <summary>
    ''' Builds a portfolio with one top-level folder per label after the Modeling folder that
    ''' createNewPortfolio supplies. It saves the portfolio to strFile and returns the root. For
    ''' example, passing "Suppliers" reads back as Modeling,Suppliers, and passing no labels leaves
    ''' Modeling alone.
    ''' </summary>
    Public Function ExchPortfolio(ByVal strFile As String, ByVal ParamArray folders As String()) As MyPortfolioRoot
        Dim root As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createNewPortfolio()
        For Each strFolder As String In folders
            ' Passing root to the constructor attaches the folder as root's next child, so the
            ' local is not used after this line.
            Dim folder As New MyPortfolioFolder(root, False) With {.Label = strFolder}
        Next
        ' The .clv is written through Save_Zipped_XML without an XML declaration.
        Save_Zipped_XML(strFile, root.toXML(""))
        Return root
    End Function

    ' My Portfolio's window, its tree and the labels below a node.
    Public Function ExchProjects() As Form
        ' The window is looked up on every call rather than kept. Close disposes it (see the
        ' closing check below), and a later Open or New shows another one.
        Return DefaultForm("frmProjects")
    End Function

    Public Function ExchTree() As TreeViewAdv
        ' Nodes(0) is the portfolio root, and its children follow the root's folders in order, so
        ' Nodes(0).Nodes(0) is Modeling.
        Return CType(Member(ExchProjects(), "tvProjects"), TreeViewAdv)
    End Function

    Public Function ExchLabels(ByVal node As TreeNodeAdv) As String
        ' Only direct children are listed, comma-joined, and a leaf gives "". For example, a root
        ' holding Modeling and Suppliers gives "Modeling,Suppliers".
        Return String.Join(",", node.Nodes.Cast(Of TreeNodeAdv)().Select(Function(n) n.Text))
    End Function

    ' Which of the File menu's New, Open, Save, Save As and Close are enabled, e.g. "00111".
    Public Function ExchMenus(ByVal main As Form) As String
        ' Digits follow the order New, Open, Save, Save As, Close. "00111" is what the scenarios
        ' see with a portfolio open, and "11000" is what they see with none. The Save item's field
        ' name carries a trailing 1.
        Return String.Concat({"NewPortfolioToolStripMenuItem", "OpenPortfolioToolStripMenuItem", "SavePortfolioToolStripMenuItem1", "SavePortfolioAsToolStripMenuItem", "ClosePortfolioToolStripMenuItem"}.Select(Function(s) If(CType(Member(main, s), ToolStripItem).Enabled, "1", "0")))
    End Function

    ' The titles of the documents docked in the main window.
    Public Function ExchDocuments(ByVal main As Form) As String
        ' The Documents of the docking panel are cast to Form and their titles comma-joined. With
        ' nothing docked the result is "", which the load-failure Fact relies on.
        Return String.Join(",", CType(Member(main, "pnlMainWnd"), WeifenLuo.WinFormsUI.Docking.DockPanel).Documents.Cast(Of Form)().Select(Function(f) f.Text))
    End Function

    Public Function ExchDefault() As String
        ' Reads the same setting the scenarios write before starting the window. CStr of a Nothing
        ' value stays Nothing.
        Return CStr(SynergySettings.Instance.getValue("MyPortfolio", "MyPortfolioDefault", Nothing))
    End Function
End Module

' File > Open, Save As, Close and New, with the question whether the file becomes the default.
Public Class PortfolioFileMenuScenario
    ''' <summary>
    ''' Opens other.clv over the default, saves it as copy.clv, edits and saves again, closes, then
    ''' creates new.clv. The files are checked on disk after the window has closed.
    ''' </summary>
    Public Shared Sub Run(ByVal args As String())
        ' The current AppDomain's data slots carry the results out. The Fact reads the same keys.
        Dim data As AppDomain = AppDomain.CurrentDomain
        Dim strDir As String = ExchFolder()
        Dim strDefault As String = Path.Combine(strDir, "default.clv")
        Dim strOther As String = Path.Combine(strDir, "other.clv")
        ExchPortfolio(strDefault, "Customers")
        ExchPortfolio(strOther, "Suppliers")
        ' Start-up loads default.clv, so "Open" later replaces a portfolio that is already
        ' showing.
        SynergySettings.Instance.setValue("MyPortfolio", "MyPortfolioDefault", strDefault)
        ' The two results answer the dialogs shown while the window starts. Only after that does
        ' the Sub receive the main form.
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                ' Open: the file dialog, then Yes makes the file the default.
                ExchAnswer(strOther, DialogResult.OK, DialogResult.Yes)
                ExchClick(main, "OpenPortfolioToolStripMenuItem")
                ' The Fact expects other.clv in the title, Modeling,Suppliers in the tree,
                ' other.clv as the new default after the Yes, and "00111".
                data.SetData("opened", ExchProjects().Text & "|" & ExchLabels(ExchTree().Nodes(0)) & "|" & ExchDefault() & "|" & ExchMenus(main))
                ' Save As writes the tree to the new file (AddExtension gives it .clv); No keeps the default.
                ExchAnswer(Path.Combine(strDir, "copy"), DialogResult.OK, DialogResult.No)
                ExchClick(main, "SavePortfolioAsToolStripMenuItem")
                ' A later Save writes the new file too.
                CType(ExchTree().Nodes(0).Nodes(1).Tag, MyPortfolioNode).Label = "Vendors"
                ExchClick(main, "SavePortfolioToolStripMenuItem1")
                data.SetData("savedAs", ExchProjects().Text & "|" & ExchDefault())
                ' Close with nothing changed asks nothing and gives New and Open back.
                Dim closing As Form = ExchProjects()
                ExchClick(main, "ClosePortfolioToolStripMenuItem")
                data.SetData("closedPortfolio", closing.IsDisposed & "|" & ExchMenus(main))
                ' New: an empty portfolio in the file named, made the default and opened.
                ExchAnswer(Path.Combine(strDir, "new.clv"), DialogResult.OK, DialogResult.Yes)
                ExchClick(main, "NewPortfolioToolStripMenuItem")
                ' The Fact expects new.clv in the title and as the default, a tree holding only
                ' Modeling, and "00111".
                data.SetData("new", ExchProjects().Text & "|" & ExchLabels(ExchTree().Nodes(0)) & "|" & ExchDefault() & "|" & ExchMenus(main))
            End Sub)
        ' Reads a portfolio file straight from disk once the window is gone and joins its
        ' top-level labels.
        Dim labels As Func(Of String, String) = Function(s) String.Join(",", MyPortfolioNodeFactory.Instance.createFromXmlDocument(Path.Combine(strDir, s)).Children.Select(Function(c) c.Label))
        data.SetData("copy", labels("copy.clv") & "|" & labels("other.clv"))
        ' The folder path is stored so the Fact can rebuild the exact full paths it expects.
        data.SetData("dir", strDir)
        Directory.Delete(strDir, True)
    End Sub
End Class

' A missing default portfolio and an invalid file opened give the window's own messages, and it closes.
Public Class PortfolioLoadFailureScenario
    ''' <summary>
    ''' Points the default at a file that does not exist, opens it, then opens an invalid file. The
    ''' titles, the docked documents, the menus and every message text are recorded.
    ''' </summary>
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        Dim strDir As String = ExchFolder()
        Dim strMissing As String = Path.Combine(strDir, "missing.clv")
        Dim strInvalid As String = Path.Combine(strDir, "invalid.clv")
        ' Plain, unzipped text with an empty root element. The window reports it as not a valid
        ' portfolio.
        File.WriteAllText(strInvalid, "<MyPortfolioRoot/>")
        SynergySettings.Instance.setValue("MyPortfolio", "MyPortfolioDefault", strMissing)
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                ' No file dialog is expected here, so no name is given. OK dismisses the
                ' load-failure message.
                Dim missing As ModalAnswer = ExchAnswer(Nothing, DialogResult.OK)
                ExchClick(main, "MyPortfolioToolStripMenuItem")
                ' Lets pending window messages run before the docked documents are read. The Fact
                ' expects none to remain.
                Application.DoEvents()
                data.SetData("missing", missing.Title & "|" & ExchDocuments(main) & "|" & ExchMenus(main))
                ' Open: the file dialog, No keeps the default, then the message.
                Dim invalid As ModalAnswer = ExchAnswer(strInvalid, DialogResult.OK, DialogResult.No, DialogResult.OK)
                ExchClick(main, "OpenPortfolioToolStripMenuItem")
                Application.DoEvents()
                ' Replacing the random folder with "<dir>" makes the value fixed across runs.
                data.SetData("invalid", invalid.Title & "|" & ExchDocuments(main) & "|" & ExchDefault().Replace(strDir, "<dir>") & "|" & ExchMenus(main))
            End Sub)
        ' Message line breaks become spaces so the whole sequence compares as one line.
        data.SetData("messages", String.Join("|", ExchMessages).Replace(strDir, "<dir>").Replace(vbCrLf, " "))
        Directory.Delete(strDir, True)
    End Sub
End Class

' A solution exported to .eldata and imported back: each answer to the questions for a solution
' id or a data id that is already in My Portfolio; Close then offers to save the changes.
Public Class PortfolioSolutionExchangeScenario
    ''' <summary>
    ''' Builds a portfolio whose Modeling result and a Customers solution share data-1, exports that
    ''' solution, and imports it back into Customers five times with different answers. It then
    ''' tries a non-solution file and closes with save.
    ''' </summary>
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        Dim strDir As String = ExchFolder()
        Dim strDefault As String = Path.Combine(strDir, "default.clv")
        Dim strExport As String = Path.Combine(strDir, "array")
        Dim root As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createNewPortfolio()
        Dim result As New MyPortfolioDataRootNode(root.Children(0)) With {.Label = "Result", .NodeType = "sample.Alpha"}
        ' The Modeling result and the solution's Design share data-1. This shared id is what
        ' raises the data-id question on import.
        result.Specifications.DataID = "data-1"
        Dim customers As New MyPortfolioFolder(root, False) With {.Label = "Customers"}
        ' The solution is attached under Customers, so it becomes that folder's first child.
        Dim solution As MyPortfolioSolution = MyPortfolioNodeFactory.Instance.createSolutionNode(customers)
        solution.Label = "Array"
        solution.SolutionID = "solution-1"
        Dim design As New MyPortfolioDataRootNode(solution) With {.Label = "Design", .NodeType = "sample.Alpha"}
        design.Specifications.DataID = "data-1"
        Save_Zipped_XML(strDefault, root.toXML(""))
        SynergySettings.Instance.setValue("MyPortfolio", "MyPortfolioDefault", strDefault)
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                ExchClick(main, "MyPortfolioToolStripMenuItem")
                Dim projects As Form = ExchProjects()
                Dim tv As TreeViewAdv = ExchTree()
                Dim tnCustomers As TreeNodeAdv = tv.Nodes(0).Nodes(1)
                ' The solutions in Customers and the Modeling result, by their ids.
                Dim ids As Func(Of MyPortfolioNode, String) = Function(n) If(TypeOf n Is MyPortfolioSolution, If(CType(n, MyPortfolioSolution).SolutionID = "solution-1", "s1", "copy of " & CType(n, MyPortfolioSolution).CopiedFromSolutionID), "") &
                                                                         If(TypeOf n.Children(0) Is MyPortfolioDataRootNode, "/" & If(CType(n.Children(0), MyPortfolioDataRootNode).Specifications.DataID = "data-1", "d1", "new"), "")
                ' ids gives "s1" for the original solution or "copy of" plus the source id for an
                ' import. It then adds "/d1" or "/new" for the node's first child's data id, so
                ' every node passed must have a child. The folder part is empty for Modeling, so
                ' the starting state reads "s1/d1 /d1".
                Dim state As Func(Of String) = Function() String.Join(",", tnCustomers.Nodes.Cast(Of TreeNodeAdv)().Select(Function(n) ids(CType(n.Tag, MyPortfolioNode)))) & " " & ids(CType(tv.Nodes(0).Nodes(0).Tag, MyPortfolioNode))
                tv.SelectedNode = tnCustomers.Nodes(0)
                ' The export name has no extension, and the exported file is later read as
                ' array.eldata.
                ExchAnswer(strExport, DialogResult.OK)
                ExchClick(projects, "mnuSolutionExportSolution")
                ' Import into Customers, answering the file dialog and then the questions in turn.
                Dim steps As New List(Of String)
                ' Each set follows the file dialog's OK. In turn, the Fact expects: No at the
                ' first question imports nothing. Cancel at Solution Already There stops. No at
                ' Data Already There stops. Three Yes add a copy ahead of s1, and that copy and
                ' the Modeling result both show "/new". Yes then No stops again.
                For Each answers As DialogResult() In {({DialogResult.No}), ({DialogResult.Yes, DialogResult.Cancel}), ({DialogResult.Yes, DialogResult.Yes, DialogResult.No}),
                                                       ({DialogResult.Yes, DialogResult.Yes, DialogResult.Yes}), ({DialogResult.Yes, DialogResult.No})}
                    ' The import goes into the selected node, and Customers is reselected on every
                    ' pass.
                    tv.SelectedNode = tnCustomers
                    Dim import As ModalAnswer = ExchAnswer(strExport & ".eldata", {DialogResult.OK}.Concat(answers).ToArray())
                    ExchClick(projects, "mnuProjectsImportSolution")
                    ' Skip(1) drops the file dialog's title, leaving only the question titles.
                    steps.Add(String.Join("/", import.Titles.Skip(1)) & ": " & state())
                Next
                ' A file that is no solution.
                tv.SelectedNode = tnCustomers
                ' The default .clv is not a solution file. It gets the Invalid Solution File
                ' message, and the tree is left unchanged.
                Dim invalid As ModalAnswer = ExchAnswer(strDefault, DialogResult.OK, DialogResult.Yes, DialogResult.OK)
                ExchClick(projects, "mnuProjectsImportSolution")
                steps.Add(String.Join("/", invalid.Titles.Skip(1)) & ": " & state())
                data.SetData("steps", String.Join("|", steps))
                ' Close asks whether to save the changes: Yes writes them.
                Dim closing As ModalAnswer = ExchAnswer(Nothing, DialogResult.Yes)
                ExchClick(main, "ClosePortfolioToolStripMenuItem")
                data.SetData("closing", closing.Title)
            End Sub)
        ' The export is read back after the window has closed. The Fact expects it to start with
        ' an XML declaration and to hold solution-1 with Design first.
        Dim exported As MyPortfolioNode = MyPortfolioNodeFactory.Instance.createNodeFromXmlDocument(strExport & ".eldata")
        data.SetData("exported", File.ReadAllText(strExport & ".eldata").StartsWith("<?xml") & ":" & CType(exported, MyPortfolioSolution).SolutionID & ":" & exported.Children(0).Label)
        Dim saved As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createFromXmlDocument(strDefault)
        ' After Close's Yes, default.clv holds the copy first with a different id and then the
        ' original, giving "False,True".
        data.SetData("saved", String.Join(",", saved.Children(1).Children.Select(Function(c) CType(c, MyPortfolioSolution).SolutionID = "solution-1")))
        Directory.Delete(strDir, True)
    End Sub
End Class

' Files named on the command line, by the first launch or handed on by a later one, are imported
' into the Modeling folder.
Public Class PortfolioCommandLineScenario
    ''' <summary>
    ''' Simulates a first launch with first.eldata on its command line and a later launch handing on
    ''' second.eldata. Both solutions are expected to land in Modeling.
    ''' </summary>
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        Dim strDir As String = ExchFolder()
        Dim strDefault As String = Path.Combine(strDir, "default.clv")
        ExchPortfolio(strDefault, "Customers")
        SynergySettings.Instance.setValue("MyPortfolio", "MyPortfolioDefault", strDefault)
        For Each strName As String In {"first", "second"}
            ' The solutions have no parent and are given their own ids before being written as
            ' plain XML.
            Dim solution As New MyPortfolioSolution(Nothing) With {.Label = strName}
            solution.updateSolutionID()
            File.WriteAllText(Path.Combine(strDir, strName & ".eldata"), solution.toXML(""))
        Next
        ' The application object is created through its non-public constructor (the True argument)
        ' from its type name.
        Dim app As Object = Activator.CreateInstance(SynergyAssembly.GetType("com.galdalor.pelnevan.synergy.framework.My.MyApplication"), True)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' OnInitialize is given the first launch's arguments before the window starts, so the
        ' import happens during start-up. Its question takes the third start-up answer.
        app.GetType().GetMethod("OnInitialize", flags).Invoke(app, New Object() {New ObjectModel.ReadOnlyCollection(Of String)({Path.Combine(strDir, "first.eldata")})})
        ' The import's question comes after the start-up dialogs.
        RunMainWindow({DialogResult.Yes, DialogResult.OK, DialogResult.Yes},
            Sub(main)
                Dim tnModeling As TreeNodeAdv = ExchTree().Nodes(0).Nodes(0)
                ' The Fact expects "first" to be in Modeling once the window is up.
                data.SetData("first", ExchLabels(tnModeling))
                Dim second As ModalAnswer = ExchAnswer(Nothing, DialogResult.Yes)
                ' The event arguments stand for a later launch whose command line names
                ' second.eldata. The second argument asks to bring the window forward.
                Dim nextLaunch As New ApplicationServices.StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({Path.Combine(strDir, "second.eldata")}), True)
                ' Invokes the next-instance handler directly, with the application object as
                ' sender.
                app.GetType().GetMethod("MyApplication_StartupNextInstance", flags).Invoke(app, New Object() {app, nextLaunch})
                ' The Fact expects second after first in Modeling, with the root's folders
                ' unchanged.
                data.SetData("second", second.Title & ":" & ExchLabels(tnModeling) & ":" & ExchLabels(ExchTree().Nodes(0)))
            End Sub)
        Directory.Delete(strDir, True)
    End Sub
End Class

' A plug-in's data sent to My Portfolio lands in a new result folder, or replaces the result it
' came from; double-click and "Open with" open it again in the plug-in.
Public Class PortfolioPluginDataScenario
    ''' <summary>
    ''' Sends a plug-in result to the portfolio, sends it again with each answer, then opens it back
    ''' by double-click and through "Open with".
    ''' </summary>
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        Dim strDir As String = ExchFolder()
        Dim strDefault As String = Path.Combine(strDir, "default.clv")
        ' No folders are named, so the portfolio holds only Modeling.
        ExchPortfolio(strDefault)
        SynergySettings.Instance.setValue("MyPortfolio", "MyPortfolioDefault", strDefault)
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                Dim plugin As SynergyPlugin = CType(SynergyPluginManager.findPlugin("sample.Alpha"), SynergyPlugin)
                Dim result As New MyPortfolioDataRootNode(Nothing) With {.Label = "Result", .NodeType = "sample.Alpha"}
                result.Specifications.PluginID = "sample.Alpha"
                ' A fresh data id is given before the first send. Later sends reuse the same
                ' object, and so the same id, which is what triggers the question.
                result.Specifications.updateDataID()
                plugin.copyDataToMyPortfolio(result)
                Dim tv As TreeViewAdv = ExchTree()
                Dim tnModeling As TreeNodeAdv = tv.Nodes(0).Nodes(0)
                ' Result folder names start with "New Result: " followed by varying text. Only
                ' that prefix is kept, so for example the first send reads "New Result(Result)".
                Dim folders As Func(Of String) = Function() String.Join(",", tnModeling.Nodes.Cast(Of TreeNodeAdv)().Select(Function(n) If(n.Text.StartsWith("New Result: "), "New Result", n.Text) & "(" & ExchLabels(n) & ")"))
                Dim steps As New List(Of String) From {folders() & " " & tv.SelectedNode.Text}
                ' The same result again: Cancel keeps it, No overwrites it in place, Yes adds it as a new result.
                For Each answer As DialogResult In {DialogResult.Cancel, DialogResult.No, DialogResult.Yes}
                    ' The label shows which send reached the tree. The Fact expects Cancel to
                    ' change nothing, No to turn the first folder's result into "Result No", and
                    ' Yes to add a second folder holding "Result Yes".
                    result.Label = "Result " & answer.ToString()
                    Dim question As ModalAnswer = ExchAnswer(Nothing, answer)
                    plugin.copyDataToMyPortfolio(result)
                    steps.Add(question.Title & ": " & folders())
                Next
                data.SetData("received", String.Join("|", steps))
                ' Double-click on the first result opens it in its plug-in.
                Dim tnResult As TreeNodeAdv = tnModeling.Nodes(0).Nodes(0)
                ' This is the first folder's result, which by now is "Result No".
                tv.SelectedNode = tnResult
                Dim bounds As Drawing.Rectangle = tnResult.Bounds
                ' DoubleClick's arguments carry no position, so the pointer is placed at the
                ' node's centre in screen coordinates. For example, bounds at (20,40) sized 60×16
                ' give the client point (50,48).
                Cursor.Position = tv.PointToScreen(New Drawing.Point(bounds.X + bounds.Width \ 2, bounds.Y + bounds.Height \ 2))
                Handle(ExchProjects(), "tvProjects_DoubleClick")
                ' Open with: the right-click menu offers the plug-ins that handle the data.
                ExchProjects().GetType().GetMethod("tvProjects_MouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ExchProjects(), New Object() {tv, New MouseEventArgs(MouseButtons.Right, 1, bounds.X, bounds.Y, 0)})
                ' ToolStripManager's private shared list of weak references is read to find the
                ' context menu the right-click opened. Last takes the final live, visible
                ' ContextMenuStrip in that list.
                Dim toolstrips As IEnumerable(Of WeakReference) = CType(GetType(ToolStripManager).GetField("toolstrips", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), IEnumerable(Of WeakReference))
                Dim menu As ContextMenuStrip = toolstrips.Select(Function(w) TryCast(w.Target, ContextMenuStrip)).Last(Function(m) m IsNot Nothing AndAlso m.Visible)
                ' ToolStripItem.ToString gives the item's text, so the join lists the matching
                ' captions.
                data.SetData("menu", String.Join(",", menu.Items.Cast(Of ToolStripItem)().Where(Function(i) i.Text.StartsWith("Open with"))))
                menu.Items(0).PerformClick()
                ' Lists the docked SynergyForms titled "Alpha" with the plug-in version masked as
                ' V, each with the label of the node it was cloned from.
                data.SetData("opened", String.Join("|", CType(Member(main, "pnlMainWnd"), WeifenLuo.WinFormsUI.Docking.DockPanel).Documents.OfType(Of SynergyForm)().Where(Function(f) f.Text.StartsWith("Alpha")).Select(Function(f) f.Text.Replace(plugin.getPluginVersion().ToString(), "V") & ":" & CType(Member(f, "mpCloneFrom"), MyPortfolioDataRootNode).Label)))
            End Sub)
        Directory.Delete(strDir, True)
    End Sub
End Class

Public Class PortfolioExchangeTests

    <Fact>
    Public Sub FileMenuOpensSavesAsClosesAndCreatesPortfolios()
        ' Paths are rebuilt from the stored folder because each run uses a fresh GUID folder.
        InEntryDomain(Sub(domain)
                          Dim strDir As String = CStr(domain.GetData("dir"))
                          Assert.Equal("My Portfolio -- " & Path.Combine(strDir, "other.clv") & "|Modeling,Suppliers|" & Path.Combine(strDir, "other.clv") & "|00111", domain.GetData("opened"))
                          Assert.Equal("My Portfolio -- " & Path.Combine(strDir, "copy.clv") & "|" & Path.Combine(strDir, "other.clv"), domain.GetData("savedAs"))
                          Assert.Equal("Modeling,Vendors|Modeling,Suppliers", domain.GetData("copy"))
                          ' The old window is disposed, and with no portfolio open only New and
                          ' Open are enabled.
                          Assert.Equal("True|11000", domain.GetData("closedPortfolio"))
                          Assert.Equal("My Portfolio -- " & Path.Combine(strDir, "new.clv") & "|Modeling|" & Path.Combine(strDir, "new.clv") & "|00111", domain.GetData("new"))
                      End Sub, "PortfolioFileMenuScenario")
    End Sub

    <Fact>
    Public Sub MissingOrInvalidPortfolioGivesItsMessageAndCloses()
        InEntryDomain(Sub(domain)
                          Assert.Equal("Cannot Load My Portfolio||11000", domain.GetData("missing"))
                          ' After No, the default is still the missing file.
                          Assert.Equal("Cannot Load My Portfolio||<dir>/missing.clv|11000", domain.GetData("invalid"))
                          Assert.Equal("My Portfolio could not be loaded from <dir>/missing.clv  The file does not exist.|" &
                                       "Would you like to set '<dir>/invalid.clv' as the default Synergy 'My Portfolio'?|" &
                                       "My Portfolio could not be loaded from <dir>/invalid.clv  The file is not a valid portfolio.", domain.GetData("messages"))
                      End Sub, "PortfolioLoadFailureScenario")
    End Sub

    <Fact>
    Public Sub SolutionExportsAndImportsBackWithItsConflictQuestions()
        InEntryDomain(Sub(domain)
                          Assert.Equal("True:solution-1:Design", domain.GetData("exported"))
                          Assert.Equal("Import Solution: s1/d1 /d1|" &
                                       "Import Solution/Solution Already There: s1/d1 /d1|" &
                                       "Import Solution/Solution Already There/Data Already There: s1/d1 /d1|" &
                                       "Import Solution/Solution Already There/Data Already There: copy of solution-1/new,s1/d1 /new|" &
                                       "Import Solution/Solution Already There: copy of solution-1/new,s1/d1 /new|" &
                                       "Import Solution/Invalid Solution File: copy of solution-1/new,s1/d1 /new", domain.GetData("steps"))
                          Assert.Equal("Save Synergy 'My Portfolio' Changes?", domain.GetData("closing"))
                          ' The copy comes first with a different solution id, then the original.
                          Assert.Equal("False,True", domain.GetData("saved"))
                      End Sub, "PortfolioSolutionExchangeScenario")
    End Sub

    <Fact>
    Public Sub CommandLineFilesAreImportedIntoModeling()
        InEntryDomain(Sub(domain)
                          Assert.Equal("first", domain.GetData("first"))
                          Assert.Equal("Import Solution:first,second:Modeling,Customers", domain.GetData("second"))
                      End Sub, "PortfolioCommandLineScenario")
    End Sub

    <Fact>
    Public Sub PluginDataLandsInMyPortfolioAndOpensInItsPlugin()
        InEntryDomain(Sub(domain)
                          Assert.Equal("New Result(Result) Result|" &
                                       "Create new result?: New Result(Result)|" &
                                       "Create new result?: New Result(Result No)|" &
                                       "Create new result?: New Result(Result No),New Result(Result Yes)", domain.GetData("received"))
                          Assert.Equal("Open with Alpha", domain.GetData("menu"))
                          ' The double-click and "Open with" each open a window, numbered (1) and
                          ' (2), both cloned from "Result No".
                          Assert.Equal("Alpha vV (1) - Copied from My Portfolio:Result No|Alpha vV (2) - Copied from My Portfolio:Result No", domain.GetData("opened"))
                      End Sub, "PortfolioPluginDataScenario")
    End Sub

End Class
