Option Strict Off
Option Explicit On

Imports System.IO
Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports com.galdalor.pelnevan.synergy.metrics
Imports com.galdalor.pelnevan.synergy.common


Partial Public Class frmProjects
	Inherits SynergyForm

	' old selectedNode


	Private Sub mnuAddServices_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddServices.Click

		Dim strNewLabel As String

		Dim newService As MyPortfolioServices

		Dim frmAddServices As New frmAddServices

		Dim newNode As Syncfusion.Windows.Forms.Tools.TreeNodeAdv

		frmAddServices.ShowDialog()


		' A changed service name is taken as the signal to add a service, so closing the dialog
		' with the name unchanged adds nothing.
		If frmAddServices.tbServiceName.Text <> frmAddServices.tbOriginalServiceName.Text Then
			' The name is the box's whole text, trimmed (its ToString cuts a long text short).
			strNewLabel = Trim(frmAddServices.tbServiceName.Text)
			' The new service is built with the selected node's data as its parent. The selected
			' tree node is also passed to the factory so that the new tree node is created beneath
			' it.
			newService = New MyPortfolioServices(CType(tvProjects.SelectedNode.Tag, MyPortfolioNode))
			newService.Label = strNewLabel
			newService.TextData = strNewLabel
			newNode = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(newService, tvProjects.SelectedNode, bDisplayAllNodes, False)
			newNode.BringIntoView()

			updateDetails()

			btnSave.Enabled = True

		End If

		frmAddServices.Close()

	End Sub

	Private Sub handle_Delete_Node(ByVal tnNode As Syncfusion.Windows.Forms.Tools.TreeNodeAdv, ByVal strNodeType As String, ByVal bAddLabel As Boolean, ByVal bContainer As Boolean)

		' Nothing happens when either the tree node or the type name is missing. The confirmation
		' text is built from the flags below. For example, ("Hardware", True, False) on a node
		' labelled Rack gives "Are you sure you wish to delete the Hardware 'Rack'?".
		If tnNode Is Nothing = False And strNodeType Is Nothing = False Then
			Dim mpNode As MyPortfolioNode = CType(tnNode.Tag, MyPortfolioNode)


			Dim strNodeDetails As String = CType(IIf(bAddLabel = True, " '" & mpNode.Label & "'", String.Empty), String)

			Dim strChildren As String = CType(IIf(bContainer = True, vbCrLf & "and all of its child folders and objects", String.Empty), String)

			Dim strMessage As String = String.Format("Are you sure you wish to delete the {0}{1}{2}?", strNodeType, strNodeDetails, strChildren)

			Dim strTitle As String = String.Format("Delete {0}?", strNodeType)

			' compose the remove message.
			Dim nResult As MsgBoxResult = MsgBox(strMessage, MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo, strTitle)

			If nResult = MsgBoxResult.Yes Then

				' The data node is detached from its parent's Children before the tree node is
				' removed, so the saved data and the tree stay in step. A node with no parent or
				' no child list is removed from the tree only.
				Dim mpSaveParent As MyPortfolioNode = mpNode.Parent
				If mpSaveParent Is Nothing = False Then
					If mpSaveParent.Children Is Nothing = False Then
						mpSaveParent.Children.Remove(mpNode)
					End If
				End If
				tnNode.Remove()
				btnSave.Enabled = True

			End If
		End If
	End Sub

	Private Sub mnuPluginRootDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPluginRootDelete.Click
		' delete it
		Dim nResult As MsgBoxResult = MsgBox("Are you sure you wish to delete the selected item?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Confirm Delete")

		' The selected node's data is read before the answer is checked. On Yes it is taken out of
		' its parent's Children, and then the tree node is removed.
		Dim mpDelete As MyPortfolioNode = CType(tvProjects.SelectedNode.Tag, MyPortfolioNode)

		If nResult = MsgBoxResult.Yes Then
			mpDelete.Parent.Children.Remove(mpDelete)
			tvProjects.SelectedNode.Remove()
			btnSave.Enabled = True
		End If
	End Sub

	Private Sub mnuDeleteProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProjectsDelete.Click
		Dim bOK As Boolean = True
		' This is an exact type test, so only nodes whose Tag is precisely MyPortfolioFolder are
		' checked for SystemFolder. A system folder is left in place with no message.
		If tvProjects.SelectedNode.Tag.GetType Is GetType(MyPortfolioFolder) Then
			Dim mpFolder As MyPortfolioFolder = CType(tvProjects.SelectedNode.Tag, MyPortfolioFolder)
			bOK = Not mpFolder.SystemFolder
		End If

		If bOK Then
			handle_Delete_Node(tvProjects.SelectedNode, "Project Folder", True, True)
		End If
	End Sub

	Private Sub mnuDeleteSolution_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteSolution.Click
		handle_Delete_Node(tvProjects.SelectedNode, "Solution", True, True)
	End Sub

	Private Sub mnuDeleteHardware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteHardware.Click
		handle_Delete_Node(tvProjects.SelectedNode, "Hardware", True, False)
	End Sub

	Private Sub mnuDeleteSoftware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteSoftware.Click
		handle_Delete_Node(tvProjects.SelectedNode, "Software", True, False)
	End Sub

	Private Sub mnuDeleteServices_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteServices.Click
		handle_Delete_Node(tvProjects.SelectedNode, "Services", True, False)
	End Sub

	Private Sub generateNewNodeIds(ByVal mpNode As MyPortfolioNode, ByVal bLogToMetrics As Boolean, ByVal bStoreOldSolutionIds As Boolean, ByVal bClearPublishData As Boolean)

		' Walks the subtree depth-first and gives each data root and solution a fresh identity, so
		' a copy cannot share IDs with the node it came from. Other node types get no new ID, but
		' their children are still visited.
		If TypeOf mpNode Is MyPortfolioDataRootNode Then
			Dim mpDataRoot As MyPortfolioDataRootNode = CType(mpNode, MyPortfolioDataRootNode)
			mpDataRoot.Specifications.updateDataID()

		ElseIf TypeOf mpNode Is MyPortfolioSolution Then
			Dim mpSolution As MyPortfolioSolution = CType(mpNode, MyPortfolioSolution)
			' The old SolutionID must be copied into CopiedFromSolutionID before updateSolutionID
			' replaces it. Otherwise the link back to the source solution is lost.
			If bStoreOldSolutionIds = True Then
				mpSolution.CopiedFromSolutionID = mpSolution.SolutionID
			End If
			mpSolution.updateSolutionID()
			If bClearPublishData = True Then
				mpSolution.clearPublishValues()
			End If

			' Metrics event 201 is logged once per solution in the subtree and carries the new ID,
			' not the copied one.
			If bLogToMetrics = True Then
				' metrics
				SynergyMetricsLog.logData("com.galdalor.pelnevan.synergy.SynergyApp", 201, 0, mpSolution.SolutionID)
			End If
		End If

		If mpNode.HasChildren = True Then
			For Each mpChildNode As MyPortfolioNode In mpNode.Children
				generateNewNodeIds(mpChildNode, bLogToMetrics, bStoreOldSolutionIds, bClearPublishData)
			Next
		End If
	End Sub


	Private Sub handleContextMenuCutNode(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCutServices.Click, mnuCutSoftware.Click, mnuCutHardware.Click, mnuCutSolution.Click, mnuProjectsCut.Click, mnuPluginRootCut.Click, mnuNotesCutNote.Click, mnuAppointmentsCutAppointment.Click

		' A cut takes the node out of both the data and the tree at once. The detached tree node
		' is kept in m_OldSelectNode so that paste can reattach that same object, with its Tag,
		' under the new target.
		Me.ClearBackColor(Nothing)
		m_OldSelectNode = tvProjects.SelectedNode

		Dim mpSource As MyPortfolioNode = CType(tvProjects.SelectedNode.Tag, MyPortfolioNode)
		mpSource.Parent.Children.Remove(mpSource)
		tvProjects.SelectedNode.Remove()
		m_CutCopyMode = 1

		btnSave.Enabled = True
	End Sub

	Private Sub handleContextMenuPasteNode(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPasteServices.Click, mnuPasteSoftware.Click, mnuPasteHardware.Click, mnuPasteSolution.Click, mnuProjectsPaste.Click

		' Paste does nothing until a cut or copy has stored a node. A copy's stored node is never
		' cleared here, so pasting a copy again produces another clone each time.
		If Not m_OldSelectNode Is Nothing Then
			Dim bCopy As Boolean
			Dim mpSource As MyPortfolioNode
			Dim mpTarget As MyPortfolioNode
			Dim tnChild As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
			tnChild = m_OldSelectNode
			mpSource = CType(tnChild.Tag, MyPortfolioNode)
			mpTarget = CType(tvProjects.SelectedNode.Tag, MyPortfolioNode)

			bCopy = False

			' On a copy the source data is cloned and given new IDs, with the old solution IDs
			' recorded and publish values cleared. On a cut the detached data node and its existing
			' tree node are used as they are. Either way its parent is set to the target once the
			' paste goes ahead.
			If m_CutCopyMode = 2 Then
				' copy
				mpSource = MyPortfolioNodeFactory.Instance.cloneNode(mpSource)
				generateNewNodeIds(mpSource, True, True, True)

				bCopy = True
			End If

			' The tree and the data only change when resolveAuthoritativeDataConflicts returns True
			' for the target and source. Otherwise the paste ends with nothing added to either.
			If resolveAuthoritativeDataConflicts(mpTarget, mpSource) = True Then
				Dim mpRefreshSolution As MyPortfolioSolution
				Dim selParent As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = tvProjects.SelectedNode
				mpSource.Parent = mpTarget
				tvProjects.BeginUpdate()
				ClearBackColor(Nothing)

				' adjustSolutionState returns a solution whose tree node must be rebuilt after the
				' paste, or Nothing when none needs it.
				mpRefreshSolution = adjustSolutionState(mpTarget)

				' Only a copy needs a new tree node. A cut reuses the tree node removed earlier,
				' so its expansion state and children come back with it.
				If bCopy = True Then

					tnChild = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(mpSource, Nothing, bDisplayAllNodes, False)
				End If

				selParent.Nodes.Add(tnChild)

				If Not mpRefreshSolution Is Nothing Then
					Dim tnSolution As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
					' The solution's tree node is located by searching from the root node and then
					' rebuilt through recreateTreeNode, so its display reflects the pasted
					' content.
					tnSolution = findTreeNode(mpRefreshSolution, tvProjects.Nodes(0))
					recreateTreeNode(tnSolution, mpRefreshSolution)
					tnSolution.Expand()
					tnSolution.BringIntoView()
					tnSolution.Checked = True
				End If

				selParent.Expand()
				selParent.BringIntoView()
				selParent.Checked = True

				tnChild.Checked = True
				tnChild.BringIntoView()

				tvProjects.Focus()

				tvProjects.EndUpdate()
				btnSave.Enabled = True
				' A cut node is pasted once: it is now in the tree, and cannot go in a second place.
				If m_CutCopyMode = 1 Then m_OldSelectNode = Nothing
			End If
		End If
	End Sub

	Private Sub handleContextMenuCopyNode(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopyServices.Click, mnuCopySoftware.Click, mnuCopyHardware.Click, mnuCopySolution.Click, mnuProjectsCopy.Click, mnuPluginRootCopy.Click, mnuNotesCopyNote.Click, mnuAppointmentsCopyAppointment.Click

		' Copy only records the selected node and mode. Nothing is cloned until paste, so the
		' clone reflects the source as it is at paste time.
		m_OldSelectNode = tvProjects.SelectedNode
		m_CutCopyMode = 2

	End Sub

	Private Sub doEditNote()
		Dim mpNote As MyPortfolioNote = CType(tvProjects.SelectedNode.Tag, MyPortfolioNote)
		Dim strText As String = mpNote.TextData

		Dim frmNote As New frmAddNote
		frmNote.Text = "Edit Note"
		frmNote.rtbNote.Text = strText
		frmNote.ShowDialog()

		' Edits are detected by comparing the dialog text with the original. Unchanged text leaves
		' the note, the tree and the save button untouched.
		If frmNote.rtbNote.Text <> strText Then
			mpNote.TextData = frmNote.rtbNote.Text
			mpNote.Label = frmNote.rtbNote.Text

			' ensure to set notes node name.  
			If mpNote.Label.Length > 50 Then
				mpNote.Label = mpNote.Label.Substring(0, 50) + "..."
			End If

			tvProjects.SelectedNode.Text = mpNote.Label

			btnSave.Enabled = True
			' update the details panel
			updateDetails()
		End If

		frmNote.Close()
	End Sub

	Private Sub handleContextMenuAddNote(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProjectsAddNote.Click, mnuAddSolutionNote.Click
		Dim frmNote As New frmAddNote

		frmNote.ShowDialog()

		' An empty note adds nothing. Here the label holds the full text, because only doEditNote
		' shortens labels; TextData holds the text that doEditNote opens.
		If Len(frmNote.rtbNote.Text) > 0 Then
			Dim tnChild As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
			Dim mpNote As New MyPortfolioNote(CType(tvProjects.SelectedNode.Tag, MyPortfolioNode))
			mpNote.Label = frmNote.rtbNote.Text
			mpNote.TextData = frmNote.rtbNote.Text
			tnChild = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(mpNote, tvProjects.SelectedNode, bDisplayAllNodes, False)

			tnChild.BringIntoView()
			btnSave.Enabled = True
		End If
		frmNote.Close()
	End Sub


	Private Sub bbExpandAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExpand.Click
		tvProjects.ExpandAll()
	End Sub

	Private Sub bbCollapseTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCollapse.Click
		tvProjects.CollapseAll()
	End Sub


	' search tree for an existing data node with the same dataID 
	Friend Function findPluginData(ByVal tnSearch As Syncfusion.Windows.Forms.Tools.TreeNodeAdv, ByVal mpData As MyPortfolioDataRootNode) As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
		' Searches pre-order from tnSearch and returns the first tree node whose Tag is exactly a
		' MyPortfolioDataRootNode with the same Specifications.DataID. It returns Nothing when
		' there is no match or when either argument is Nothing.
		Dim found As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = Nothing
		If tnSearch Is Nothing = False And mpData Is Nothing = False Then
			If tnSearch.Tag.GetType Is GetType(MyPortfolioDataRootNode) Then
				Dim mpRoot As MyPortfolioDataRootNode = CType(tnSearch.Tag, MyPortfolioDataRootNode)
				If mpRoot.Specifications.DataID = mpData.Specifications.DataID Then
					found = tnSearch
				End If
			End If
			If found Is Nothing Then
				For Each treenode As Syncfusion.Windows.Forms.Tools.TreeNodeAdv In tnSearch.Nodes
					found = findPluginData(treenode, mpData)
					If Not found Is Nothing Then
						Exit For
					End If
				Next
			End If
		End If

		Return found

	End Function

	Friend Function receivePluginData(ByVal mpSource As MyPortfolioDataRootNode) As Boolean

		Dim bResult As Boolean = False

		' Returns False without changes when the tree has no nodes. Drawing is suspended from
		' here, so every exit path below must call EndUpdate.
		If tvProjects.Nodes.Count > 0 Then

			tvProjects.BeginUpdate()
			Me.Activate()

			Dim tnNode As Syncfusion.Windows.Forms.Tools.TreeNodeAdv

			tnNode = findPluginData(tvProjects.Nodes(0), mpSource)

			Dim bReplace As Boolean = False

			If Not tnNode Is Nothing Then

				Select Case MessageBox.Show(Me, "The results you are saving already exist in My Portfolio." & vbCrLf + vbCrLf + "Click 'Yes' to create a new result, or 'No' to overwrite the existing result.", "Create new result?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
					' Choosing Yes gives the incoming data a new DataID, so it no longer matches
					' the existing node and is added as a separate result in a new folder.
					Case DialogResult.Yes

						' user opts to create a new result, since a node with the same dataid exists in my portfolio
						' we create a new dataID for the incoming data, in case the user opts to save this data as a new "result" 
						mpSource.Specifications.updateDataID()
					Case DialogResult.No
						' line up the plugin data as the result to be replaced
						bReplace = True
					' Exit Function leaves the default return value, so Cancel returns False.
					Case DialogResult.Cancel
						' nothing to save, release the tree for drawing again.
						tvProjects.EndUpdate()
						Exit Function
				End Select
			End If

			' select exiting modelling results folder
			Dim tnModellingResults As Syncfusion.Windows.Forms.Tools.TreeNodeAdv

			' New results are always placed in a new folder under the modelling results node. A
			' replacement goes into whatever folder holds the existing result.
			tnModellingResults = getModelingResultsTreeNode()

			' defaults
			Dim mpProjectFolder As MyPortfolioNode = Nothing
			Dim tnParent As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = Nothing

			Dim tnResultsNode As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = Nothing
			Dim bNewFolder As Boolean = False

			If bReplace = True Then
				' replace tagged folder 
				tnParent = tnNode.Parent
				mpProjectFolder = CType(tnParent.Tag, MyPortfolioNode)
			Else
				mpProjectFolder = New MyPortfolioFolder(CType(tnModellingResults.Tag, MyPortfolioNode), False)
				bNewFolder = True
			End If

			Dim mpClone As MyPortfolioNode
			' The tree receives a clone, never mpSource itself, so later changes the caller makes
			' to mpSource do not alter the stored result.
			mpClone = MyPortfolioNodeFactory.Instance.cloneNode(mpSource)
			mpClone.Parent = mpProjectFolder

			' for purposes of saving our docker properties (in my portfolio) check if data is replacing an existing data node.
			If bReplace = True Then
				Dim mpCloneData As MyPortfolioDataRootNode = CType(mpClone, MyPortfolioDataRootNode)
				Dim index As Integer = -1
				' The loop runs backwards so that RemoveAt does not shift the indexes still to be
				' visited. Matching on both the source and the clone DataID removes every earlier
				' copy. Index ends at the lowest slot removed. For example, matches at 2 and 0
				' leave index 0, where the clone is inserted.
				For ndx As Integer = mpProjectFolder.Children.Count - 1 To 0 Step -1
					If mpProjectFolder.Children(ndx).GetType Is GetType(MyPortfolioDataRootNode) Then
						Dim mpDataRoot As MyPortfolioDataRootNode = CType(mpProjectFolder.Children(ndx), MyPortfolioDataRootNode)
						' do a cleanup of the incoming replace node.
						' just in case we get called multiple times with the same node in sucession
						If mpDataRoot.Specifications.DataID = mpSource.Specifications.DataID Or mpDataRoot.Specifications.DataID = mpCloneData.Specifications.DataID Then

							' remove existing incarnation of this same node.
							mpProjectFolder.Children.RemoveAt(ndx)
							index = ndx
						End If

					End If
				Next
				If index >= 0 Then
					mpProjectFolder.Children.Insert(index, mpClone)
				Else
					mpProjectFolder.Children.Add(mpClone)
				End If

				' The old tree node's position is captured before it is removed, so the rebuilt
				' node takes the same place among its siblings.
				Dim nTargetIndex As Integer = tnNode.Index
				tnNode.Remove()

				' insert the new treenode at the old position under the parent treenode
				tnResultsNode = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(mpClone, Nothing, Me.bDisplayAllNodes, False)
				tnParent.Nodes.Insert(nTargetIndex, tnResultsNode)

				tnParent.Text = mpProjectFolder.Label

				' A plain folder that holds only this result, and whose label is blank or starts
				' with "New Result:", is treated as new. It is relabelled with the current time
				' just as a fresh folder would be.
				If mpProjectFolder.GetType Is GetType(MyPortfolioFolder) Then
					If mpProjectFolder.Children.Count <= 1 Then
						Dim s As String = mpProjectFolder.Label.Trim
						If s.Length = 0 Or s.StartsWith("New Result:") Then
							bNewFolder = True
						End If
					End If
				End If

			Else
				' The factory builds the folder's tree node under the modelling results node. The
				' code relies on the clone's tree node being the folder's first child node.
				tnParent = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(mpProjectFolder, tnModellingResults, Me.bDisplayAllNodes, False)

				tnResultsNode = tnParent.Nodes(0)
			End If

			If bNewFolder = True Then
				' The label uses the short date and time of the current culture, for example "New
				' Result: " followed by the date and the time.
				mpProjectFolder.Label = "New Result: " & Now.ToShortDateString & " " & Now.ToShortTimeString
				tnParent.Text = mpProjectFolder.Label

			End If

			tvProjects.SelectedNode = tnResultsNode

			' selet and expand sub nodes.

			tnModellingResults.Checked = True
			tnModellingResults.BringIntoView()
			tnParent.Checked = True
			tnParent.BringIntoView()

			tnParent.Expand()

			tnResultsNode.Expand()
			' Each child of the result is expanded except nodes whose Tag is exactly
			' MyPortfolioDataSpecifications, which stay collapsed.
			For Each tn As Syncfusion.Windows.Forms.Tools.TreeNodeAdv In tnResultsNode.Nodes

				If tn.Tag.GetType IsNot GetType(MyPortfolioDataSpecifications) Then
					tn.Expand()
				End If
			Next
			' The root is scrolled into view first and the result last, so the view ends on the
			' new result.
			tvProjects.Nodes(0).BringIntoView()

			tnResultsNode.BringIntoView()

			tvProjects.Focus()
			tvProjects.EndUpdate()

			btnSave.Enabled = True

			bResult = True
		End If

		Return bResult

	End Function


	Private Sub bbSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
		' The target file name is the form's Tag with surrounding spaces removed.
		saveMyPortfolio(tvProjects, Trim(CType(Me.Tag, String)))
	End Sub

	Private Sub handleExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbExportToXML.Click, mnuSolutionExportSolution.Click
		If Not tvProjects.SelectedNode Is Nothing Then

			If TypeOf tvProjects.SelectedNode.Tag Is MyPortfolioSolution Then
				Dim mpSolution As MyPortfolioSolution = CType(tvProjects.SelectedNode.Tag, MyPortfolioSolution)

				Dim ofdSave As New SaveFileDialog
				ofdSave.Title = "Export Solution"
				ofdSave.Filter = "EL Data Files (*.eldata)|*.eldata"
				ofdSave.AddExtension = True
				ofdSave.OverwritePrompt = True

				ofdSave.FileName = ""

				If ofdSave.ShowDialog = DialogResult.OK Then
					' The empty-name check is a second guard. Only an OK result with a non-empty
					' file name writes anything.
					If Not ofdSave.FileName = "" Then
						' FileMode.Create replaces an existing file, which the dialog has already
						' confirmed through OverwritePrompt. FileShare.None blocks other access
						' while writing.
						Dim fs As New FileStream(ofdSave.FileName, FileMode.Create, FileAccess.Write, FileShare.None)
						Dim sw As New StreamWriter(fs)
						Dim strSolution As String = mpSolution.toXML("")
						' The declaration says utf-8, which matches the StreamWriter's default
						' UTF-8 encoding. Closing the writer also closes the FileStream.
						sw.Write("<?xml version=""1.0"" encoding=""utf-8""?>" + vbCrLf)
						sw.WriteLine(strSolution)
						sw.Close()

						' metrics
						SynergyMetricsLog.logData("com.galdalor.pelnevan.synergy.SynergyApp", 205, 0, mpSolution.SolutionID & "," & ofdSave.FileName)
					End If
				End If
			End If
		End If
	End Sub

	Sub saveMyPortfolio(ByVal tv As Syncfusion.Windows.Forms.Tools.TreeViewAdv, ByVal filename As String)


		If tv Is Nothing = False And filename Is Nothing = False Then
			' The whole portfolio is serialised from the data of the first top-level tree node.
			' The XML declaration is prefixed before it is handed to Save_Zipped_XML for
			' compressed storage.
			Dim mpRoot As MyPortfolioNode = CType(tv.Nodes(0).Tag, MyPortfolioNode)
			Dim sData As String = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & mpRoot.toXML("")
			Save_Zipped_XML(filename, sData)
			' Disabling the button marks the tree as saved until the next edit enables it again.
			btnSave.Enabled = False
		End If

	End Sub

	Private Sub mnuNotesEditNote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNotesEditNote.Click
		doEditNote()
	End Sub

	Private Sub mnuNotesDeleteNote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNotesDeleteNote.Click
		handle_Delete_Node(tvProjects.SelectedNode, "Note", False, False)
	End Sub

	Private Sub mnuProjectsRenameProjectFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProjectsRenameProjectFolder.Click
		If Not tvProjects.SelectedNode.Tag Is Nothing Then
			If TypeOf tvProjects.SelectedNode.Tag Is MyPortfolioFolder Then
				Dim mpProjFolder As MyPortfolioFolder = CType(tvProjects.SelectedNode.Tag, MyPortfolioFolder)
				Dim frmProject As New frmAddProject
				frmProject.Text = "Rename Project Folder"
				frmProject.tbProjectName.Text = mpProjFolder.Label
				Dim dlgResult As DialogResult = frmProject.ShowDialog()
				' The folder is renamed only when the dialog returns OK and the text differs from
				' the current label. The data label and the tree text are updated together.
				If dlgResult = DialogResult.OK Then
					If frmProject.tbProjectName.Text <> mpProjFolder.Label Then
						mpProjFolder.Label = frmProject.tbProjectName.Text
						tvProjects.SelectedNode.Text = mpProjFolder.Label
						btnSave.Enabled = True
					End If
				End If
				frmProject.Close()
			End If
		End If
	End Sub

	Private Sub bbSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbSearch.Click
		' Both search buttons clear any earlier highlighting before FindByText runs, so only the
		' new matches stand out.
		Me.ClearBackColor(Nothing)
		FindByText()
	End Sub

	Private Sub btOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
		Me.ClearBackColor(Nothing)
		FindByText()
	End Sub

	Private Sub mnuSolutionsRenameSolution_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSolutionsRenameSolution.Click
		If Not tvProjects.SelectedNode.Tag Is Nothing Then
			If TypeOf tvProjects.SelectedNode.Tag Is MyPortfolioSolution Then

				Dim mySolution As MyPortfolioSolution = CType(tvProjects.SelectedNode.Tag, MyPortfolioSolution)
				' The dialog is seeded with the solution's current values. Each field is copied
				' back only when it differs, and bSave records whether any field changed.
				Dim frmSolution As New frmAddSolution(mySolution.Label, mySolution.CustomerName, mySolution.OpportunityID, mySolution.SolutionState, mySolution.DenyAsSold, mySolution.DenyAsBuilt)
				frmSolution.Text = "Edit Solution"
				Dim dlgResult As DialogResult = frmSolution.ShowDialog()
				If dlgResult = DialogResult.OK Then
					Dim bSave As Boolean = False

					If frmSolution.SolutionName <> mySolution.Label Then
						mySolution.Label = frmSolution.SolutionName
						tvProjects.SelectedNode.Text = mySolution.Label
						bSave = True
					End If
					If frmSolution.CustomerName <> mySolution.CustomerName Then
						mySolution.CustomerName = frmSolution.CustomerName
						bSave = True
					End If
					If frmSolution.OpportunityID <> mySolution.OpportunityID Then
						mySolution.OpportunityID = frmSolution.OpportunityID
						bSave = True
					End If
					If frmSolution.SolutionState <> mySolution.SolutionState Then
						mySolution.SolutionState = frmSolution.SolutionState
						bSave = True
					End If

					' The As Built styling is reapplied on every OK, even when nothing changed:
					' image index 33 and dark green text. Any other state clears the left images
					' and restores the tree's normal text colour.
					If mySolution.SolutionState = "As Built" Then
						Dim nImages As Integer() = New Integer() {33}
						tvProjects.SelectedNode.LeftImageIndices = nImages

						tvProjects.SelectedNode.TextColor = System.Drawing.Color.DarkGreen
					Else
						Dim nImages As Integer() = New Integer() {}
						tvProjects.SelectedNode.LeftImageIndices = nImages

						tvProjects.SelectedNode.TextColor = tvProjects.ForeColor
					End If

					' Only a real change enables saving and rebuilds the tree node from the
					' updated solution.
					If bSave = True Then
						btnSave.Enabled = True
						recreateTreeNode(tvProjects.SelectedNode, mySolution)
					End If

				End If
				frmSolution.Close()
			End If
		End If
	End Sub

	''' <summary>
	''' Replaces a tree node with one freshly built from mpNewData. The node is assumed to have a
	''' parent, and a node must be selected, because both are used below.
	''' </summary>
	Private Sub recreateTreeNode(ByVal tnCurrent As Syncfusion.Windows.Forms.Tools.TreeNodeAdv, ByVal mpNewData As MyPortfolioNode)
		tvProjects.BeginUpdate()

		Dim bIsSelected As Boolean
		' Selection is detected by comparing Tags by reference, so it still holds when the
		' selected tree node is a different object that wraps the same data.
		bIsSelected = (tnCurrent.Tag Is tvProjects.SelectedNode.Tag)

		Dim tnNew As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
		tnNew = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(mpNewData, Nothing, Me.bDisplayAllNodes, False)
		Dim nIndex As Integer
		nIndex = tnCurrent.Index

		' The new node is inserted at the old index before the old node is removed, which keeps
		' every sibling's position unchanged.
		tnCurrent.Parent.Nodes.Insert(nIndex, tnNew)

		tnCurrent.Remove()

		' If the replaced node was selected, selection moves to its replacement and the tree
		' scrolls to keep it visible.
		If bIsSelected Then
			tvProjects.SelectedNode = tnNew
			tvProjects.EnsureVisible(tvProjects.SelectedNode)
		End If

		tvProjects.EndUpdate()

	End Sub

End Class
