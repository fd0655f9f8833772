Imports System.Xml
Imports System.Web.Services
Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports com.galdalor.pelnevan.synergy.commonForms
Imports System.Collections.Generic
Imports com.galdalor.pelnevan.synergy.common
Imports com.galdalor.pelnevan.synergy.licensing

Partial Public Class frmProjects
    Inherits com.galdalor.pelnevan.synergy.pluginAPI.SynergyForm


    'Add Appointment to Project

    Private Sub mnuProjectsAddAppointment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddSolutionAppointment.Click, mnuProjectsAddAppointment.Click
        ' Becomes the parent of the new appointment: whatever node is selected when the menu is
        ' used.
        Dim tnNew As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
        Dim strValue As String
        Dim mpa As MyPortfolioAppointment

        tnNew = tvProjects.SelectedNode

        Dim Add_frmAppointment As New frmAddAppointment

        Add_frmAppointment.ShowDialog()

        ' Only a non-empty name decides whether an appointment is created; the dialog's result is
        ' not checked, and an empty name leaves the tree and btnSave untouched.
        If Len(Add_frmAppointment.tbAppointmentName.Text) > 0 Then

            mpa = New MyPortfolioAppointment(tnNew.Tag)
            ' The name is the box's whole text, trimmed (its ToString cuts a long text short).
            strValue = Trim(Add_frmAppointment.tbAppointmentName.Text)

            mpa.Label = strValue
            mpa.DateTime = Add_frmAppointment.dtpAppointmentDate.Value
            mpa.RemindMe = Add_frmAppointment.cbRemindMe.Checked

            ' The factory builds the tree node for the new appointment under the selected node and
            ' honours the current show-all setting.
            Dim tnNewAppointment As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = MyPortfolioNodeFactory.Instance.createTreeNodeAdv(mpa, tnNew, bDisplayAllNodes, False)
            tnNewAppointment.Expand()
            tnNewAppointment.BringIntoView()

            ' An enabled btnSave marks unsaved portfolio changes; handle_PublishSolution reads
            ' this same flag before it publishes.
            btnSave.Enabled = True

        End If
        Add_frmAppointment.Dispose()

    End Sub
    Private Sub mnuAppointmentsDeleteAppointment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppointmentsDeleteAppointment.Click
        ' Delete and edit both act on the current selection and hand the real work to the shared
        ' node handlers.
        handle_Delete_Node(tvProjects.SelectedNode, "Appointment", False, False)
    End Sub
    Private Sub mnuAppointmentsEditAppointment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppointmentsEditAppointment.Click
        handle_Edit_Appointment(tvProjects.SelectedNode)
    End Sub
    Private Sub handleImportSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectsImportSolution.Click, bbImportFromXML.Click
        ' An import is only offered when a node is selected and its Tag is a folder or the
        ' portfolio root. Unlike enableButtons, this check does not reject folders that sit inside
        ' a solution.
        If (Not tvProjects.SelectedNode Is Nothing) Then
            If (tvProjects.SelectedNode.IsSelected) Then
                Dim tp As System.Type = tvProjects.SelectedNode.Tag.GetType()
                If (tp Is GetType(MyPortfolioFolder)) Or (tp Is GetType(MyPortfolioRoot)) Then
                    OpenFileDialog1.Title = "Import Solution into Synergy 'My Portfolio'"
                    OpenFileDialog1.Filter = "EL Data Files (*.eldata)|*.eldata"
                    ' The file name is cleared before each use, so an earlier choice is not shown
                    ' again, and only one .eldata file can be picked.
                    OpenFileDialog1.FileName = ""
                    OpenFileDialog1.Multiselect = False

                    If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
                        If (OpenFileDialog1.FileName <> "") Then
                            importSolutionFromFile(OpenFileDialog1.FileName, tvProjects.SelectedNode)
                        End If
                    End If
                End If
            End If
        End If

    End Sub
    Private Sub tvProjects_AfterSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvProjects.AfterSelect
        ' On every selection change the highlight is reset, the toolbar buttons are re-evaluated
        ' for the new node's type, and the details pane is rebuilt, in that order.
        ClearBackColor(Nothing)
        enableButtons()
        updateDetails()
    End Sub

    ''' <summary>
    ''' Returns the selected node's Tag only when it is a MyPortfolioNode; no selection, a missing
    ''' Tag or a Tag of another type all give Nothing.
    ''' </summary>
    Private Function getSelectedMyPortfolioNode() As MyPortfolioNode
        Dim mpSelected As MyPortfolioNode = Nothing
        If Not tvProjects.SelectedNode Is Nothing AndAlso Not tvProjects.SelectedNode.Tag Is Nothing AndAlso TypeOf (tvProjects.SelectedNode.Tag) Is MyPortfolioNode Then
            mpSelected = tvProjects.SelectedNode.Tag
        End If
        Return mpSelected
    End Function

    Private Sub updateDetails()
        Dim strTitle As String = String.Empty
        Dim imgIcon As Image = Nothing
        ' A Nothing node is still passed to the handler factory, so a handler can in principle
        ' supply details even when no portfolio node is selected.
        Dim mpSelected As MyPortfolioNode = getSelectedMyPortfolioNode()
        Dim hndDetails As IMyPortfolioDetailsHandler = MyPortfolioDetailsHandlerFactory.Instance.createHandler(mpSelected)
        Dim ctrl As Control = Nothing

        ' The icon is chosen by precedence. The image list entry for the node's ImageIndex comes
        ' first, a data root's plugin bitmap replaces it, and the details handler's icon, when it
        ' has one, wins over both.
        If Not mpSelected Is Nothing Then
            strTitle = mpSelected.Label
            imgIcon = ImageList1.Images(mpSelected.ImageIndex)

            If TypeOf (mpSelected) Is MyPortfolioDataRootNode Then
                Dim dataNode As MyPortfolioDataRootNode = mpSelected
                ' Assumes a plugin is registered for the data root's PluginID; the result is used
                ' without a Nothing check.
                Dim plugin As ISynergyPlugin = SynergyPluginManager.findPlugin(dataNode.Specifications.PluginID)
                Dim imgPlugIcon As Image = plugin.getCommandLinkBitmap
                If Not imgPlugIcon Is Nothing Then
                    imgIcon = imgPlugIcon
                End If
            End If
        ElseIf Not tvProjects.SelectedNode Is Nothing Then
            strTitle = tvProjects.SelectedNode.Text

            If tvProjects.SelectedNode.ExpandImageIndex >= 0 Then
                imgIcon = ImageList1.Images(tvProjects.SelectedNode.ExpandImageIndex)
            End If
        End If

        If Not hndDetails Is Nothing Then
            Dim imgConsider As Image = hndDetails.getDetailsIcon(mpSelected)
            If Not imgConsider Is Nothing Then
                imgIcon = imgConsider
            End If
            ' The handler both supplies the control and fills it with the node's data, so the same
            ' control instance may come back for several selections.
            ctrl = hndDetails.getDetailsControl(mpSelected)

            hndDetails.setDetailsData(mpSelected)
        End If

        ' The old control is removed only when a different one replaces it or no new control is
        ' returned; it is then placed in column 0, row 1 of the layout, below the title row.
        If Not ctrlDetails Is Nothing And Not (ctrl Is ctrlDetails) Then
            layoutRight.Controls.Remove(ctrlDetails)
        End If
        If Not ctrl Is Nothing Then
            layoutRight.Controls.Add(ctrl, 0, 1)
        End If
        ctrlDetails = ctrl

        lblTitleRight.Text = strTitle

        pbIcon.Image = imgIcon

        ' The picture box is never smaller than 32x32 and grows to fit larger icons. A 16x16 icon
        ' gives 32x32; a 48x24 icon gives 48x32.
        If Not imgIcon Is Nothing Then
            pbIcon.Width = Math.Max(32, imgIcon.Width)
            pbIcon.Height = Math.Max(32, imgIcon.Height)
        Else
            pbIcon.Width = 32
            pbIcon.Height = 32
        End If
    End Sub

    Private Sub enableButtons()
        Dim bEnableBtnImport As Boolean = False
        Dim bEnableBtnExport As Boolean = False
        Dim bEnableBtnPublish As Boolean = False
        Dim bEnableBtnEnvLibrary As Boolean = False

        ' The environment library button depends only on the context being "Internal". Publishing
        ' additionally requires a selected solution, so both features are unavailable in any other
        ' context.
        bEnableBtnEnvLibrary = PublicSynergyContext = "Internal"

        If (Not tvProjects.SelectedNode Is Nothing) Then
            If (tvProjects.SelectedNode.IsSelected) Then
                ' Import is enabled for the root and for folders that are not inside a solution;
                ' export and publish are enabled only for solution nodes. Any other node type
                ' leaves all three disabled.
                Dim tp As System.Type = tvProjects.SelectedNode.Tag.GetType()
                If (tp Is GetType(MyPortfolioFolder)) Then
                    Dim mpfFolder As MyPortfolioFolder
                    Dim mpsContainer As MyPortfolioSolution

                    mpfFolder = tvProjects.SelectedNode.Tag
                    ' A folder nested in a solution has a containing solution, and that alone
                    ' blocks the import button.
                    mpsContainer = MyPortfolioUtil.findContainingSolution(mpfFolder)

                    bEnableBtnImport = mpsContainer Is Nothing

                ElseIf tp Is GetType(MyPortfolioRoot) Then
                    bEnableBtnImport = True
                ElseIf tp Is GetType(MyPortfolioSolution) Then
                    bEnableBtnExport = True
                    bEnableBtnPublish = bEnableBtnEnvLibrary
                End If
            End If
        End If

        bbImportFromXML.Enabled = bEnableBtnImport
        bbExportToXML.Enabled = bEnableBtnExport
        btnPublish.Enabled = bEnableBtnPublish
        btnEnvLibrary.Enabled = bEnableBtnEnvLibrary

    End Sub

    Private Sub bbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bbCancel.Click
        Me.Close()
    End Sub

    Private Sub tvProjects_BeforeNodePaint(ByVal sender As Object, ByVal e As Syncfusion.Windows.Forms.Tools.TreeNodeAdvPaintEventArgs) Handles tvProjects.BeforeNodePaint
        ' Checked nodes keep their own TextColor while being painted, instead of the colour the
        ' tree would otherwise use.
        If e.Node.Checked Then
            e.ForeColor = e.Node.TextColor
        End If
    End Sub

    Private Sub tvProjects_NodeBackgroundPaint(ByVal sender As Object, ByVal e As Syncfusion.Windows.Forms.Tools.TreeNodeAdvPaintBackgroundEventArgs) Handles tvProjects.NodeBackgroundPaint
        If e.Node.Checked Then
            e.BrushInfo = brSelected
        End If
    End Sub

    Private Sub ShowHiddenNodesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowHiddenNodesToolStripMenuItem.Click
        ' The whole tree is rebuilt from the root node's Tag so the new show/hide setting applies
        ' everywhere. An empty tree only flips the flag.
        bDisplayAllNodes = Not bDisplayAllNodes

        If (tvProjects.Nodes.Count > 0) Then
            Dim tnRoot As Syncfusion.Windows.Forms.Tools.TreeNodeAdv
            tnRoot = tvProjects.Nodes(0)
            Dim mpOriginal As MyPortfolioNode = tnRoot.Tag
            DisplayMyPortfolioNodes(mpOriginal, tvProjects)
        End If
    End Sub
    Private Sub mnuProjects_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuProjects.Opening
        ' The menu text is set each time the menu opens, so it always offers the opposite of the
        ' current state.
        If bDisplayAllNodes = True Then
            ShowHiddenNodesToolStripMenuItem.Text = "Hide 'Hidden' Nodes"
        Else
            ShowHiddenNodesToolStripMenuItem.Text = "Show Hidden Nodes"
        End If
    End Sub

#Region "Handle Solution Publish To GaldaLor"
    ''' <summary>
    ''' Prepares the solution on the UI thread and hands it to a BackgroundWorker. The worker's
    ''' DoWork sends it to the web service off the UI thread, and its completion handler runs back
    ''' on the UI thread to report the result and either keep or roll back the changes.
    ''' </summary>
    Private Sub publishSolutionToGaldaLor(ByVal mpSolution As MyPortfolioSolution)
        If (Not mpSolution Is Nothing) Then
            Dim licMgr As LicenseManager = LicenseManager.getInstance()

            'Save off these values, whic may be changed to 'reasonable' values, if no license key is used.
            Dim pubData As New PublishData()
            ' The existing publish metadata is saved in PublishData so PublishCompleted can
            ' restore it if the service call fails.
            pubData.strOldPublishedBy = mpSolution.PublishedBy
            pubData.strOldPublishedByFullName = mpSolution.PublishedByFullName
            pubData.strOldPublisherEmail = mpSolution.PublisherEmail
            pubData.dateOldPublished = mpSolution.PublishedDate

            pubData.mpSolution = mpSolution

            'Make sure that we use the REAL values for the web service call.
            mpSolution.PublishedBy = licMgr.getLicenseUser()
            ' These fields are overwritten before the worker starts because DoPublishWork
            ' serialises mpSolution as it stands, so the XML carries the licensed user and the
            ' current time.
            mpSolution.PublishedByFullName = licMgr.getLicenseUserFullName()
            mpSolution.PublisherEmail = licMgr.getUserEmail()
            mpSolution.PublishedDate = System.DateTime.Now

            frmMainSynergy.setStatusMessage("Publishing solution...")

            Dim strMessage As String = String.Format("Your solution is being published to the GaldaLor Environment Library.{0}{0}Please wait...", vbCrLf)
            pubData.frmProgress = New frmStatus("Publishing Solution", strMessage)
            pubData.frmProgress.Show(frmMainSynergy)

            ' The main form stays disabled and this form shows a wait cursor until
            ' PublishCompleted undoes both; the progress window is also closed there.
            frmMainSynergy.Enabled = False
            Me.UseWaitCursor = True

            Dim bwProcessEALPublish As New System.ComponentModel.BackgroundWorker()

            AddHandler bwProcessEALPublish.DoWork, AddressOf DoPublishWork
            AddHandler bwProcessEALPublish.RunWorkerCompleted, AddressOf PublishCompleted

            ' PublishData is the only state passed between the threads; it returns unchanged as
            ' e.Result with the response or an error message filled in.
            bwProcessEALPublish.RunWorkerAsync(pubData)
        End If
    End Sub

    Private Sub DoPublishWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Every exception is caught here, so the completion handler never sees an error from the
        ' worker. A Nothing svcResponse together with strErrorMessage is how failure is reported.
        If (TypeOf e.Argument Is PublishData) Then
            Dim pubData As PublishData = e.Argument

            Try
                Dim svc As New SynergyWebReference.SynergyServices

                If bDeveloperFlag Then
                    svc.Url = URL_PUBLISH_DEV_SERVER
                End If

                ' The service receives a complete document: an XML declaration, a CRLF, then the
                ' solution's own serialisation.
                Dim strXML As String = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & pubData.mpSolution.toXML("")

                pubData.svcResponse = svc.Publish(strXML)
            Catch webEx As System.Net.WebException
                ' Network failures get a message of their own without exception details; any other
                ' exception's full text is put into the general failure message.
                pubData.strErrorMessage = String.Format(My.Resources.MSG_PUBLISH_FAILED_NET, vbCrLf)
                pubData.svcResponse = Nothing
            Catch ex As Exception
                pubData.strErrorMessage = String.Format(My.Resources.MSG_PUBLISH_FAILED, ex.ToString, vbCrLf)
                pubData.svcResponse = Nothing
            End Try

        End If

        ' The argument is returned even when it is not PublishData, in which case PublishCompleted
        ' does nothing.
        e.Result = e.Argument
    End Sub

    Private Sub PublishCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If (TypeOf e.Result Is PublishData) Then
            Dim pubData As PublishData = e.Result

            ' UI state is restored before any message box appears, and DoEvents lets the closed
            ' progress window and the re-enabled main form repaint first.
            Me.UseWaitCursor = False
            frmMainSynergy.clearStatusMessage()
            frmMainSynergy.Enabled = True
            pubData.frmProgress.Close()

            Application.DoEvents()

            Dim strMessageText As String = My.Resources.MSG_PUBLISH_SUCCEEDED
            Dim strMessageTitle As String = My.Resources.TITLE_PUBLISH_SUCCEEDED
            Dim buttons As MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            Dim icon As MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information
            Dim bRevert As Boolean = False

            ' Three outcomes are told apart. With no response, or with a status other than
            ' SUCCESS, the metadata is rolled back. A SUCCESS that still carries FailureDetails is
            ' kept but reported as a warning.
            If (pubData.svcResponse Is Nothing) Then
                strMessageTitle = My.Resources.TITLE_PUBLISH_FAILED
                strMessageText = pubData.strErrorMessage
                icon = System.Windows.Forms.MessageBoxIcon.Exclamation
                bRevert = True
            ElseIf (pubData.svcResponse.Status <> SynergyWebReference.ReturnStatus.SUCCESS) Then
                strMessageTitle = My.Resources.TITLE_PUBLISH_FAILED
                strMessageText = String.Format(My.Resources.MSG_PUBLISH_FAILED, pubData.svcResponse.FailureDetails, vbCrLf)
                icon = System.Windows.Forms.MessageBoxIcon.Exclamation
                bRevert = True
            ElseIf (Not pubData.svcResponse.FailureDetails Is Nothing) AndAlso (pubData.svcResponse.FailureDetails.Length > 0) Then
                strMessageTitle = My.Resources.TITLE_PUBLISH_WARNING
                strMessageText = String.Format(My.Resources.MSG_PUBLISH_WARNING, pubData.svcResponse.FailureDetails, vbCrLf)
            End If

            If (bRevert = True) Then
                'Restore original values.
                pubData.mpSolution.PublishedBy = pubData.strOldPublishedBy
                pubData.mpSolution.PublishedByFullName = pubData.strOldPublishedByFullName
                pubData.mpSolution.PublisherEmail = pubData.strOldPublisherEmail
                pubData.mpSolution.PublishedDate = pubData.dateOldPublished
            Else
                'Update tree view and save 'my portfolio'
                recreateTreeNode(findTreeNode(pubData.mpSolution, tvProjects.Nodes(0)), pubData.mpSolution)
                ' On success the published solution's own tree node is rebuilt from it, whatever
                ' is selected now, and the portfolio is saved to the file held in this form's Tag.
                saveMyPortfolio(tvProjects, Trim(Me.Tag))

                'Track "published" solutions
                metrics.SynergyMetricsLog.logData("com.galdalor.pelnevan.synergy.SynergyApp", common.SynergyMetricType.SOLUTION_PUBLISH_GALDALOR, 0, pubData.mpSolution.SolutionID)
            End If

            'Display the results.
            MessageBox.Show(strMessageText, strMessageTitle, buttons, icon)
        End If
    End Sub

    Private Sub handle_PublishSolution(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPublish.Click, PublishToEALToolStripMenuItem.Click

        ' Publishing proceeds only when a solution node is selected and that solution is not
        ' already marked Published.
        If (Not tvProjects.SelectedNode Is Nothing) AndAlso (TypeOf tvProjects.SelectedNode.Tag Is MyPortfolioSolution) Then
            Dim mpSolution As MyPortfolioSolution = CType(tvProjects.SelectedNode.Tag, MyPortfolioSolution)

            If mpSolution.Published Then
                MessageBox.Show(My.Resources.MSG_CANT_PUBLISH_AGAIN, My.Resources.TITLE_CANT_PUBLISH_AGAIN, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            'Modeling Data could come from multiple plugins; by way of MyPortfolioDataRootNode subclasses.
            ' if so, for each plugin identified; we need to determine if an 'authoritative' model is
            ' identified.  If some authoritative models are selected (as dtermined by the pluginID), but
            ' other dataRoots from the same plugin are not identified as authoritative; we need to 
            ' ask the user why.
            Dim listNodes As New ArrayList()
            ' The data roots are gathered so their authoritative flags can be checked per plugin
            ' before anything is sent.
            MyPortfolioUtil.findDataRootNodes(mpSolution, listNodes, False)

            If (listNodes.Count > 0) Then
                Dim htPlugIns As New Hashtable()
                ' For each plugin the hashtable holds an array of {count of data roots, whether
                ' any of them is authoritative}. Once a plugin's flag is True, it stays True.
                For Each mpNode As MyPortfolioDataRootNode In listNodes
                    Dim objValues As Object()
                    Dim strPluginID As String = mpNode.Specifications.PluginID
                    Dim bAuthoritative As Boolean = mpNode.Specifications.AuthoritativeResult

                    objValues = htPlugIns.Item(strPluginID)
                    If (objValues Is Nothing) Then
                        objValues = New Object() {1, bAuthoritative}
                        htPlugIns.Add(strPluginID, objValues)
                    Else
                        objValues(0) += 1
                        If (bAuthoritative And Not objValues(1)) Then
                            objValues(1) = bAuthoritative
                        End If
                    End If
                Next mpNode

                For Each strPluginID As String In htPlugIns.Keys
                    Dim objValues As Object() = htPlugIns.Item(strPluginID)
                    ' Publishing is refused when any plugin has two or more data roots and none of
                    ' them is authoritative. For example, two roots from one plugin, both not
                    ' authoritative, give {2, False}, which stops the publish; {2, True} or {1,
                    ' False} pass.
                    If (objValues(0) > 1 And Not objValues(1)) Then
                        Dim plugin As ISynergyPlugin = SynergyPluginManager.findPlugin(strPluginID)

                        Dim strMessageText As String = String.Format(My.Resources.MSG_MULTIPLE_PLUGIN_RESULTS, plugin.getPluginName, vbCrLf)
                        Dim strMessageTitle As String = My.Resources.TITLE_MULTIPLE_PLUGIN_RESULTS
                        MessageBox.Show(strMessageText, strMessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                Next strPluginID
            End If

            'Add appopriate info (specs), and publish the solution.
            Dim strMessage As String = String.Format(My.Resources.MSG_CONFIRM_PUBLISH, vbCrLf)
            Dim result As DialogResult = MessageBox.Show(strMessage, My.Resources.TITLE_CONFIRM_PUBLISH, _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            If result = DialogResult.Yes Then
                ' With unsaved changes the user is asked to save first; choosing OK saves the
                ' portfolio.
                If (btnSave.Enabled = True) Then
                    strMessage = String.Format(My.Resources.MSG_PUBLISH_SAVE_PORTFOLIO, vbCrLf)
                    result = MessageBox.Show(strMessage, My.Resources.TITLE_PUBLISH_SAVE_PORTFOLIO, _
                        MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                    If (result = DialogResult.OK) Then
                        saveMyPortfolio(tvProjects, Trim(Me.Tag))
                    End If
                End If

                ' Publishing starts only if btnSave is disabled at this point; after a cancelled
                ' save prompt, or while the button is still enabled, nothing is published.
                If (btnSave.Enabled = False) Then
                    publishSolutionToGaldaLor(mpSolution)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the new data can stand alongside the current data. It returns False only
    ''' when the user cancels one of the selection dialogs; in that case no authoritative flag is
    ''' changed.
    ''' </summary>
    Private Function resolveAuthoritativeDataConflicts(ByVal mpCurrentData As MyPortfolioNode, ByVal mpNewData As MyPortfolioNode)
        Dim bResult As Boolean = True

        If (Not mpCurrentData Is Nothing) And (Not mpNewData Is Nothing) Then
            Dim mpCurrent As MyPortfolioNode = mpCurrentData
            Dim solutionCurrent As MyPortfolioSolution = Nothing

            'Find the parent of either node; we do not care if it's the same solution or not; as this could be identical data.
            While (Not mpCurrent Is Nothing)
                If (TypeOf mpCurrent Is MyPortfolioSolution) Then
                    solutionCurrent = mpCurrent
                    Exit While
                End If
                mpCurrent = mpCurrent.Parent
            End While

            'Current node & new node must either be in the same solution (or), parent solution contains another node
            ' from the same plugin.

            If (Not solutionCurrent Is Nothing) Then
                Dim listCurrentData As New ArrayList()
                Dim listNewDataNodes As New ArrayList()

                ' Authoritative data roots are collected from the whole enclosing solution and
                ' from the new data's subtree, and then compared pair by pair.
                MyPortfolioUtil.findAuthoritativeDataRootNodes(solutionCurrent, listCurrentData)
                MyPortfolioUtil.findAuthoritativeDataRootNodes(mpNewData, listNewDataNodes)

                If (listCurrentData.Count > 0) And (listNewDataNodes.Count > 0) Then
                    Dim listNodesToClear As New ArrayList()
                    For Each mpNewNode As MyPortfolioDataRootNode In listNewDataNodes
                        Dim strNewPluginID As String = mpNewNode.Specifications.PluginID

                        For Each mpCurrentNode As MyPortfolioDataRootNode In listCurrentData
                            ' A node is never compared with itself, and only roots from the same
                            ' plugin conflict. Every conflicting pair raises its own dialog, so
                            ' one current node can be asked about more than once.
                            If Not mpCurrentNode Is mpNewNode Then
                                Dim strCurrentPluginID As String = mpCurrentNode.Specifications.PluginID

                                If (strNewPluginID = strCurrentPluginID) Then
                                    'Conflict of authoritative data; However, dataRoot may not be in the same solution; symbolic link case.
                                    Dim dlgSelect As New frmSelectAuthoritativeData(mpCurrentNode, mpNewNode)
                                    Dim btnDlgResults As DialogResult = dlgSelect.ShowDialog(Me)
                                    ' Its choice (ClearNode) is still read after it is disposed.
                                    dlgSelect.Dispose()

                                    If (btnDlgResults = Windows.Forms.DialogResult.Cancel) Then
                                        bResult = False
                                        ' Exit For here leaves only the inner loop; the check
                                        ' after it ends the outer loop as well.
                                        Exit For
                                    Else
                                        Dim mpClearNode As MyPortfolioDataRootNode = dlgSelect.ClearNode
                                        If Not mpClearNode Is Nothing Then
                                            listNodesToClear.Add(dlgSelect.ClearNode)
                                        End If
                                    End If
                                End If
                            End If
                        Next mpCurrentNode

                        If Not bResult Then
                            Exit For
                        End If
                    Next mpNewNode

                    ' Flags are cleared only after every dialog has been answered, so cancelling a
                    ' later dialog also drops the choices already made. BeginUpdate and EndUpdate
                    ' batch the node rebuilds into one repaint.
                    If bResult And listNodesToClear.Count > 0 Then
                        Me.tvProjects.BeginUpdate()
                        For Each mpNodeToClear As MyPortfolioDataRootNode In listNodesToClear
                            mpNodeToClear.Specifications.AuthoritativeResult = False

                            ' The matching tree node is searched from the first root node; a data
                            ' node with no tree node shown gets its flag cleared without a
                            ' rebuild.
                            Dim tnToUpdate As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = findTreeNode(mpNodeToClear, tvProjects.Nodes(0))
                            If Not tnToUpdate Is Nothing Then
                                recreateTreeNode(tnToUpdate, mpNodeToClear)
                            End If
                        Next mpNodeToClear
                        Me.tvProjects.EndUpdate()
                    End If
                End If
            End If
        End If

        Return bResult

    End Function

    ''' <summary>
    ''' Returns the containing solution when its state is reset to "Working", otherwise Nothing.
    ''' Solutions already in "Working", or with no data roots, are left as they are.
    ''' </summary>
    Private Function adjustSolutionState(ByVal mpNode As MyPortfolioNode) As MyPortfolioSolution
        Dim solutionUpdated As MyPortfolioSolution = Nothing
        Dim solutionFound As MyPortfolioSolution = MyPortfolioUtil.findContainingSolution(mpNode)

        If Not solutionFound Is Nothing AndAlso solutionFound.SolutionState <> "Working" Then
            Dim listDataNodes As New ArrayList()
            MyPortfolioUtil.findDataRootNodes(solutionFound, listDataNodes, False)

            If listDataNodes.Count > 0 Then
                Dim bAsSoldDenied As Boolean = False
                Dim bAsBuiltDenied As Boolean = False

                ' The loop stops early once both deny flags have been seen, since nothing more can
                ' change the result.
                For Each mpdNode As MyPortfolioDataRootNode In listDataNodes
                    If mpdNode.Specifications.DenySolutionAsSold Then
                        bAsSoldDenied = True
                    End If
                    If mpdNode.Specifications.DenySolutionAsBuilt Then
                        bAsBuiltDenied = True
                    End If
                    If bAsSoldDenied And bAsBuiltDenied Then
                        Exit For
                    End If
                Next mpdNode

                ' A state is reset only when some data root denies that particular state. For
                ' example, "As Built" with one root setting DenySolutionAsBuilt becomes "Working",
                ' while "As Sold" in that same solution would be kept.
                If (bAsSoldDenied And solutionFound.SolutionState = "As Sold") Or _
                   (bAsBuiltDenied And solutionFound.SolutionState = "As Built") Then
                    solutionFound.SolutionState = "Working"
                    solutionUpdated = solutionFound
                End If
            End If
        End If

        If Not solutionUpdated Is Nothing Then
            Dim strMessage As String = String.Format(My.Resources.MSG_CHANGED_SOLUTION_STATE, vbCrLf)
            MessageBox.Show(strMessage, My.Resources.TITLE_CHANGED_SOLUTION_STATE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return solutionUpdated
    End Function

    ''' <summary>
    ''' Depth-first pre-order search that compares Tag by reference and returns the first tree node
    ''' holding that exact MyPortfolioNode, or Nothing when no node in the subtree does.
    ''' </summary>
    Private Function findTreeNode(ByVal mpData As MyPortfolioNode, ByVal tnNode As Syncfusion.Windows.Forms.Tools.TreeNodeAdv)
        If tnNode.Tag Is mpData Then
            Return tnNode
        End If

        For Each tnChild As Syncfusion.Windows.Forms.Tools.TreeNodeAdv In tnNode.Nodes
            Dim tnFound As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = findTreeNode(mpData, tnChild)
            If Not tnFound Is Nothing Then
                Return tnFound
            End If
        Next tnChild

        Return Nothing
    End Function

#End Region


#Region "Command Line Processing"
    ''' <summary>
    ''' The file name is imported into the modeling results node rather than into the current
    ''' selection, so no prior selection in the tree is needed.
    ''' </summary>
    Public Sub processCommandLineFile(ByVal strFilename)

        'Process the filename.
        importSolutionFromFile(CType(strFilename, String), getModelingResultsTreeNode())
    End Sub

#End Region


End Class
