' The tree jobs of My Portfolio, driven through the running program's window: its menu items,
' its own handlers and its dialogs, on a portfolio written for each scenario.

' A plug-in whose results show in My Portfolio with a details control of its own.
Public Class DetailsPlugin
    Inherits TestPlugin
    Implements ISynergyPlugin
    ''' <summary>
    ''' The identifier Sample writes into each result's NodeType and Specifications.PluginID, so the
    ''' results it creates belong to this plug-in.
    ''' </summary>
    Public Const ID As String = "tests.Details"
    ''' <summary>
    ''' One label is shared by every handler: setDetailsData writes into it, and TreeDetailsScenario
    ''' checks whether the window's right-hand layout holds it, so its text shows which node was
    ''' last given to the plug-in.
    ''' </summary>
    Public Shared ReadOnly Details As New Label

    Public Overrides Function getPluginId() As String
        Return ID
    End Function
    Public Overrides Function getPluginName() As String
        Return "Details"
    End Function
    ''' <summary>
    ''' Shadows hides the base class member while Implements binds the interface member here, so
    ''' each time the window asks, it gets a new DetailsHandler.
    ''' </summary>
    Public Shadows Function getMyPortfolioDetailsHandler(ByVal mpNode As MyPortfolioNode) As IMyPortfolioDetailsHandler Implements ISynergyPlugin.getMyPortfolioDetailsHandler
        Return New DetailsHandler
    End Function
End Class

Public Class DetailsHandler
    Implements IMyPortfolioDetailsHandler
    ''' <summary>
    ''' Returns the shared label rather than a new control, so the scenario can find it by reference
    ''' among the pane's controls.
    ''' </summary>
    Public Function getDetailsControl(ByVal mpNode As MyPortfolioNode) As Control Implements IMyPortfolioDetailsHandler.getDetailsControl
        Return DetailsPlugin.Details
    End Function
    ''' <summary>
    ''' The 48-pixel width reaches the pane's icon box: the expected pane reads 48x32 for a result,
    ''' against 32x32 for a folder or a solution.
    ''' </summary>
    Public Function getDetailsIcon(ByVal mpNode As MyPortfolioNode) As Drawing.Image Implements IMyPortfolioDetailsHandler.getDetailsIcon
        Return New Drawing.Bitmap(48, 24)
    End Function
    Public Sub setDetailsData(ByVal mpNode As MyPortfolioNode) Implements IMyPortfolioDetailsHandler.setDetailsData
        ' For the node "Sizing A" the label reads "details of Sizing A", which is the text the
        ' pane check expects.
        DetailsPlugin.Details.Text = "details of " & mpNode.Label
    End Sub
End Class

' Opens a portfolio in the program's My Portfolio window and reaches its tree as the user does.
Public Class PortfolioTree
    ''' <summary>
    ''' The frmProjects form that shows the portfolio; its handlers, menus and controls are reached
    ''' on it by name.
    ''' </summary>
    Public ReadOnly Projects As Form
    Public ReadOnly Tree As Syncfusion.Windows.Forms.Tools.TreeViewAdv
    ''' <summary>
    ''' Scenarios store their findings here with SetData; the tests read them back by key from the
    ''' domain that ran the scenario.
    ''' </summary>
    Public Shared ReadOnly Data As AppDomain = AppDomain.CurrentDomain

    Private Sub New(ByVal projects As Form)
        Me.Projects = projects
        ' The tree control is reached through the form's member named tvProjects.
        Tree = CType(Member(projects, "tvProjects"), Syncfusion.Windows.Forms.Tools.TreeViewAdv)
    End Sub

    ' Customers > Acme (hardware, software, services, a note, an appointment, two results of the
    ' Details plug-in, the first authoritative) and Beta; Archive is hidden.
    Public Shared Function Sample() As MyPortfolioRoot
        ' Per the expected outlines, the new portfolio already holds the Modeling folder as its
        ' first child, so Customers becomes Children(1), an index the print scenario relies on.
        Dim root As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createNewPortfolio()
        Dim customers As New MyPortfolioFolder(root, False) With {.Label = "Customers"}
        Dim acme As MyPortfolioSolution = MyPortfolioNodeFactory.Instance.createSolutionNode(customers)
        acme.Label = "Acme"
        ' PublishedBy is set so the clipboard scenario can check that the pasted copy does not
        ' carry it over.
        acme.PublishedBy = "someone"
        Dim hw As New MyPortfolioHardware(acme) With {.Label = "FAS filer"}
        Dim sw As New MyPortfolioSoftware(acme) With {.Label = "ONTAP"}
        Dim sv As New MyPortfolioServices(acme) With {.Label = "Install srv"}
        Dim note As New MyPortfolioNote(acme) With {.Label = "Call back"}
        Dim appt As New MyPortfolioAppointment(acme) With {.Label = "Kick-off"}
        For Each strLabel As String In {"Sizing A", "Sizing B"}
            ' NodeType and PluginID both carry DetailsPlugin.ID, which is what gives these nodes
            ' the "Open with Details" menu and the plug-in's details pane.
            Dim result As New MyPortfolioDataRootNode(acme) With {.Label = strLabel, .NodeType = DetailsPlugin.ID}
            result.Specifications.PluginID = DetailsPlugin.ID
            ' Only "Sizing A" gets True, so the portfolio starts with exactly one authoritative
            ' result; the authoritative scenario and the cancelled paste both depend on that.
            result.Authoritative = strLabel = "Sizing A"
        Next
        Dim beta As MyPortfolioSolution = MyPortfolioNodeFactory.Instance.createSolutionNode(customers)
        beta.Label = "Beta"
        ' Hidden keeps Archive out of the tree until hidden nodes are shown, and out of the
        ' printed lines.
        Dim archive As New MyPortfolioFolder(root, False) With {.Label = "Archive", .Hidden = True}
        Return root
    End Function

    ' Runs act on the window showing root, saves, and gives back the portfolio as saved.
    Public Shared Function Run(ByVal root As MyPortfolioRoot, ByVal act As Action(Of PortfolioTree)) As MyPortfolioRoot
        ' A GUID name keeps repeated runs from sharing a file; the file is written zipped here and
        ' deleted once it has been read back.
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".clv")
        Save_Zipped_XML(strFile, root.toXML(""))
        ' Pointing the default-portfolio setting at the file makes the window open this portfolio
        ' and lets bbSave_Click write back into the same file.
        SynergySettings.Instance.setValue("MyPortfolio", "MyPortfolioDefault", strFile)
        ' The plug-in manager's private arrPlugins list is read by reflection and a DetailsPlugin
        ' is added to it, so the window finds a plug-in for the results that Sample created.
        Dim plugins As ArrayList = CType(GetType(SynergyPluginManager).GetField("arrPlugins", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(SynergyPluginManager.getInstance()), ArrayList)
        plugins.Add(New DetailsPlugin)
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                ' The main menu's My Portfolio item opens the window; DefaultForm then fetches the
                ' frmProjects instance it shows.
                CType(Member(main, "MyPortfolioToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                Dim t As New PortfolioTree(DefaultForm("frmProjects"))
                ' The whole tree starts expanded; scenarios that add or move nodes expand it again
                ' before they use node positions.
                t.Tree.ExpandAll()
                act(t)
                ' Saving while the window is still open is what puts act's changes into the file;
                ' the root that was passed in is not what Run returns.
                Handle(t.Projects, "bbSave_Click")
            End Sub)
        ' The result is parsed fresh from the saved file, so assertions see only what the save
        ' wrote, never the live objects.
        Dim saved As MyPortfolioRoot = MyPortfolioNodeFactory.Instance.createFromXmlDocument(strFile)
        IO.File.Delete(strFile)
        Return saved
    End Function

    Public Function Node(ByVal strText As String) As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
        ' Searches every level of the tree, not only the top; gives Nothing when no node has that
        ' text, which the scenarios use to check that a node is gone.
        Return find(Tree.Nodes, strText)
    End Function

    ''' <summary>
    ''' Depth-first pre-order: a node is checked before its children, and an earlier sibling's whole
    ''' subtree before a later sibling. With duplicate labels the first one in display order wins,
    ''' such as the original Acme ahead of its pasted copy further down Customers.
    ''' </summary>
    Private Shared Function find(ByVal nodes As Syncfusion.Windows.Forms.Tools.TreeNodeAdvCollection, ByVal strText As String) As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
        For Each tn As Syncfusion.Windows.Forms.Tools.TreeNodeAdv In nodes
            If tn.Text = strText Then Return tn
            Dim found As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = find(tn.Nodes, strText)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Public Function Sel(ByVal strText As String) As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
        ' An unknown text selects Nothing and returns Nothing.
        Tree.SelectedNode = Node(strText)
        Return Tree.SelectedNode
    End Function

    Public Function Menu(ByVal strName As String) As ToolStripMenuItem
        ' Items are looked up on the form by their field name, such as mnuAddHardware or
        ' mnuProjectsDelete.
        Return CType(Member(Projects, strName), ToolStripMenuItem)
    End Function

    ' Clicks the menu item on the node, answering the dialogs it opens; gives their titles.
    Public Function Click(ByVal strNode As String, ByVal strMenu As String, ByVal fill As Action(Of Form), ByVal ParamArray answers As DialogResult()) As String
        ' Selection comes first because the menu handlers act on the tree's selected node.
        Sel(strNode)
        Return Answer(Sub() Menu(strMenu).PerformClick(), fill, answers)
    End Function

    Public Shared Function Answer(ByVal act As Action, ByVal fill As Action(Of Form), ByVal ParamArray answers As DialogResult()) As String
        ' An empty answer list becomes a single OK. The ModalAnswer is created before act runs, so
        ' it is already in place when the first dialog opens; fill is handed to it to type values
        ' into that dialog.
        Dim a As New ModalAnswer(If(answers.Length = 0, {DialogResult.OK}, answers)) With {.Fill = fill}
        act()
        a.Done()
        ' An action that opens no dialog gives "", as shown by the empty entry the Modeling delete
        ' leaves at the end of "deleted".
        Return String.Join("|", a.Titles)
    End Function

    ' The point of a node on the screen.
    Public Function ScreenPoint(ByVal tn As Syncfusion.Windows.Forms.Tools.TreeNodeAdv) As Drawing.Point
        ' The point is four pixels in from the node's left edge and halfway down: bounds at X 20,
        ' Y 36 with height 18 give the client point (24, 45), which is then made a screen point.
        Return Tree.PointToScreen(New Drawing.Point(tn.Bounds.X + 4, tn.Bounds.Y + tn.Bounds.Height \ 2))
    End Function

    ' Runs one of the form's own tree handlers with its event's arguments.
    Public Sub Raise(ByVal strHandler As String, ByVal e As EventArgs)
        ' The handler is found by name whether it is public or not, and it is called with the tree
        ' as sender, the way the form's own event wiring would call it.
        Projects.GetType().GetMethod(strHandler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(Projects, New Object() {Tree, e})
    End Sub

    ' Right-clicks the node (the button's release, then the context menu request it makes); gives
    ' the one context menu that opens (closed again), or Nothing when none or more open.
    Public Function RightClick(ByVal strNode As String) As ContextMenuStrip
        ' The screen point goes into the message below; the client point goes to the mouse
        ' handlers, whose event arguments use tree coordinates.
        Dim pt As Drawing.Point = ScreenPoint(Node(strNode))
        Dim ptClient As Drawing.Point = Tree.PointToClient(pt)
        ' Both mouse handlers get the right button at the node's client point, so the form's code
        ' sees a press and a release over that node.
        Raise("tvProjects_MouseDown", New MouseEventArgs(MouseButtons.Right, 1, ptClient.X, ptClient.Y, 0))
        Raise("tvProjects_MouseUp", New MouseEventArgs(MouseButtons.Right, 1, ptClient.X, ptClient.Y, 0))
        ' lParam packs the screen point with Y in the high 16 bits and X in the low: the point
        ' (300, 200) gives (200 << 16) Or 300 = 13107500. The tree's own handle serves as both
        ' target and wParam.
        Dim m As Message = Message.Create(Tree.Handle, &H7B, Tree.Handle, New IntPtr((pt.Y << 16) Or pt.X))
        Dim args As Object() = {m}
        ' WndProc is protected, so it is invoked through reflection on Control; the tree then
        ' handles the message as if the system had sent it.
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tree, args)
        ' ToolStripManager keeps its tool strips in a private static list of weak references;
        ' reading that list finds whichever context menus opened, without knowing in advance which
        ' one it would be.
        Dim strips As IEnumerable = CType(GetType(ToolStripManager).GetField("toolstrips", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), IEnumerable)
        ' A reference whose target has been collected, or that points to another kind of strip,
        ' gives Nothing from TryCast and is dropped; only visible menus count.
        Dim shown As ContextMenuStrip() = strips.Cast(Of WeakReference)().Select(Function(w) TryCast(w.Target, ContextMenuStrip)).Where(Function(c) c IsNot Nothing AndAlso c.Visible).ToArray()
        For Each cms As ContextMenuStrip In shown
            ' Every open menu is closed, so the next right-click starts with none visible.
            cms.Close()
        Next
        ' No menu and several menus both give Nothing, so a caller cannot tell these two cases
        ' apart.
        Return If(shown.Length = 1, shown(0), Nothing)
    End Function

    ' The menu's name and its items that show, a disabled one marked with "-".
    Public Function Items(ByVal cms As ContextMenuStrip) As String
        ' The menu is matched by reference against each non-public instance field of the form. A
        ' menu with no such field gets an empty name, as the expected ":Open with Details|..." for
        ' the result nodes shows.
        Dim field As Reflection.FieldInfo = Projects.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).FirstOrDefault(Function(f) f.GetValue(Projects) Is cms)
        ' TrimStart removes leading underscores, so a field _mnuHardware reports as mnuHardware.
        ' Available leaves out hidden items, and a disabled Paste comes out as "-Paste".
        Return If(field Is Nothing, "", field.Name.TrimStart("_"c)) & ":" & String.Join("|", cms.Items.Cast(Of ToolStripItem)().Where(Function(i) i.Available).Select(Function(i) If(i.Enabled, "", "-") & i.Text))
    End Function

    ' The saved portfolio as label(type) lines, indented by depth.
    Public Shared Function Outline(ByVal mpNode As MyPortfolioNode, Optional ByVal strIndent As String = "") As String
        ' The type name loses "MyPortfolio", so MyPortfolioDataRootNode prints as "DataRootNode"
        ' and MyPortfolioRoot as "Root"; each depth adds one space, and each line ends with vbLf.
        Dim s As String = strIndent & mpNode.Label & "(" & mpNode.GetType().Name.Replace("MyPortfolio", "") & ")" & vbLf
        For Each mpChild As MyPortfolioNode In mpNode.Children
            s &= Outline(mpChild, strIndent & " ")
        Next
        Return s
    End Function
End Class

Public Class TreeEditScenario
    ''' <summary>
    ''' Starts from an empty new portfolio and builds it through menus and dialogs, then edits and
    ''' deletes. It stores the dialog titles under "added", "edited" and "deleted", the node states
    ''' under "state" and "built", and the saved outline plus the solution's customer and state.
    ''' </summary>
    Public Shared Sub Run(ByVal args As String())
        Dim d As AppDomain = PortfolioTree.Data
        Dim saved As MyPortfolioRoot = PortfolioTree.Run(MyPortfolioNodeFactory.Instance.createNewPortfolio(),
            Sub(t)
                Dim titles As New List(Of String)
                titles.Add(t.Click("My Portfolio", "mnuProjectsAddProjectFolder", Sub(f) CType(Member(f, "tbProjectName"), TextBox).Text = "Customers"))
                titles.Add(t.Click("Customers", "mnuProjectsAddSolution", Sub(f)
                                                                             ' The name is typed with spaces around it; later
                                                                             ' steps find the node as "Acme", so the value is
                                                                             ' trimmed somewhere before it reaches the tree.
                                                                             CType(Member(f, "tbSolutionName"), TextBox).Text = " Acme "
                                                                             CType(Member(f, "tbCustomerName"), TextBox).Text = "Acme Corp"
                                                                             CType(Member(f, "cbSolutionState"), ComboBox).SelectedItem = "As Sold"
                                                                         End Sub))
                titles.Add(t.Click("Acme", "mnuAddHardware", Sub(f) CType(Member(f, "tbHardwareName"), TextBox).Text = "FAS3140"))
                titles.Add(t.Click("Acme", "mnuAddSoftware", Sub(f) CType(Member(f, "tbSoftwareName"), TextBox).Text = "ONTAP"))
                titles.Add(t.Click("Acme", "mnuAddServices", Sub(f) CType(Member(f, "tbServiceName"), TextBox).Text = "Install"))
                titles.Add(t.Click("Acme", "mnuAddSolutionNote", Sub(f) CType(Member(f, "rtbNote"), RichTextBox).Text = "Call back"))
                titles.Add(t.Click("Acme", "mnuAddSolutionAppointment", Sub(f)
                                                                            CType(Member(f, "tbAppointmentName"), TextBox).Text = "Review"
                                                                            CType(Member(f, "dtpAppointmentDate"), DateTimePicker).Value = #1/15/2027#
                                                                        End Sub))
                ' A folder inside the solution, deleted later as "Site".
                titles.Add(t.Click("Acme", "mnuSolutionsAddProjectFolder", Sub(f) CType(Member(f, "tbProjectName"), TextBox).Text = "Site"))
                ' A cancelled dialog adds nothing.
                titles.Add(t.Click("Acme", "mnuAddHardware", Sub(f) CType(Member(f, "tbHardwareName"), TextBox).Text = "Cancelled", DialogResult.Cancel))
                d.SetData("added", String.Join(",", titles))
                ' The tree node's Tag holds the model object, here a MyPortfolioSolution whose
                ' state should be "As Sold".
                d.SetData("state", CType(t.Node("Acme").Tag, MyPortfolioSolution).SolutionState)

                ' Edits: the folder and the solution through their menus, the items by double-click.
                titles.Clear()
                titles.Add(t.Click("Customers", "mnuProjectsRenameProjectFolder", Sub(f) CType(Member(f, "tbProjectName"), TextBox).Text = "Clients"))
                titles.Add(t.Click("Acme", "mnuSolutionsRenameSolution", Sub(f)
                                                                             CType(Member(f, "tbSolutionName"), TextBox).Text = "Acme SAN"
                                                                             CType(Member(f, "cbSolutionState"), ComboBox).SelectedItem = "As Built"
                                                                         End Sub))
                Dim built As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = t.Node("Acme SAN")
                ' Records the renamed solution's left image indices, its text colour, and whether
                ' it is still selected; after the change to As Built the test expects
                ' "33:DarkGreen:True".
                d.SetData("built", String.Join(",", built.LeftImageIndices) & ":" & built.TextColor.Name & ":" & (t.Tree.SelectedNode Is built))
                ' Each triple names the node to edit, the name box in its dialog, and the new
                ' name.
                For Each pair As String() In {New String() {"FAS3140", "tbHardwareName", "FAS3170"}, New String() {"ONTAP", "tbSoftwareName", "ONTAP 8"}, New String() {"Install", "tbServiceName", "Install+"}}
                    Dim tn As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = t.Sel(pair(0))
                    ' The double-click handler gets only EventArgs.Empty and no mouse position, so
                    ' the cursor is placed over the node first.
                    Cursor.Position = t.ScreenPoint(tn)
                    titles.Add(PortfolioTree.Answer(Sub() t.Raise("tvProjects_DoubleClick", EventArgs.Empty), Sub(f) CType(Member(f, pair(1)), TextBox).Text = pair(2)))
                Next
                ' Sixty characters, more than the 50 the tree shows for a note.
                Dim strLong As String = New String("x"c, 60)
                Dim strOpened As String = Nothing
                titles.Add(t.Click("Call back", "mnuNotesEditNote", Sub(f)
                                                                        ' strOpened captures the text the edit dialog opened
                                                                        ' with; the test expects "Call back".
                                                                        strOpened = CType(Member(f, "rtbNote"), RichTextBox).Text
                                                                        CType(Member(f, "rtbNote"), RichTextBox).Text = strLong
                                                                    End Sub))
                titles.Add(t.Click("Review", "mnuAppointmentsEditAppointment", Sub(f)
                                                                                   CType(Member(f, "dtpAppointmentDate"), DateTimePicker).Value = #2/1/2027#
                                                                                   CType(Member(f, "cbRemindMe"), CheckBox).Checked = True
                                                                               End Sub))
                d.SetData("edited", String.Join(",", titles) & ":" & strOpened)

                ' Deletes: No keeps the node; the Modeling system folder asks nothing and stays.
                titles.Clear()
                ' No comes first and the node stays, so the next line can delete the same node;
                ' both lines record "Delete Services?".
                titles.Add(t.Click("Install+", "mnuDeleteServices", Nothing, DialogResult.No))
                titles.Add(t.Click("Install+", "mnuDeleteServices", Nothing, DialogResult.Yes))
                titles.Add(t.Click("ONTAP 8", "mnuDeleteSoftware", Nothing, DialogResult.Yes))
                ' A note's node shows its first 50 characters followed by "...", so the 60 x's are
                ' found as 50 x's and three dots.
                titles.Add(t.Click(strLong.Substring(0, 50) & "...", "mnuNotesDeleteNote", Nothing, DialogResult.Yes))
                titles.Add(t.Click("Review", "mnuAppointmentsDeleteAppointment", Nothing, DialogResult.Yes))
                titles.Add(t.Click("Site", "mnuProjectsDelete", Nothing, DialogResult.Yes))
                ' This title is not recorded; the solution exists only so that its delete can be
                ' checked.
                t.Click("Clients", "mnuProjectsAddSolution", Sub(f) CType(Member(f, "tbSolutionName"), TextBox).Text = "Lost deal")
                titles.Add(t.Click("Lost deal", "mnuDeleteSolution", Nothing, DialogResult.Yes))
                ' Deleting Modeling opens no dialog, which adds an empty title at the end of
                ' "deleted", and Modeling stays in the saved outline.
                titles.Add(t.Click("Modeling", "mnuProjectsDelete", Nothing, DialogResult.Yes))
                d.SetData("deleted", String.Join(",", titles))
            End Sub)
        d.SetData("saved", PortfolioTree.Outline(saved))
        ' Per the expected outline, Modeling is Children(0), so Clients is Children(1) and the
        ' renamed solution is its first child.
        Dim acme As MyPortfolioSolution = CType(saved.Children(1).Children(0), MyPortfolioSolution)
        d.SetData("acme", acme.CustomerName & "," & acme.SolutionState)
    End Sub
End Class

Public Class TreeClipboardScenario
    Public Shared Sub Run(ByVal args As String())
        Dim d As AppDomain = PortfolioTree.Data
        Dim acme As MyPortfolioSolution = Nothing
        Dim saved As MyPortfolioRoot = PortfolioTree.Run(PortfolioTree.Sample(),
            Sub(t)
                ' The live model object is kept so that its ids can later be compared with the
                ' copy read back from the file.
                acme = CType(t.Node("Acme").Tag, MyPortfolioSolution)
                t.Click("Acme", "mnuCopySolution", Nothing)
                ' Paste is offered only where the copy may go: not in a solution.
                d.SetData("menus", t.Items(t.RightClick("Beta")) & " / " & t.Items(t.RightClick("Customers")))
                ' The copy is added to the end of Customers, after Beta, which is why it is read
                ' back as Children(2).
                t.Click("Customers", "mnuProjectsPaste", Nothing)
                t.Click("FAS filer", "mnuCutHardware", Nothing)
                ' Acme's children are read right after the cut; the expected list no longer
                ' contains the hardware node.
                d.SetData("cut", String.Join(",", t.Node("Acme").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text)))
                ' The menu opened on Beta offers Paste for the cut hardware.
                d.SetData("menus", d.GetData("menus") & " / " & t.Items(t.RightClick("Beta")))
                t.Click("Beta", "mnuPasteSolution", Nothing)
                ' The cut is pasted once.
                d.SetData("menus", d.GetData("menus") & " / " & t.Items(t.RightClick("Acme")))
                d.SetData("pasted", String.Join(",", t.Node("Beta").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text)))
                ' Cancel in the choice of the authoritative result pastes nothing.
                t.Click("Sizing A", "mnuPluginRootCopy", Nothing)
                t.RightClick("Acme")
                ' Acme already has an authoritative result, so pasting the copied authoritative
                ' "Sizing A" asks which result to keep. The recorded title is "Select
                ' Authoritative Data", and Cancel leaves Acme unchanged.
                d.SetData("cancelled", t.Click("Acme", "mnuPasteSolution", Nothing, DialogResult.Cancel))
            End Sub)
        d.SetData("saved", PortfolioTree.Outline(saved))
        ' Customers holds Acme, Beta and then the pasted copy.
        Dim copy As MyPortfolioSolution = CType(saved.Children(1).Children(2), MyPortfolioSolution)
        Dim ids As New List(Of String)
        For Each mpSolution As MyPortfolioSolution In {acme, copy}
            Dim results As New ArrayList
            MyPortfolioUtil.findDataRootNodes(mpSolution, results, False)
            ' Each entry is a SolutionID followed by the DataID of each result. The copy's entry
            ' has three values, and the test checks that none of them appears in the original's
            ' entry.
            ids.Add(mpSolution.SolutionID & "," & String.Join(",", results.Cast(Of MyPortfolioDataRootNode)().Select(Function(r) r.Specifications.DataID)))
        Next
        d.SetData("ids", ids.ToArray())
        ' The copy points back to its source through CopiedFromSolutionID, and the "someone"
        ' publisher set on Acme is not carried over.
        d.SetData("copiedFrom", copy.CopiedFromSolutionID = acme.SolutionID AndAlso copy.PublishedBy Is Nothing)
    End Sub
End Class

Public Class TreeDragScenario
    Public Shared Sub Run(ByVal args As String())
        Dim d As AppDomain = PortfolioTree.Data
        Dim saved As MyPortfolioRoot = PortfolioTree.Run(PortfolioTree.Sample(),
            Sub(t)
                ' A Leads folder is added at the top level as a valid target for a solution.
                t.Click("My Portfolio", "mnuProjectsAddProjectFolder", Sub(f) CType(Member(f, "tbProjectName"), TextBox).Text = "Leads")
                t.Tree.ExpandAll()
                Dim results As New List(Of String)
                ' Pairs are a source and a target, tried in order so later pairs see earlier
                ' moves: the solution reaches Leads before the hardware is dragged onto Beta.
                For Each pair As String() In {New String() {"FAS filer", "Customers"}, New String() {"Sizing A", "My Portfolio"}, New String() {"Acme", "Beta"},
                                              New String() {"Customers", "Acme"}, New String() {"Acme", "Customers"},
                                              New String() {"Acme", "Leads"}, New String() {"FAS filer", "Beta"}}
                    Dim source As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = t.Node(pair(0))
                    ' The target's screen point is used because DragEventArgs carries screen
                    ' coordinates in a real drag.
                    Dim pt As Drawing.Point = t.ScreenPoint(t.Node(pair(1)))
                    ' The data object holds a node array containing the source, and both the
                    ' allowed and the requested effect are Move.
                    Dim e As New DragEventArgs(New DataObject(New Syncfusion.Windows.Forms.Tools.TreeNodeAdv() {source}), 0, pt.X, pt.Y, DragDropEffects.Move, DragDropEffects.Move)
                    t.Tree.SelectedNode = source
                    ' DragOver alone decides the effect: the expected results refuse the first
                    ' five pairs (hardware onto a folder, a result onto the root, a solution onto
                    ' a solution, a folder onto its own solution, a solution onto its current
                    ' folder) and accept only the last two.
                    t.Raise("tvProjects_DragOver", e)
                    results.Add(pair(0) & ">" & pair(1) & ":" & e.Effect.ToString())
                    ' DragDrop is raised only after DragOver accepted the move, so a refused pair
                    ' leaves the tree unchanged.
                    If e.Effect = DragDropEffects.Move Then
                        t.Raise("TreeView_DragDrop", e)
                        t.Tree.ExpandAll()
                    End If
                Next
                d.SetData("drops", String.Join(",", results))
                ' After the last drop, the moved hardware node is the selection and Beta is its
                ' parent.
                d.SetData("selected", t.Tree.SelectedNode.Text & ":" & t.Tree.SelectedNode.Parent.Text)
            End Sub)
        d.SetData("saved", PortfolioTree.Outline(saved))
    End Sub
End Class

Public Class TreeViewScenario
    Public Shared Sub Run(ByVal args As String())
        Dim d As AppDomain = PortfolioTree.Data
        PortfolioTree.Run(PortfolioTree.Sample(),
            Sub(t)
                ' Reports IsExpanded for the root, Customers and Acme as True or False.
                Dim all As Func(Of String) = Function() String.Join(",", {"My Portfolio", "Customers", "Acme"}.Select(Function(s) t.Node(s).IsExpanded))
                Handle(t.Projects, "bbCollapseTree_Click")
                Dim strStates As String = all()
                Handle(t.Projects, "bbExpandAll_Click")
                ' Collapsing and then expanding is expected to give
                ' "False,False,False/True,True,True".
                d.SetData("expand", strStates & "/" & all())
                Handle(t.Projects, "bbCollapseTree_Click")
                Dim search As TextBox = CType(Member(t.Projects, "tbSearch"), TextBox)
                ' An upper-case query matches "Sizing A" and "Sizing B", so the search ignores
                ' case; the matches become checked nodes, the first one is selected, and Acme is
                ' expanded to show it.
                search.Text = "SIZING"
                CType(Member(t.Projects, "btOK"), Button).PerformClick()
                Dim checkedNodes As Syncfusion.Windows.Forms.Tools.CheckedTreeNodeAdvCollection = t.Tree.CheckedNodes
                ' Aggregate puts a comma after each checked node's text, then adds the selection
                ' and Acme's state, giving "Sizing A,Sizing B,Sizing A:True".
                d.SetData("search", Enumerable.Range(0, checkedNodes.Count).Select(Function(i) checkedNodes(i).Text).Aggregate("", Function(a, b) a & b & ",") &
                          t.Tree.SelectedNode.Text & ":" & t.Node("Acme").IsExpanded)
                search.Text = "no such node"
                ' bbSearch_Click runs the same search that btOK started above.
                Handle(t.Projects, "bbSearch_Click")
                ' With no match there are no checked nodes, and the selection stays where the last
                ' search put it: "0:Sizing A".
                d.SetData("nomatch", t.Tree.CheckedNodes.Count & ":" & t.Tree.SelectedNode.Text)
                Dim hidden As New List(Of String)
                ' Two rounds of the toggle. Before each click it records whether Archive is in the
                ' tree and what the last item of the root's menu says; the text flips between
                ' "Show Hidden Nodes" and "Hide 'Hidden' Nodes".
                For i As Integer = 1 To 2
                    hidden.Add((t.Node("Archive") IsNot Nothing) & ":" & t.RightClick("My Portfolio").Items.Cast(Of ToolStripItem)().Last().Text)
                    t.Menu("ShowHiddenNodesToolStripMenuItem").PerformClick()
                Next
                ' After the second toggle Archive is gone again.
                hidden.Add((t.Node("Archive") IsNot Nothing).ToString())
                d.SetData("hidden", String.Join(",", hidden))
            End Sub)
    End Sub
End Class

Public Class TreePrintScenario
    ' Prints the document as PrintDocument.Print does, page by page, on a bitmap: Mono prints
    ' nothing without an installed printer (its page settings then refuse every call).
    Private Shared Function printPages(ByVal pd As Drawing.Printing.PrintDocument) As Integer
        ' OnBeginPrint and OnPrintPage are protected, so reflection calls them in the order Print
        ' would, with no printer involved.
        Dim raise As Action(Of String, EventArgs) = Sub(strName, args) GetType(Drawing.Printing.PrintDocument).GetMethod(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pd, New Object() {args})
        raise("OnBeginPrint", New Drawing.Printing.PrintEventArgs())
        Dim nPages As Integer = 0
        Dim e As Drawing.Printing.PrintPageEventArgs
        Do
            ' The margins are 100 on every side: 100 + 650 + 100 = 850 wide and 100 + 900 + 100 =
            ' 1100 high.
            Using bmp As New Drawing.Bitmap(850, 1100), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
                e = New Drawing.Printing.PrintPageEventArgs(g, New Drawing.Rectangle(100, 100, 650, 900), New Drawing.Rectangle(0, 0, 850, 1100), Nothing)
                ' The handler sets HasMorePages on e, which is still read after the bitmap it drew
                ' on has been disposed.
                raise("OnPrintPage", e)
                ' The count is one page plus one more for each time HasMorePages came back True.
                nPages += 1
            End Using
        Loop While e.HasMorePages
        Return nPages
    End Function

    Public Shared Sub Run(ByVal args As String())
        Dim d As AppDomain = PortfolioTree.Data
        Dim root As MyPortfolioRoot = PortfolioTree.Sample()
        ' Seventy notes go under Children(1), which is Customers. Visible lines are the root,
        ' Modeling, Customers, Acme, Acme's seven items, Beta and the notes: 1 + 1 + 1 + 1 + 7 + 1
        ' + 70 = 82, with the hidden Archive left out, as the expected 82 lines show.
        For i As Integer = 1 To 70
            Dim mpNote As New MyPortfolioNote(root.Children(1)) With {.Label = "Note " & i}
        Next
        PortfolioTree.Run(root,
            Sub(t)
                Dim prints As New List(Of String)
                ' Printing twice must give two equal records, so a second print neither adds to
                ' lstLines nor carries on the paging of the first.
                For i As Integer = 1 To 2
                    ' A timer polls every 100 ms for the visible print form. Once it finds the
                    ' form, it stops itself so that form is printed once, records the result and
                    ' closes the form.
                    Dim tmr As New Timer With {.Interval = 100}
                    AddHandler tmr.Tick, Sub()
                                             Dim print As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "frmProjectsPrint")
                                             If print Is Nothing Then Return
                                             tmr.Stop()
                                             Dim nPages As Integer = printPages(CType(Member(print, "pdTree"), Drawing.Printing.PrintDocument))
                                             Dim lines As List(Of String) = CType(Member(print, "lstLines"), List(Of String))
                                             prints.Add(nPages & ":" & lines.Count & ":" & lines(0) & "|" & lines(2) & "|" & lines(3))
                                             print.Close()
                                         End Sub
                    tmr.Start()
                    Handle(t.Projects, "bbPrint_Click")
                Next
                d.SetData("prints", String.Join(",", prints))
            End Sub)
    End Sub
End Class

Public Class TreeDetailsScenario
    Public Shared Sub Run(ByVal args As String())
        Dim d As AppDomain = PortfolioTree.Data
        PortfolioTree.Run(PortfolioTree.Sample(),
            Sub(t)
                ' The right-hand layout is checked for the shared Details label.
                Dim layoutRight As TableLayoutPanel = CType(Member(t.Projects, "layoutRight"), TableLayoutPanel)
                Dim pane As New List(Of String)
                ' Selecting a node fills the pane: the title, the icon box, and for the plug-in
                ' result only, the shared label.
                For Each strNode As String In {"Acme", "Sizing A", "Customers"}
                    t.Sel(strNode)
                    Dim pb As PictureBox = CType(Member(t.Projects, "pbIcon"), PictureBox)
                    ' The icon box is 32x32 for the solution and the folder, and 48x32 for the
                    ' result, whose icon is 48 wide.
                    pane.Add(CType(Member(t.Projects, "lblTitleRight"), Label).Text & ":" & (pb.Image IsNot Nothing) & ":" & pb.Width & "x" & pb.Height & ":" &
                             If(layoutRight.Controls.Contains(DetailsPlugin.Details), DetailsPlugin.Details.Text, "none"))
                Next
                d.SetData("pane", String.Join(",", pane))
                Dim menus As New List(Of String)
                ' One node of each type, plus the root and Modeling, which share the folder menu
                ' without Rename, Cut, Copy or Delete. Result menus have no field name and are
                ' reported as ":...".
                For Each strNode As String In {"My Portfolio", "Modeling", "Customers", "Acme", "FAS filer", "ONTAP", "Install srv", "Call back", "Kick-off", "Sizing A", "Sizing B"}
                    Dim cms As ContextMenuStrip = t.RightClick(strNode)
                    ' A right-click that opened no menu, or more than one, is recorded as "none".
                    menus.Add(If(cms Is Nothing, "none", t.Items(cms)))
                Next
                d.SetData("menus", menus.ToArray())
            End Sub)
    End Sub
End Class

Public Class TreeAuthoritativeScenario
    Public Shared Sub Run(ByVal args As String())
        Dim d As AppDomain = PortfolioTree.Data
        Dim saved As MyPortfolioRoot = PortfolioTree.Run(PortfolioTree.Sample(),
            Sub(t)
                Dim steps As New List(Of String)
                ' Each result's flag and pin, then whether the portfolio is to be saved (it is saved then).
                Dim state As Func(Of String) = Function()
                                                   ' Each result is shown as its Authoritative flag
                                                   ' followed by its left image indices joined with no
                                                   ' separator, such as "True/10" for the flagged
                                                   ' result and "False/" for the other.
                                                   Dim s As String = String.Join(",", {"Sizing A", "Sizing B"}.Select(Function(n) CType(t.Node(n).Tag, MyPortfolioDataRootNode).Authoritative & "/" & String.Join("", t.Node(n).LeftImageIndices)))
                                                   ' The save button is read before saving, and the
                                                   ' save then resets it, so each step's value shows
                                                   ' only whether that step changed the portfolio.
                                                   s &= ":" & CType(Member(t.Projects, "btnSave"), ICreate.Controls.Bars.ButtonBarButton).Enabled
                                                   Handle(t.Projects, "bbSave_Click")
                                                   Return s
                                               End Function
                ' Cancel comes first: the question keeps "Sizing A" flagged and saving stays
                ' disabled. OK then moves the flag to "Sizing B" and enables saving.
                For Each answer As DialogResult In {DialogResult.Cancel, DialogResult.OK}
                    ' The item is found by its text, because the result menus have no field on the
                    ' form.
                    Dim item As ToolStripItem = t.RightClick("Sizing B").Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Set 'Authoritative' flag")
                    steps.Add(PortfolioTree.Answer(Sub() item.PerformClick(), Nothing, answer) & ":" & state())
                Next
                Dim clear As ToolStripItem = t.RightClick("Sizing B").Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Clear 'Authoritative' flag")
                ' Clearing asks nothing, so the title is empty; both flags end False, and saving
                ' is enabled.
                steps.Add(PortfolioTree.Answer(Sub() clear.PerformClick(), Nothing) & ":" & state())
                ' With no other authoritative result, setting the flag asks nothing.
                Dim setA As ToolStripItem = t.RightClick("Sizing A").Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Set 'Authoritative' flag")
                steps.Add(PortfolioTree.Answer(Sub() setA.PerformClick(), Nothing) & ":" & state())
                ' The plug-in data's own menu deletes it.
                Dim delete As ToolStripItem = t.RightClick("Sizing B").Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Delete")
                ' Records the "Confirm Delete" title, then True once the node is gone.
                steps.Add(PortfolioTree.Answer(Sub() delete.PerformClick(), Nothing, DialogResult.Yes) & ":" & (t.Node("Sizing B") Is Nothing))
                d.SetData("steps", steps.ToArray())
            End Sub)
        Dim results As New ArrayList
        ' Read from the saved file: only "Sizing A" is expected to remain authoritative.
        MyPortfolioUtil.findAuthoritativeDataRootNodes(saved, results)
        d.SetData("saved", String.Join(",", results.Cast(Of MyPortfolioNode)().Select(Function(n) n.Label)))
    End Sub
End Class

Public Class PortfolioTreeTests

    <Fact>
    Public Sub AddsEditsAndDeletesEveryNodeTypeThroughItsDialog()
        ' Runs the named scenario, then checks what it stored; each key read here matches a
        ' SetData call in that scenario.
        InEntryDomain(Sub(domain)
                          Assert.Equal("Add Project Folder,Add Solution,Hardware,Software,Services,Add Note,Appointment,Add Project Folder,Hardware", domain.GetData("added"))
                          Assert.Equal("As Sold", domain.GetData("state"))
                          Assert.Equal("Rename Project Folder,Edit Solution,Hardware,Software,Services,Edit Note,Appointment:Call back", domain.GetData("edited"))
                          Assert.Equal("33:DarkGreen:True", domain.GetData("built"))
                          ' The trailing empty entry comes from the Modeling delete, which asks
                          ' nothing.
                          Assert.Equal("Delete Services?,Delete Services?,Delete Software?,Delete Note?,Delete Appointment?,Delete Project Folder?,Delete Solution?,", domain.GetData("deleted"))
                          Assert.Equal("My Portfolio(Root)" & vbLf & " Modeling(Folder)" & vbLf & " Clients(Folder)" & vbLf & "  Acme SAN(Solution)" & vbLf &
                                       "   FAS3170(Hardware)" & vbLf, domain.GetData("saved"))
                          Assert.Equal("Acme Corp,As Built", domain.GetData("acme"))
                      End Sub, "TreeEditScenario")
    End Sub

    <Fact>
    Public Sub CopyPastesWithNewIdsAndCutMoves()
        InEntryDomain(Sub(domain)
                          Dim menus As String() = CStr(domain.GetData("menus")).Split({" / "}, StringSplitOptions.None)
                          ' Each menu string continues past these items, so StartsWith is used;
                          ' "-Paste" marks the disabled paste in Beta after a solution copy.
                          Assert.StartsWith("mnuSolutions:Edit Solution|Add Project Folder|Add Hardware|Add Software|Add Services|Add Note|Add Appointment|Cut|Copy|-Paste|Delete|", menus(0))
                          Assert.StartsWith("mnuProjects:Rename Project Folder|Add Project Folder|Add Solution|Add Note|Add Appointment|Cut|Copy|Paste|Delete|", menus(1))
                          Assert.StartsWith("mnuSolutions:Edit Solution|Add Project Folder|Add Hardware|Add Software|Add Services|Add Note|Add Appointment|Cut|Copy|Paste|Delete|", menus(2))
                          Assert.Contains("|Copy|-Paste|", menus(3))
                          Assert.Equal("ONTAP,Install srv,Call back,Kick-off,Sizing A,Sizing B", domain.GetData("cut"))
                          Assert.Equal("FAS filer", domain.GetData("pasted"))
                          Assert.Equal("Select Authoritative Data", domain.GetData("cancelled"))
                          Dim ids As String() = CType(domain.GetData("ids"), String())
                          Dim original As String() = ids(0).Split(","c), copy As String() = ids(1).Split(","c)
                          ' The copy's entry holds its SolutionID and two DataIDs, and none of
                          ' them equals a value of the original's, so every id is renewed.
                          Assert.Equal(3, copy.Length)
                          Assert.Empty(original.Intersect(copy))
                          Assert.True(CBool(domain.GetData("copiedFrom")))
                          Dim strSaved As String = CStr(domain.GetData("saved"))
                          Assert.Contains("  Beta(Solution)" & vbLf & "   FAS filer(Hardware)" & vbLf, strSaved)
                          Assert.Contains("  Acme(Solution)" & vbLf & "   ONTAP(Software)", strSaved)
                          ' "Sizing B" is Acme's last child and is directly followed by Beta, so
                          ' the cancelled paste added nothing.
                          Assert.Contains("   Sizing B(DataRootNode)" & vbLf & "  Beta(Solution)", strSaved)
                          Assert.Contains("  Acme(Solution)" & vbLf & "   FAS filer(Hardware)" & vbLf & "   ONTAP(Software)", strSaved)
                      End Sub, "TreeClipboardScenario")
    End Sub

    <Fact>
    Public Sub DragsOnlyOntoValidParents()
        InEntryDomain(Sub(domain)
                          ' Only the move of the solution into Leads and of the hardware onto Beta
                          ' are accepted.
                          Assert.Equal("FAS filer>Customers:None,Sizing A>My Portfolio:None,Acme>Beta:None,Customers>Acme:None,Acme>Customers:None," &
                                       "Acme>Leads:Move,FAS filer>Beta:Move", domain.GetData("drops"))
                          Assert.Equal("FAS filer:Beta", domain.GetData("selected"))
                          Assert.Equal("My Portfolio(Root)" & vbLf & " Modeling(Folder)" & vbLf & " Customers(Folder)" & vbLf & "  Beta(Solution)" & vbLf & "   FAS filer(Hardware)" & vbLf &
                                       " Archive(Folder)" & vbLf & " Leads(Folder)" & vbLf & "  Acme(Solution)" & vbLf &
                                       "   ONTAP(Software)" & vbLf & "   Install srv(Services)" & vbLf & "   Call back(Note)" & vbLf & "   Kick-off(Appointment)" & vbLf &
                                       "   Sizing A(DataRootNode)" & vbLf & "   Sizing B(DataRootNode)" & vbLf, domain.GetData("saved"))
                      End Sub, "TreeDragScenario")
    End Sub

    <Fact>
    Public Sub ExpandsCollapsesShowsHiddenNodesAndSearches()
        InEntryDomain(Sub(domain)
                          Assert.Equal("False,False,False/True,True,True", domain.GetData("expand"))
                          Assert.Equal("Sizing A,Sizing B,Sizing A:True", domain.GetData("search"))
                          Assert.Equal("0:Sizing A", domain.GetData("nomatch"))
                          Assert.Equal("False:Show Hidden Nodes,True:Hide 'Hidden' Nodes,False", domain.GetData("hidden"))
                      End Sub, "TreeViewScenario")
    End Sub

    <Fact>
    Public Sub PrintsTheWholeTreeOnPages()
        InEntryDomain(Sub(domain)
                          ' Both prints give 2 pages and 82 lines, with four spaces of indent per
                          ' depth.
                          Assert.Equal("2:82:My Portfolio|    Customers|        Acme,2:82:My Portfolio|    Customers|        Acme", domain.GetData("prints"))
                      End Sub, "TreePrintScenario")
    End Sub

    <Fact>
    Public Sub ShowsDetailsAndTheMenuOfEachNodeType()
        InEntryDomain(Sub(domain)
                          ' The result's 48-pixel icon widens its box; only the result puts the
                          ' details label into the pane.
                          Assert.Equal("Acme:True:32x32:none,Sizing A:True:48x32:details of Sizing A,Customers:True:32x32:none", domain.GetData("pane"))
                          Dim menus As String() = CType(domain.GetData("menus"), String())
                          Assert.StartsWith("mnuProjects:Add Project Folder|Add Solution|Add Note|Add Appointment|-Paste|", menus(0))
                          Assert.EndsWith("|Show Hidden Nodes", menus(0))
                          Assert.StartsWith("mnuProjects:Add Project Folder|Add Solution|Add Note|Add Appointment|-Paste|", menus(1))
                          Assert.StartsWith("mnuProjects:Rename Project Folder|Add Project Folder|Add Solution|Add Note|Add Appointment|Cut|Copy|-Paste|Delete|", menus(2))
                          Assert.StartsWith("mnuSolutions:Edit Solution|", menus(3))
                          Assert.Equal("mnuHardware:Cut|Copy|-Paste|Delete", menus(4))
                          Assert.Equal("mnuSoftware:Cut|Copy|-Paste|Delete", menus(5))
                          Assert.Equal("mnuServices:Cut|Copy|-Paste|Delete", menus(6))
                          Assert.Equal("mnuNotes:Edit Note|Cut|Copy|Delete", menus(7))
                          Assert.Equal("mnuAppointments:Edit Appointment|Cut|Copy|Delete", menus(8))
                          ' The two result menus differ only in the authoritative item: "Clear"
                          ' for the flagged "Sizing A", "Set" for "Sizing B".
                          Assert.Equal(":Open with Details|Clear 'Authoritative' flag|Cut|Copy|Delete", menus(9))
                          Assert.Equal(":Open with Details|Set 'Authoritative' flag|Cut|Copy|Delete", menus(10))
                      End Sub, "TreeDetailsScenario")
    End Sub

    <Fact>
    Public Sub SetsAndClearsTheAuthoritativeResult()
        InEntryDomain(Sub(domain)
                          ' The five steps are cancel, accept, clear, set with nothing else
                          ' flagged, and delete. Each step gives a title or "", then both results'
                          ' flag/pin, then the save state.
                          Assert.Equal({"Select Authoritative Data:True/10,False/:False", "Select Authoritative Data:False/,True/10:True", ":False/,False/:True", ":True/10,False/:True", "Confirm Delete:True"},
                                       CType(domain.GetData("steps"), String()))
                          Assert.Equal("Sizing A", domain.GetData("saved"))
                      End Sub, "TreeAuthoritativeScenario")
    End Sub

End Class
