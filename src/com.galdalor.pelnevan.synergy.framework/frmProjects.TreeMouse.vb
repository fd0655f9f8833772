#Region "Imports"

Imports Syncfusion.Windows.Forms.Tools
Imports ICreate.Controls.Bars

Imports com.galdalor.pelnevan.synergy.common
Imports com.galdalor.pelnevan.synergy.commonForms
Imports com.galdalor.pelnevan.synergy.metrics
Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports CGLK = com.galdalor.pelnevan.synergy.common.ConstantGroupsLib.KEYS

#End Region


Partial Public Class frmProjects
    Inherits SynergyForm


#Region "Implementation"

    ''' <summary>
    ''' Depth-first, case-insensitive substring search below tNode that checks every matching
    ''' descendant without testing tNode itself; the recursion goes into every child whether or not
    ''' it matched, so matches at any depth are found.
    ''' </summary>
    Private Sub FindRecursive(ByVal tNode As TreeNodeAdv)
        Dim tNodeAdv As TreeNodeAdv

        For Each tNodeAdv In tNode.Nodes
            ' InStr returns 0 when the search text is absent, so only a positive position counts
            ' as a match; for example, "srv" in "web srv" gives 5.
            If InStr(LCase$(tNodeAdv.Text), LCase$(tbSearch.Text)) > 0 Then
                ' Only the first match is selected, because once that node is checked the tree's
                ' checked count is above zero for every later match. This holds only if checks
                ' were cleared before the search began.
                If tvProjects.CheckedNodes.Count <= 0 Then
                    tvProjects.SelectedNode = tNodeAdv
                End If
                tNodeAdv.Checked = True
                tNodeAdv.BringIntoView()
            End If
            Call FindRecursive(tNodeAdv)
        Next
    End Sub


    ''' <summary>
    ''' Dispatches a double-click to an editor that depends on the data type in the node's Tag; the
    ''' type test is exact, so subclasses of the listed types fall through untouched.
    ''' </summary>
    Private Sub tvProjects_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvProjects.DoubleClick
        Dim ptDoubleClick As Point
        Dim ptClientDoubleClick As Point

        ' The event carries no coordinates, so the cursor's screen position is mapped into tree
        ' client space to find the node that was hit.
        ptDoubleClick = Cursor.Position
        ptClientDoubleClick = Me.tvProjects.PointToClient(ptDoubleClick)

        Dim theNode As TreeNodeAdv = Me.tvProjects.PointToNode(ptClientDoubleClick)

        ' Acts only when the node under the pointer is also the selected one, so a double-click on
        ' empty space or on another node does nothing.
        If theNode IsNot Nothing AndAlso theNode Is tvProjects.SelectedNode AndAlso tvProjects.SelectedNode.IsSelected Then

            ' Get the node that's represented by this node...
            Dim theMyPortfolioDataNode As MyPortfolioNode = tvProjects.SelectedNode.Tag

            Dim MPT As Type = theMyPortfolioDataNode.GetType()

            If MPT Is GetType(MyPortfolioNote) Then

                doEditNote()

            ElseIf MPT Is GetType(MyPortfolioHardware) Then

                ' The hardware, software and services branches share one pattern: the dialog is
                ' prefilled with the current name, and a changed name updates TextData, Label and
                ' the visible node text, then marks the portfolio as unsaved.
                Dim strSelectedHardwareName As String
                Dim objFrmAddHardware As frmAddHardware

                strSelectedHardwareName = tvProjects.SelectedNode.Text
                objFrmAddHardware = New frmAddHardware
                objFrmAddHardware.tbOriginalHardwareName.Text = strSelectedHardwareName
                objFrmAddHardware.ShowDialog()

                ' A name left unchanged, or a dialog that was cancelled, gives the same text as
                ' before and leaves the node untouched.
                If objFrmAddHardware.tbHardwareName.Text <> strSelectedHardwareName Then

                    theMyPortfolioDataNode.TextData = objFrmAddHardware.tbHardwareName.Text
                    theMyPortfolioDataNode.Label = theMyPortfolioDataNode.TextData
                    tvProjects.SelectedNode.Text = theMyPortfolioDataNode.TextData
                    btnSave.Enabled = True
                End If

                ' The dialog's text boxes are still read after ShowDialog returns, so Dispose
                ' comes only after those reads.
                objFrmAddHardware.Dispose()

            ElseIf MPT Is GetType(MyPortfolioSoftware) Then

                Dim strSelectedSoftwareName As String
                Dim objFrmAddSoftware As frmAddSoftware

                strSelectedSoftwareName = tvProjects.SelectedNode.Text
                objFrmAddSoftware = New frmAddSoftware
                objFrmAddSoftware.tbOriginalSoftwareName.Text = strSelectedSoftwareName
                objFrmAddSoftware.ShowDialog()

                If objFrmAddSoftware.tbSoftwareName.Text <> strSelectedSoftwareName Then

                    theMyPortfolioDataNode.TextData = objFrmAddSoftware.tbSoftwareName.Text
                    theMyPortfolioDataNode.Label = theMyPortfolioDataNode.TextData
                    tvProjects.SelectedNode.Text = theMyPortfolioDataNode.TextData
                    btnSave.Enabled = True
                End If
                objFrmAddSoftware.Dispose()

            ElseIf MPT Is GetType(MyPortfolioServices) Then

                Dim strSelectedServicesName As String
                Dim objFrmAddServices As frmAddServices

                strSelectedServicesName = tvProjects.SelectedNode.Text
                objFrmAddServices = New frmAddServices
                objFrmAddServices.tbOriginalServiceName.Text = strSelectedServicesName
                objFrmAddServices.ShowDialog()

                If objFrmAddServices.tbServiceName.Text <> strSelectedServicesName Then

                    theMyPortfolioDataNode.TextData = objFrmAddServices.tbServiceName.Text
                    theMyPortfolioDataNode.Label = theMyPortfolioDataNode.TextData
                    tvProjects.SelectedNode.Text = theMyPortfolioDataNode.TextData
                    btnSave.Enabled = True
                End If
                objFrmAddServices.Dispose()

            ElseIf MPT Is GetType(MyPortfolioAppointment) Then

                ' Appointments are edited through handle_Edit_Appointment, which rebuilds the tree
                ' node instead of just relabelling it.
                handle_Edit_Appointment(tvProjects.SelectedNode)

            ElseIf MPT Is GetType(MyPortfolioDataRootNode) Then

                Dim MPDRN As MyPortfolioDataRootNode = theMyPortfolioDataNode

                ' Data root nodes hold plugin data, so the plugin manager handles the double-click
                ' rather than a dialog on this form.
                SynergyPluginManager.handleMyPortfolioDoubleClick(MPDRN)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Edits an appointment through frmAddAppointment and compares each field with its value from
    ''' before the dialog. The tree node is rebuilt, and the form marked unsaved, only when the
    ''' name, date or reminder actually changed.
    ''' </summary>
    Public Sub handle_Edit_Appointment(ByVal tnNode As TreeNodeAdv)

        Dim bIsDirty As Boolean
        Dim objFrmAprt As frmAddAppointment
        Dim theAppointmentNode As MyPortfolioAppointment
        Dim dtmCurrent As Date
        Dim blnAlert As Boolean
        Dim lblCurrent As String

        theAppointmentNode = tnNode.Tag
        bIsDirty = False

        lblCurrent = theAppointmentNode.Label
        ' Only the date part is kept, converted back from its short date text, so the picker opens
        ' without the stored time of day.
        dtmCurrent = theAppointmentNode.DateTime.ToShortDateString()
        blnAlert = theAppointmentNode.RemindMe

        objFrmAprt = New frmAddAppointment
        objFrmAprt.tbAppointmentName.Text = lblCurrent
        objFrmAprt.dtpAppointmentDate.Value = dtmCurrent
        objFrmAprt.cbRemindMe.Checked = blnAlert
        objFrmAprt.ShowDialog()

        If objFrmAprt.tbAppointmentName.Text <> lblCurrent Then
            theAppointmentNode.Label = objFrmAprt.tbAppointmentName.Text
            theAppointmentNode.TextData = theAppointmentNode.Label
            bIsDirty = True
        End If

        If objFrmAprt.dtpAppointmentDate.Value <> dtmCurrent Then
            theAppointmentNode.DateTime = objFrmAprt.dtpAppointmentDate.Value
            bIsDirty = True
        End If

        If objFrmAprt.cbRemindMe.Checked <> blnAlert Then
            theAppointmentNode.RemindMe = objFrmAprt.cbRemindMe.Checked
            bIsDirty = True
        End If

        If bIsDirty Then

            Dim theReplacementNode As TreeNodeAdv

            ' A fresh TreeNodeAdv is built from the edited data so the factory redraws its label
            ' and appearance, rather than the old node being patched.
            theReplacementNode = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(theAppointmentNode, Nothing, Me.bDisplayAllNodes, False)

            ' The position comes from the selected node, which is tnNode when called from the
            ' double-click handler.
            Dim theIndex As Integer = Me.tvProjects.SelectedNode.Index

            Me.tvProjects.BeginUpdate()

            ' Inserting at the old index pushes the old node down by one before it is removed; for
            ' example, if the old node sits at index 2, the replacement goes to 2, the old node
            ' moves to 3, and after removal the replacement holds 2.
            tnNode.Parent.Nodes.Insert(theIndex, theReplacementNode)
            Me.tvProjects.SelectedNode = theReplacementNode
            tvProjects.SelectedNode.Expand()
            ' The old node is removed only after the replacement is selected, so the selection
            ' never falls on a detached node.
            tnNode.Parent.Nodes.Remove(tnNode)

            Me.tvProjects.EndUpdate()

            btnSave.Enabled = True
            ' updateDetails refreshes the details shown for the newly selected node.
            updateDetails()
        End If

        objFrmAprt.Dispose()

    End Sub


#Region "Drag and Drop, Clip, Cut, Paste, etc"

    ''' <summary>
    ''' Starts a move-only drag of the dragged item; the later handlers look only for a TreeNodeAdv
    ''' array in the data, and they take the source from the selection.
    ''' </summary>
    Public Sub tvProjects_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvProjects.ItemDrag
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Offers Move on entry; DragOver then narrows it to None wherever the drop target is not
    ''' valid.
    ''' </summary>
    Public Sub tvProjects_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvProjects.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Runs repeatedly while dragging and decides whether a drop is allowed at the pointer. It also
    ''' records the source node that TreeView_DragDrop later moves.
    ''' </summary>
    Public Sub tvProjects_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvProjects.DragOver

        Dim isValidParentReturnValue As Boolean = False
        Dim destinationNode As TreeNodeAdv = Nothing
        Dim targetPoint As Point

        targetPoint = Me.tvProjects.PointToClient(New Point(e.X, e.Y))

        ' Cleared on each pass, so a drag without tree nodes leaves no stale source behind.
        Me.currentSourceNode = Nothing

        If (e.Data.GetDataPresent(GetType(TreeNodeAdv()))) Then

            destinationNode = Me.tvProjects.GetNodeAtPoint(targetPoint)

            ' The source is taken as the selected node, not read from the drag data.
            Me.currentSourceNode = tvProjects.SelectedNode
            ' Rejects the source's current parent, since dropping there would change nothing, and
            ' rejects any node the source is a parent of, which would make it its own ancestor.
            If destinationNode IsNot Nothing AndAlso (destinationNode IsNot Me.currentSourceNode.Parent And Not destinationNode.IsParent(Me.currentSourceNode)) Then
                ' Is the source node a valid 'child' of the destination node
                ' Is the destination node a valid 'parent' of the source node

                isValidParentReturnValue = Me.currentSourceNode.Tag.isValidParent(destinationNode.Tag)
                ' The highlight follows the pointer even over a target that isValidParent then
                ' rejects.
                Me.treeViewHighlightTracker.SetHighlightNode(destinationNode, targetPoint)

            End If

        Else
            isValidParentReturnValue = False
        End If

        ' A Move effect here is what lets the drop through to TreeView_DragDrop; None blocks it.
        If isValidParentReturnValue = True Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Moves the source by cloning its data under the destination and building a new tree node for
    ''' it, then detaching the original data and node. currentSourceNode must have been set by
    ''' DragOver for this drag.
    ''' </summary>
    Public Sub TreeView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvProjects.DragDrop
        Me.treeViewHighlightTracker.ClearHighlightNode()
        If (e.Data.GetDataPresent(GetType(TreeNodeAdv()))) Then

            Dim pt As Point = Me.tvProjects.PointToClient(New Point(e.X, e.Y))
            Dim destinationNode As TreeNodeAdv = Me.tvProjects.GetNodeAtPoint(pt)

            Dim newNodeData As MyPortfolioNode
            ' The clone becomes the moved item, so the original data object can be removed from
            ' its old parent's child list below.
            newNodeData = MyPortfolioNodeFactory.Instance.cloneNode(Me.currentSourceNode.Tag)

            Dim destinationNodeData As MyPortfolioNode
            destinationNodeData = destinationNode.Tag

            ' The clone's data parent is set before the tree node is built, so the data tree and
            ' the visual tree agree.
            newNodeData.Parent = destinationNodeData
            Dim newNode As TreeNodeAdv
            newNode = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(newNodeData, Nothing, Me.bDisplayAllNodes, False)

            ' Destination and new node are checked and the new node is selected before the
            ' original is removed, so the selection always rests on a live node.
            destinationNode.Nodes.Add(newNode)
            destinationNode.Expand()
            destinationNode.Checked = True
            newNode.Checked = True
            Me.tvProjects.SelectedNode = newNode

            Dim oldNodeData As MyPortfolioNode
            oldNodeData = Me.currentSourceNode.Tag
            ' The original data is removed from its parent's Children list in the data model, not
            ' only from the view.
            oldNodeData.Parent.Children.Remove(oldNodeData)

            Me.currentSourceNode.Remove()

            Me.btnSave.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Clears the drop-target highlight when the pointer leaves the tree mid-drag.
    ''' </summary>
    Private Sub treeViewAdv_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvProjects.DragLeave
        Me.treeViewHighlightTracker.ClearHighlightNode()
    End Sub

    ''' <summary>
    ''' Escape cancels the drag, and the highlight is cleared here so it does not stay on screen.
    ''' </summary>
    Private Sub treeViewAdv_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles tvProjects.QueryContinueDrag
        If (e.EscapePressed) Then
            e.Action = DragAction.Cancel
            Me.treeViewHighlightTracker.ClearHighlightNode()
        End If
    End Sub

    ''' <summary>
    ''' Any button other than left selects the node under the pointer, so the right-click menu in
    ''' tvProjects_MouseUp is built from that node.
    ''' </summary>
    Private Sub tvProjects_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvProjects.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            ' Do a hack, set the mouse so the node isn't selected (you can set the text to string.Empty and then 
            ' we'll set the node myself.. hack.
            Dim clickPoint As Point = New Point(e.X, e.Y)
            Dim theNode As TreeNodeAdv = Me.tvProjects.PointToNode(clickPoint)
            If (Not theNode Is Nothing) Then
                Dim originalText As String = theNode.Text
                ' The text is blanked only between BeginUpdate and EndUpdate, and restored before
                ' painting resumes, so the user sees the original label.
                tvProjects.BeginUpdate()
                theNode.Text = String.Empty
                tvProjects.SelectedNode = theNode
                theNode.Text = originalText
                tvProjects.EndUpdate()
            End If
        End If

    End Sub

    ''' <summary>
    ''' On right button release, picks a context menu by the exact type of the selected node's data
    ''' and sets which items show and which are enabled.
    ''' </summary>
    Private Sub tvProjects_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvProjects.MouseUp

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Display Custom menus

            Dim clickPoint As Point = New Point(e.X, e.Y)

            Dim selectedNode As TreeNodeAdv = Me.tvProjects.SelectedNode
            If Not selectedNode Is Nothing Then

                Dim theType As Type = selectedNode.Tag.GetType()

                ' Paste is allowed only when m_OldSelectNode is set and its data accepts the
                ' selected node's data as a parent; with no such node, Paste stays disabled.
                Dim boolPasteEnabled As Object = True
                If Me.m_OldSelectNode IsNot Nothing Then
                    If Me.m_OldSelectNode.Tag.isValidParent(selectedNode.Tag) Then
                        boolPasteEnabled = True     ' Source node is a valid child of destination node
                    Else
                        boolPasteEnabled = False
                    End If
                Else
                    boolPasteEnabled = False
                End If

                ' The root hides Cut, Copy, Delete and Rename, since it cannot be moved or
                ' removed, but still allows Paste.
                If theType Is GetType(MyPortfolioRoot) Then

                    ' Show the 'Projects' drop down.

                    mnuProjectsCut.Visible = False
                    mnuProjectsCopy.Visible = False
                    mnuProjectsDelete.Visible = False
                    mnuProjectsRenameProjectFolder.Visible = False

                    mnuProjectsPaste.Enabled = boolPasteEnabled

                    mnuProjects.Show(Me.tvProjects, clickPoint)
                ElseIf theType Is GetType(MyPortfolioFolder) Then
                    ' Show the 'Project Folder' drop down

                    Dim theFolder As MyPortfolioFolder = selectedNode.Tag
                    ' System folders get the same protection as the root; ordinary folders show
                    ' all four items.
                    Dim showMenu As Boolean = Not theFolder.SystemFolder

                    mnuProjectsCut.Visible = showMenu
                    mnuProjectsCopy.Visible = showMenu
                    mnuProjectsDelete.Visible = showMenu
                    mnuProjectsRenameProjectFolder.Visible = showMenu

                    mnuProjectsPaste.Enabled = boolPasteEnabled

                    mnuProjects.Show(Me.tvProjects, clickPoint)

                    'Check to see if a solution is already present in this point
                    'if so disable the option of importing solution

                    Dim objSolnNode As MyPortfolioSolution

                    ' Import Solution is offered only when findContainingSolution returns Nothing
                    ' for this folder, so a folder already covered by a solution cannot take
                    ' another.
                    objSolnNode = MyPortfolioUtil.findContainingSolution(theFolder)
                    If objSolnNode Is Nothing Then
                        mnuProjectsImportSolution.Visible = True
                        mnuProjectsImportSolution.Enabled = True
                    Else
                        mnuProjectsImportSolution.Visible = False
                        mnuProjectsImportSolution.Enabled = False

                    End If

                ElseIf theType Is GetType(MyPortfolioNote) Then
                    ' Show the 'Notes' drop down
                    mnuNotes.Show(Me.tvProjects, clickPoint)
                ElseIf theType Is GetType(MyPortfolioAppointment) Then
                    ' Show the 'Appointments' drop down
                    mnuAppointments.Show(Me.tvProjects, clickPoint)
                ElseIf theType Is GetType(MyPortfolioSolution) Then
                    ' Show the 'Solutions' drop down
                    mnuPasteSolution.Enabled = boolPasteEnabled
                    ' The publish item is turned on for the internal context or the developer
                    ' flag; this handler never turns it off.
                    If PublicSynergyContext = "Internal" Or bDeveloperFlag = True Then
                        PublishToEALToolStripMenuItem.Enabled = True
                        PublishToEALToolStripMenuItem.Visible = True
                    End If
                    mnuSolutions.Show(Me.tvProjects, clickPoint)
                ElseIf theType Is GetType(MyPortfolioHardware) Then
                    ' Show the 'Hardware' drop down
                    mnuPasteHardware.Enabled = boolPasteEnabled
                    mnuHardware.Show(Me.tvProjects, clickPoint)

                ElseIf theType Is GetType(MyPortfolioSoftware) Then
                    ' Show the 'Software' drop down
                    mnuPasteSoftware.Enabled = boolPasteEnabled
                    mnuSoftware.Show(Me.tvProjects, clickPoint)
                ElseIf theType Is GetType(MyPortfolioServices) Then
                    ' Show the 'Services' drop down
                    mnuPasteServices.Enabled = boolPasteEnabled
                    mnuServices.Show(Me.tvProjects, clickPoint)
                ElseIf theType Is GetType(MyPortfolioDataRootNode) Then

                    Dim MPDRN As MyPortfolioDataRootNode = selectedNode.Tag
                    Dim spm As SynergyPluginManager = SynergyPluginManager.getInstance()
                    Dim plugins As ISynergyPlugin() = spm.getPlugins()
                    Dim dataRootNodeSelectionWeCanHandle As Boolean = False

                    ' A new menu is built on every right-click, so the plugin list and the
                    ' authoritative label always reflect their state at that moment.
                    Dim contextMenu As Windows.Forms.ContextMenuStrip = New Windows.Forms.ContextMenuStrip()

                    Dim sp As ISynergyPlugin
                    For Each sp In plugins
                        If (sp.canHandleMyPortfolioData(MPDRN)) Then
                            Dim strOpenWithPluginText As String = String.Format("Open with {0}", sp.getPluginName())
                            ' The plugin is kept in the item's Tag so mnuOpenWithPlugin_Click
                            ' knows which plugin was chosen.
                            Dim tsiMenuItem As ToolStripItem = contextMenu.Items.Add(strOpenWithPluginText, sp.getMenuItemBitmap(), AddressOf Me.mnuOpenWithPlugin_Click)
                            tsiMenuItem.Tag = sp
                            dataRootNodeSelectionWeCanHandle = True
                        End If
                    Next

                    'Set 'Authoritative' flag
                    If (MPDRN.Authoritative) Then
                        ' Only one toggle appears, and its wording depends on the current flag, so
                        ' the menu offers just the opposite of the present state.
                        contextMenu.Items.Add("Clear 'Authoritative' flag", My.Resources.IMG_CLEAR_CHECK, AddressOf Me.mnuClearAuthoritative_Click)
                    Else
                        contextMenu.Items.Add("Set 'Authoritative' flag", My.Resources.IMG_CHECK, AddressOf Me.mnuSetAuthoritative_Click)
                    End If

                    ' Shared plugin-root items follow the per-plugin entries and the authoritative
                    ' toggle.
                    MenuUtil.copyMenuItems(contextMenu, Me.mnuPluginRoot.Items)

                    Console.WriteLine("Showing context menu... " + DateTime.Now.ToShortTimeString())
                    contextMenu.Show(Me.tvProjects, clickPoint)

                Else

                    ' Any other node type gets a one-line menu naming the node, so a right-click
                    ' always shows a response.
                    Me.mnuNothingTag.Text = "My Portfolio tree node '" & selectedNode.Text & "' has no sub menu selections."

                    mnuNothing.Show(Me.tvProjects, clickPoint)

                End If

            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Clears the flag and then rebuilds the node so its appearance shows the change; this
    ''' direction needs no conflict check.
    ''' </summary>
    Private Sub mnuClearAuthoritative_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If TypeOf tvProjects.SelectedNode.Tag Is MyPortfolioDataRootNode Then
            Dim MPDRN As MyPortfolioDataRootNode = CType(tvProjects.SelectedNode.Tag, MyPortfolioDataRootNode)
            MPDRN.Authoritative = False

            recreateTreeNode(Me.tvProjects.SelectedNode, MPDRN)
            btnSave.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Sets the flag first, because resolveAuthoritativeDataConflicts is called with the node
    ''' already marked.
    ''' </summary>
    Private Sub mnuSetAuthoritative_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If TypeOf tvProjects.SelectedNode.Tag Is MyPortfolioDataRootNode Then
            Dim MPDRN As MyPortfolioDataRootNode = CType(tvProjects.SelectedNode.Tag, MyPortfolioDataRootNode)
            MPDRN.Authoritative = True

            ' If conflicts are not resolved the flag is put back, and the tree node is left as it
            ' was.
            If Not resolveAuthoritativeDataConflicts(MPDRN, MPDRN) Then
                MPDRN.Authoritative = False
                Return
            End If

            recreateTreeNode(Me.tvProjects.SelectedNode, MPDRN)
            btnSave.Enabled = True

        End If

    End Sub


    ''' <summary>
    ''' Opens the selected data root in the plugin stored in the clicked item's Tag; senders or tags
    ''' of any other type are ignored.
    ''' </summary>
    Private Sub mnuOpenWithPlugin_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If TypeOf sender Is ToolStripItem Then
            Dim tsItem As ToolStripItem = CType(sender, ToolStripItem)
            If TypeOf tsItem.Tag Is ISynergyPlugin Then
                Dim sp As ISynergyPlugin = CType(tsItem.Tag, ISynergyPlugin)
                Dim RN As MyPortfolioDataRootNode = CType(tvProjects.SelectedNode.Tag, MyPortfolioDataRootNode)
                ' The plugin receives a clone, so its changes do not reach the data held in the
                ' tree.
                Dim clone As MyPortfolioNode = MyPortfolioNodeFactory.Instance.cloneNode(RN)
                Dim CRN As MyPortfolioDataRootNode = CType(clone, MyPortfolioDataRootNode)
                sp.openMyPortfolioData(CRN)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shared by the project and solution menus. It adds a folder under the selected node only when
    ''' the name entered is not blank after trimming.
    ''' </summary>
    Private Sub handleContextMenuAddProjectFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectsAddProjectFolder.Click, mnuSolutionsAddProjectFolder.Click
        Dim strNewLabel As String
        Dim theNewFolder As MyPortfolioFolder
        Dim theNewNode As TreeNodeAdv

        Dim objFrmAddProj As frmAddProject

        objFrmAddProj = New frmAddProject
        objFrmAddProj.ShowDialog()

        If Len(Trim(objFrmAddProj.tbProjectName.Text)) > 0 Then

            ' The name is the box's whole text, trimmed (its ToString cuts a long text short).
            strNewLabel = Trim(objFrmAddProj.tbProjectName.Text)
            ' The selected node's data becomes the new folder's parent; the False argument is
            ' passed through as it stands.
            theNewFolder = New MyPortfolioFolder(tvProjects.SelectedNode.Tag, False)
            theNewFolder.Label = strNewLabel
            ' Passing the selected tree node as parent lets the factory attach the new node under
            ' it.
            theNewNode = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(theNewFolder, Me.tvProjects.SelectedNode, Me.bDisplayAllNodes, False)
            theNewNode.BringIntoView()

            btnSave.Enabled = True

        End If
        objFrmAddProj.Dispose()
    End Sub

    ''' <summary>
    ''' Adds a solution only when the dialog returns OK and the trimmed name is not empty. The
    ''' customer, opportunity and state values are trimmed before storing.
    ''' </summary>
    Private Sub mnuAddSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectsAddSolution.Click

        Dim strNewLabel As String
        Dim theNewSolution As MyPortfolioSolution
        Dim theNewNode As TreeNodeAdv

        Dim objFrmAddSoln As frmAddSolution
        Dim result As DialogResult
        objFrmAddSoln = New frmAddSolution
        result = objFrmAddSoln.ShowDialog()
        If (result = DialogResult.OK) Then

            ' Make sure the user actually entered a solution name..
            strNewLabel = Trim(objFrmAddSoln.SolutionName)
            If strNewLabel.Length > 0 Then

                ' The factory builds the solution under the selected node's data, rather than
                ' calling a constructor directly as the folder handler does.
                theNewSolution = MyPortfolioNodeFactory.Instance.createSolutionNode(tvProjects.SelectedNode.Tag)
                theNewSolution.Label = strNewLabel
                theNewSolution.CustomerName = Trim(objFrmAddSoln.CustomerName)
                theNewSolution.OpportunityID = Trim(objFrmAddSoln.OpportunityID)
                theNewSolution.SolutionState = Trim(objFrmAddSoln.SolutionState)
                theNewNode = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(theNewSolution, Me.tvProjects.SelectedNode, Me.bDisplayAllNodes, False)
                theNewNode.BringIntoView()
                btnSave.Enabled = True

                ' Records a metrics entry keyed by the new solution's ID, only after the node has
                ' been added.
                SynergyMetricsLog.logData("com.galdalor.pelnevan.synergy.SynergyApp", 201, 0, theNewSolution.SolutionID)
            End If
        End If

        objFrmAddSoln.Dispose()
    End Sub

    ''' <summary>
    ''' Adds hardware under the selected node. The dialog is not prefilled here, so any name that
    ''' differs from the empty original box counts as new input.
    ''' </summary>
    Private Sub mnuAddHardware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddHardware.Click

        Dim strNewLabel As String
        Dim theNewHardware As MyPortfolioHardware
        Dim theNewNode As TreeNodeAdv

        Dim objFrmAddHardware As frmAddHardware

        objFrmAddHardware = New frmAddHardware
        objFrmAddHardware.ShowDialog()

        If objFrmAddHardware.tbHardwareName.Text <> objFrmAddHardware.tbOriginalHardwareName.Text Then

            ' The name is the box's whole text, trimmed, as in handleContextMenuAddProjectFolder.
            strNewLabel = Trim(objFrmAddHardware.tbHardwareName.Text)
            ' Label and TextData both receive the name, matching what the double-click edit keeps
            ' in step.
            theNewHardware = New MyPortfolioHardware(tvProjects.SelectedNode.Tag)
            theNewHardware.Label = strNewLabel
            theNewHardware.TextData = strNewLabel
            theNewNode = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(theNewHardware, Me.tvProjects.SelectedNode, Me.bDisplayAllNodes, False)
            theNewNode.BringIntoView()
            updateDetails()
            btnSave.Enabled = True

        End If
        objFrmAddHardware.Dispose()
    End Sub

    ''' <summary>
    ''' Adds software in the same way as mnuAddHardware_Click: the name must differ from the empty
    ''' original box, and updateDetails runs once the node is added.
    ''' </summary>
    Private Sub mnuAddSoftware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddSoftware.Click

        Dim strNewLabel As String
        Dim theNewSoftware As MyPortfolioSoftware
        Dim theNewNode As TreeNodeAdv

        Dim objFrmAddSoftware As frmAddSoftware

        objFrmAddSoftware = New frmAddSoftware
        objFrmAddSoftware.ShowDialog()

        If objFrmAddSoftware.tbSoftwareName.Text <> objFrmAddSoftware.tbOriginalSoftwareName.Text Then

            strNewLabel = Trim(objFrmAddSoftware.tbSoftwareName.Text)
            ' The selected node's data becomes the parent, and the factory attaches the new node
            ' under the selected tree node.
            theNewSoftware = New MyPortfolioSoftware(tvProjects.SelectedNode.Tag)
            theNewSoftware.Label = strNewLabel
            theNewSoftware.TextData = strNewLabel
            theNewNode = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(theNewSoftware, Me.tvProjects.SelectedNode, Me.bDisplayAllNodes, False)
            theNewNode.BringIntoView()
            updateDetails()
            btnSave.Enabled = True
        End If
        objFrmAddSoftware.Dispose()
    End Sub


#End Region


End Class
