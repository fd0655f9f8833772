Option Strict Off
Option Explicit On
Imports Syncfusion.Windows.Forms.Tools
Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports com.galdalor.pelnevan.synergy.framework.SynergyWebReference
Imports com.galdalor.pelnevan.synergy.metrics
Imports com.galdalor.pelnevan.synergy.common

Partial Public Class frmProjects
    Inherits com.galdalor.pelnevan.synergy.pluginAPI.SynergyForm

#Region "Methods - Solution and Data Nodes"
    ''' <summary>
    ''' Imports a saved solution file under tnParent. A Nothing filename returns at once with no
    ''' prompt. Otherwise the user must confirm, and then the file is parsed into a node tree. Only
    ''' a root that is a MyPortfolioSolution goes on to receiveSolutionData. Any other root, or no
    ''' root at all, shows the invalid-file error instead.
    ''' </summary>
    Private Sub importSolutionFromFile(ByVal strFilename As String, ByVal tnParent As TreeNodeAdv)
        If strFilename Is Nothing Then
            Return
        End If
        Dim dlgResult As DialogResult
        ' tnParent.Text is read here, so tnParent must not be Nothing. vbCrLf is passed as a
        ' format argument so the resource message can place its own line breaks.
        Dim strMessage As String = String.Format(My.Resources.MSG_CONFIRM_IMPORT, strFilename, tnParent.Text, vbCrLf)
        dlgResult = MessageBox.Show(strMessage, My.Resources.TITLE_CONFIRM_IMPORT, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

        If dlgResult = DialogResult.Yes Then
            Dim bImport As Boolean = False
            'root node the user selected to import under the Solutions root node

            Dim mpRootToImport As MyPortfolioNode = MyPortfolioNodeFactory.Instance.createNodeFromXmlDocument(strFilename)
            ' The And Also test checks for Nothing before the type test, so an unparseable file
            ' falls through to the error message below and does not throw.
            If (Not mpRootToImport Is Nothing AndAlso TypeOf mpRootToImport Is MyPortfolioSolution) Then
                '-----------------------------------------------------------------
                'The user selects what entity to import.  This entity becomes a
                'child node of the node the user selects from the treeview.
                '-----------------------------------------------------------------
                Dim mpSolutionNodeToImport As MyPortfolioSolution = CType(mpRootToImport, MyPortfolioSolution)
                bImport = True

                receiveSolutionData(mpSolutionNodeToImport, tnParent)
            End If
            If Not bImport Then
                strMessage = String.Format(My.Resources.MSG_IMPORT_INVALID_FILE, strFilename)
                MessageBox.Show(strMessage, My.Resources.TITLE_IMPORT_INVALID_FILE, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Holds the values for a single publish operation: the previous publisher's details, a
    ''' progress form, the solution, the service response and an error message.
    ''' </summary>
    Private Class PublishData
        Public strOldPublishedBy As String = Nothing
        Public strOldPublishedByFullName As String = Nothing
        Public strOldPublisherEmail As String = Nothing
        ''' <summary>
        ''' In Visual Basic, assigning Nothing to a DateTime gives DateTime.MinValue, not a null
        ''' value.
        ''' </summary>
        Public dateOldPublished As DateTime = Nothing
        Public frmProgress As com.galdalor.pelnevan.synergy.commonForms.frmStatus = Nothing
        Public mpSolution As MyPortfolioSolution = Nothing
        Public svcResponse As ServiceResponse = Nothing
        Public strErrorMessage As String = Nothing
    End Class
    ''' <summary>
    ''' Merges an imported solution into the tree. Every question is asked before anything is
    ''' changed, so cancelling the solution prompt or answering No to a data conflict leaves the
    ''' model and the tree untouched. For the solution conflict, Yes keeps both copies and No
    ''' replaces the existing solution. Conflicting data roots that the user accepts are queued and
    ''' then handled before the new solution is attached.
    ''' </summary>
    Private Sub receiveSolutionData(ByVal mpSolution As MyPortfolioSolution, ByVal tnParent As TreeNodeAdv)
        'check for existing solution node in the projects tree
        'if found, ask the user if they want to overwrite it
        'if user wants to overwrite, replace it
        'if user does not want to overwrite existing node, cancel operation

        Dim mpExistingSolution As MyPortfolioSolution = MyPortfolioUtil.findSolution(mpSolution.SolutionID, CType(tvProjects.Nodes(0).Tag, MyPortfolioNode))
        ' This stays None when no existing solution is found, and in that case neither branch at
        ' the solution-handling step below runs.
        Dim dlgResult As DialogResult = DialogResult.None
        Dim alConflictingDataNodesToMove As New ArrayList
        Dim alConflictingDataNodesToAdd As New ArrayList
        If (Not mpExistingSolution Is Nothing) Then
            Dim strMessage As String = String.Format(My.Resources.MSG_IMPORT_SOLUTION_CONFLICT, vbCrLf)
            dlgResult = MessageBox.Show(strMessage, My.Resources.TITLE_IMPORT_SOLUTION_CONFLICT, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            If (dlgResult = DialogResult.Cancel) Then
                Return
            End If
        End If
        'Scenario: No Data transaction conflicts exist
        'Scenario: Data transaction conflicts exist
        'Scenario: If one or more Data transaction conflicts exist, prompt
        'the user to move a conflicting data node or cancel.
        Dim alDataRoots As New ArrayList
        MyPortfolioUtil.findDataRootNodes(mpSolution, alDataRoots, False)
        ' An imported solution with no data roots skips the whole data-conflict check.
        If (alDataRoots.Count > 0) Then
            'Get all data nodes existing in the tree
            Dim alExistingDataRoots As New ArrayList
            MyPortfolioUtil.findDataRootNodes(CType(tvProjects.Nodes(0).Tag, MyPortfolioNode), alExistingDataRoots, False)
            'If at least one into the repository
            If (alExistingDataRoots.Count > 0) Then
                'Then, for each imported data id
                For Each mpImportedDataRootNode As MyPortfolioDataRootNode In alDataRoots
                    Dim nImportedDataID As Object = mpImportedDataRootNode.Specifications.DataID
                    'Find the data root that has the same data_id
                    For Each mpExistingDataRootNode As MyPortfolioDataRootNode In alExistingDataRoots
                        Dim nExistingDataID As Object = mpExistingDataRootNode.Specifications.DataID
                        ' Option Strict Off makes this a late-bound comparison of the two DataID
                        ' values. For example, if the imported roots have ids 5 and 7 and an
                        ' existing root has id 5, only the pair with id 5 matches.
                        If (nImportedDataID = nExistingDataID) Then
                            Dim mpParent As Object = MyPortfolioUtil.findContainingSolution(mpExistingDataRootNode)
                            ' A match inside the solution that is about to be kept or replaced is
                            ' not a conflict. When there is no existing solution,
                            ' mpExistingSolution is Nothing, so every matching data root counts as
                            ' a conflict.
                            If (mpParent IsNot mpExistingSolution) Then
                                'If the found data root is not located under
                                'the same solution (which means, another solution
                                'already exists into the treeivew), then not the same
                                'content and transaction conflicts exist.
                                Dim strOverwriteDataNode As String = String.Format(My.Resources.MSG_IMPORT_DATA_CONFLICT, vbCrLf)
                                ' This prompt offers only Yes and No. Yes queues the existing
                                ' node, and No aborts the whole import. An existing node is queued
                                ' once for each imported root that has the same id.
                                Dim dlgResult2 As DialogResult = MessageBox.Show(strOverwriteDataNode, My.Resources.TITLE_IMPORT_DATA_CONFLICT, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                If (dlgResult2 = DialogResult.Yes) Then
                                    alConflictingDataNodesToMove.Add(mpExistingDataRootNode)
                                ElseIf (dlgResult2 = DialogResult.No) Then
                                    Return
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        End If

        ' Keep both: the existing solution gets new node ids, and its tree node is rebuilt from
        ' the model. The imported solution is then added alongside it.
        If dlgResult = DialogResult.Yes Then
            '-----------------------------------------------------------------
            'Scenario: Solution transaction conflict
            'Scenario: Data transaction conflicts exist
            '-----------------------------------------------------------------
            Dim existingSolutionTvNode As TreeNodeAdv = findTreeNode(mpExistingSolution, tvProjects.Nodes(0))
            ' The tree node was looked up just before this call, so the lookup happens while the
            ' node still has its old ids.
            generateNewNodeIds(mpExistingSolution, False, True, False)
            recreateTreeNode(existingSolutionTvNode, mpExistingSolution)
        ElseIf dlgResult = DialogResult.No Then
            '-----------------------------------------------------------------
            'Scenario: Solution transaction conflict
            '-----------------------------------------------------------------
            Dim mpParentSolutionFolder As MyPortfolioNode = mpExistingSolution.Parent
            '-----------------------------------------------------------------
            'remove the corresponding tree node
            '-----------------------------------------------------------------
            Dim existingSolutionTvNode As TreeNodeAdv = findTreeNode(mpExistingSolution, tvProjects.Nodes(0))
            ' The solution is removed from both the model and the tree, so the two stay in step.
            mpParentSolutionFolder.Children.Remove(mpExistingSolution)
            existingSolutionTvNode.Remove()
        End If

        '-----------------------------------------------------------------
        'conflicting data nodes are handled
        '-----------------------------------------------------------------
        For Each conflictingDataNode As MyPortfolioDataRootNode In alConflictingDataNodesToMove
            ' For each conflicting data root, the steps run in this order: find its tree node,
            ' regenerate its ids, then rebuild the tree node from the updated model.
            Dim tnDataRoot As TreeNodeAdv = findTreeNode(conflictingDataNode, tvProjects.Nodes(0))
            generateNewNodeIds(conflictingDataNode, False, True, False)
            recreateTreeNode(tnDataRoot, conflictingDataNode)
        Next
        For Each conflictingDataNode As MyPortfolioDataRootNode In alConflictingDataNodesToAdd
            '-----------------------------------------------------------------
            'remove the corresponding tree node
            '-----------------------------------------------------------------
            Dim existingDataRootTvNode As TreeNodeAdv = findTreeNode(conflictingDataNode, tvProjects.Nodes(0))
            ' Each node is detached from its model parent and its tree node is removed, in the
            ' same way the solution is replaced above.
            conflictingDataNode.Parent.Children.Remove(conflictingDataNode)
            existingDataRootTvNode.Remove()
        Next

        '-----------------------------------------------------------------
        'regular import process stars here
        '-----------------------------------------------------------------
        mpSolution.Parent = tnParent.Tag
        ' bDisplayAllNodes is passed through here to control which children the new tree node
        ' shows.
        Dim tvSolutionToAdd As TreeNodeAdv = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(mpSolution, tnParent, bDisplayAllNodes, False)
        tvProjects.SelectedNode = tvSolutionToAdd
        ' Both the parent and the new node are checked, expanded and scrolled into view, so the
        ' imported solution is selected and visible.
        tnParent.Checked = True
        tvSolutionToAdd.Checked = True
        tnParent.Expand()
        tvSolutionToAdd.Expand()
        tvProjects.EnsureVisible(tnParent)
        tvProjects.EnsureVisible(tvSolutionToAdd)
        ' Records the import in the metrics log, keyed by the solution id.
        SynergyMetricsLog.logData("com.galdalor.pelnevan.synergy.SynergyApp", 204, 0, mpSolution.SolutionID)
        ' Save is enabled because the tree now holds changes that have not been saved.
        btnSave.Enabled = True
    End Sub
    Private Sub btnEnvLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnvLibrary.Click
        ' bDeveloperFlag chooses between the two library addresses. Because Option Strict Off is
        ' set, IIf returns an Object, which is converted to String implicitly.
        Dim strURL As String = IIf(bDeveloperFlag, URL_ENV_LIB_DEV, URL_ENV_LIB_PRODUCTION)
        ' The library page opens in whatever program the system uses for that address.
        Process.Start(strURL)
    End Sub
#End Region

    ''' <summary>
    ''' Looks only at the direct children of the first tree node and returns the first one whose
    ''' text is exactly "Modeling". If none matches, it returns the root node itself, so callers
    ''' always get a node back.
    ''' </summary>
    Private Function getModelingResultsTreeNode() As TreeNodeAdv
        Dim modelingResults As TreeNodeAdv = tvProjects.Nodes(0)
        For Each folder As TreeNodeAdv In tvProjects.Nodes(0).Nodes
            If folder.Text = "Modeling" Then
                modelingResults = folder
                Exit For
            End If
        Next
        Return modelingResults
    End Function
End Class
