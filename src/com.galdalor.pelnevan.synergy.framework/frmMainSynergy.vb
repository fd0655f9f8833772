#Region " Imports "


#End Region

Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports com.galdalor.pelnevan.synergy.common
Imports com.galdalor.pelnevan.synergy.licensing
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Main window: it registers every plug-in into the command bar, the category menus and the licence
''' manager on Load, then opens auto-start plug-ins on the first valid activation. It drives
''' portfolio open/new/save through frmProjects and tracks the user context shown in the status bar.
''' Several once-only guards live here as fields, and others live as counters in modCommon
''' (CounterProject, CounterPartnerCenter, CounterCheckforUpdates).
''' </summary>
Public Class frmMainSynergy

#Region " Declarations "

    ''' <summary>
    ''' Cleared the first time News is auto-shown, so later activations never reopen it; the Help
    ''' menu's News item opens it regardless.
    ''' </summary>
    Private frmNewsOnce As Boolean = True
    ''' <summary>
    ''' Same once-only guard for the Tips form; TipsToolStripMenuItem_Click also clears it, so
    ''' opening Tips by hand stops it from auto-showing later.
    ''' </summary>
    Private frmTipsOnce As Boolean = True
    ''' <summary>
    ''' Guards frmMainSynergy_Shown so its licence, file-association and import-queue work runs a
    ''' single time even if Shown is raised again.
    ''' </summary>
    Private bShown As Boolean = False
    ''' <summary>
    ''' Created with the form, so addPlugin can add command links to it during Load before it is
    ''' docked into pnlMainWnd.
    ''' </summary>
    Dim frmCommandBarPane As New frmCommandBar()
    ''' <summary>
    ''' Shared settings singleton; values written with setValue are persisted by the explicit save()
    ''' calls in this file, including the one in FormClosed.
    ''' </summary>
    Dim settings As SynergySettings = SynergySettings.Instance

    ' Licensing control
    Friend bValidActivation As Boolean = True

    ' Argument handling
    Private bStartupActivatedComplete = False
    ''' <summary>
    ''' Filenames waiting to be opened as portfolio items; only touched inside SyncLock
    ''' objLockProcessFiles, so addFilenameToImportQueue may run while processImportQueueFiles
    ''' drains the list.
    ''' </summary>
    Private arrImportQueueFiles As ArrayList = New ArrayList
    ''' <summary>
    ''' Lock object dedicated to arrImportQueueFiles; both the add and the process paths take it,
    ''' which keeps a file from being added between the processing loop and Clear().
    ''' </summary>
    Private objLockProcessFiles As New Object

#End Region

#Region " Main UI Event Handling "

    Private Sub AboutSynergyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutSynergyToolStripMenuItem.Click
        ' Throw up an instance of the about screen
        frmAbout.ShowDialog()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Public Sub EasterEggLockUpdated()
        ' The designers group on the command bar is shown only while modCommon.EasterEggUnlocked
        ' is True; call this again whenever that flag changes.
        frmCommandBarPane.cgpnlDesigners.Visible = common.modCommon.EasterEggUnlocked
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        frmOptions.ShowDialog()
    End Sub

    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        ' Unlike CheckForUpdates2ToolStripMenuItem_Click, this Tools-menu path does not consult or
        ' raise modCommon.CounterCheckforUpdates, so it can open further update windows.
        ShowForm(New frmCheckForUpdates)
    End Sub

    Private Sub TechnicalSupportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TechnicalSupportToolStripMenuItem.Click
        Me.ShowForm(New frmTechnicalSupport)
    End Sub

#End Region

#Region " Frame functions "


    ''' <summary>
    ''' Runs its body once, on the first activation after a valid start-up: it updates the status
    ''' bar from the detected context, auto-shows News/Tips/partner forms by context, then lets
    ''' plug-ins auto-open forms. bStartupActivatedComplete is set only at the end, so an early exit
    ''' for an invalid activation leaves the work pending for the next activation.
    ''' </summary>
    Private Sub frmMainSynergy_Activated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Activated

        Dim bSkipNetworkContextCheck As Boolean
        Dim bShowNews, bShowTips As Boolean


        If (Not bStartupActivatedComplete) Then

            ' Should we process further here?
            If (Not bValidActivation) Then Exit Sub

            ' Defaults apply when a key is missing: context check on, News on, Tips on.
            bSkipNetworkContextCheck = settings.getValue("Startup", "bSkipNetworkContextCheck", False)
            bShowNews = settings.getValue("Startup", "bShowNews", True)
            bShowTips = settings.getValue("Startup", "bShowTips", True)
            SetContext(bSkipNetworkContextCheck)

            ' Both branches write the same first label; the second label only changes wording
            ' depending on whether detection was skipped, and in both cases reports
            ' modCommon.PublicSynergyContext as SetContext just set it.
            If (Not bSkipNetworkContextCheck) Then
                ToolStripStatusLabel1.Text = ("Copyright © 2008  GaldaLor Inc.  All rights reserved.                    ")
                ToolStripStatusLabel2.Text = "User Context Detected: " & modCommon.PublicSynergyContext
                ' Refresh repaints the status text right away rather than waiting for the message
                ' loop, because the plug-in forms opened below can take time.
                Me.Refresh()
            Else
                ToolStripStatusLabel1.Text = ("Copyright © 2008  GaldaLor Inc.  All rights reserved.                    ")
                ToolStripStatusLabel2.Text = "User Context Detection Disabled.  User Context: " & modCommon.PublicSynergyContext
                Me.Refresh()
            End If

            ' Only the "Internal" context unlocks Performance Modeling and News and gets News
            ' auto-shown; every other context has both menu items disabled.
            If (modCommon.PublicSynergyContext = "Internal") Then
                PerformanceSizingToolStripMenuItem.Enabled = True
                NewsToolStripMenuItem.Enabled = True
                If (frmNewsOnce And bShowNews) Then
                    frmNewsOnce = False
                    ShowForm(New frmNews)
                End If
                If (frmTipsOnce And bShowTips) Then
                    frmTipsOnce = False
                    ShowForm(New frmTips)
                End If

            Else
                ' Partners and Customers.

                If (modCommon.PublicSynergyContext = "Unknown") Then
                    If (frmTipsOnce And bShowTips) Then
                        frmTipsOnce = False
                        ShowForm(New frmTips)
                    End If
                    If (modCommon.CounterPartnerCenter < 1) Then
                        modCommon.CounterPartnerCenter += 1
                        ShowForm(New frmPartnerCenter)
                    End If
                End If
                PerformanceSizingToolStripMenuItem.Enabled = False
                NewsToolStripMenuItem.Enabled = False

            End If

            ' Ask for each plugin, in turn, if they want to automatically open a form.
            ' We do this here because we want to incorporate what came back from the user context
            ' detection code to skip this if no context found (and hence no license).
            Dim pluginManager As SynergyPluginManager = SynergyPluginManager.getInstance()
            ' Only plug-ins that are auto-started, enabled and visible are asked; AndAlso stops at
            ' the first False, so later flags are not queried.
            For Each plugin As ISynergyPlugin In pluginManager.getPlugins
                If (plugin.isPluginAutoStarted() AndAlso _
                    plugin.isPluginEnabled() AndAlso _
                    plugin.isPluginVisible()) Then
                    ' Plug-ins that only implement ISynergyPlugin without deriving from
                    ' SynergyPlugin never auto-open, because checkLicensing and openNewForm live
                    ' on SynergyPlugin.
                    If (TypeOf (plugin) Is SynergyPlugin) Then
                        Dim sp As SynergyPlugin = CType(plugin, SynergyPlugin)
                        If sp.checkLicensing() Then
                            ' A plug-in may return Nothing to decline opening a form; only a real
                            ' form is activated.
                            Dim openForm As SynergyForm = sp.openNewForm(Nothing, Nothing)
                            If (openForm IsNot Nothing) Then
                                openForm.Activate()
                            End If
                        End If
                    End If
                End If
            Next

            bStartupActivatedComplete = True

        End If

    End Sub

    ''' <summary>
    ''' Binds frmProjects to a portfolio file only the first time it is shown: while
    ''' modCommon.CounterProject is 0 it sets Tag and caption from strFilename or from the saved
    ''' default. After that the counter is above zero, so strFilename is ignored and the existing
    ''' form is just shown and brought forward. Load resets the counter to 0.
    ''' </summary>
    Friend Sub ShowMyPortfolio(Optional ByVal strFilename As String = Nothing)  ' Does everything to display My Portfolio on the form.

        If (modCommon.CounterProject < 1) Then

            If (Not strFilename Is Nothing) Then  ' We asked to open a particular portfolio to either set it as default or view it.
                frmProjects.Tag = strFilename
            Else  ' Otherwise default to whatever was saved in the settings.
                ' Nothing as the default means Tag stays Nothing if the setting is absent, and the
                ' caption then ends with the separator only.
                frmProjects.Tag = settings.getValue("MyPortfolio", "MyPortfolioDefault", Nothing)
            End If

            frmProjects.Text = "My Portfolio -- " & frmProjects.Tag
            frmProjects.Refresh()
            modCommon.CounterProject += 1

        End If

        ' frmProjects is a shared default instance, so repeated calls route the same form through
        ' ShowForm rather than creating new tabs.
        ShowForm(frmProjects)
        frmProjects.Activate()

    End Sub

    ''' <summary>
    ''' Places a form according to pnlMainWnd.DocumentStyle: as an MDI child in SystemMdi, otherwise
    ''' docked into pnlMainWnd. Load switches the style to DockingWindow before any form is shown, so
    ''' the docking branches are the normal path. IsSubclassOf is false for the exact type itself,
    ''' so a plain SynergyForm or DockContent instance falls to the next branch.
    ''' </summary>
    Public Sub ShowForm(ByVal theForm As Form)
        ' check to see if we are using MDI and, if so, show the form
        ' as an MDI child; otherwise dock it in the main panel.
        If (pnlMainWnd.DocumentStyle = DocumentStyle.SystemMdi) Then
            theForm.MdiParent = Me
            theForm.Show()
        ElseIf (theForm.GetType.IsSubclassOf(GetType(SynergyForm))) Then
            Dim sf As SynergyForm = CType(theForm, SynergyForm)
            ' Handlers are added on every call, so showing the same SynergyForm instance twice
            ' attaches the close-tab handlers twice.
            AddHandler sf.mnuCloseAllButThis.Click, AddressOf Me.mnuCloseAllButThis_Click
            AddHandler sf.mnuCloseAllTabs.Click, AddressOf Me.mnuCloseAllTabs_Click
            sf.Show(pnlMainWnd)
        ElseIf (theForm.GetType.IsSubclassOf(GetType(DockContent))) Then
            Dim dc As DockContent = CType(theForm, DockContent)
            dc.Show(pnlMainWnd)
        Else
            theForm.Show(pnlMainWnd)
        End If

    End Sub

    ''' <summary>
    ''' Keeps whatever is active in the active document pane and closes its siblings; if the active
    ''' content is not a SynergyForm subclass, nothing is closed.
    ''' </summary>
    Private Sub mnuCloseAllButThis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Get the form we wish to keep from the active page/content
        Dim frm As Object
        frm = pnlMainWnd.ActiveDocumentPane().ActiveContent
        If (frm.GetType.IsSubclassOf(GetType(SynergyForm))) Then
            closeTabs(CType(frm, SynergyForm))
        End If
    End Sub

    Private Sub mnuCloseAllTabs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        closeTabs(Nothing)
    End Sub

    ''' <summary>
    ''' Persists the window rectangle as "Left,Top,Width,Height", the exact four-part format
    ''' restoreWindowPosition splits on comma. When maximised or minimised, RestoreBounds is stored
    ''' instead, so the next start opens at the normal-size placement, e.g. "40,30,1200,900".
    ''' </summary>
    Private Sub frmMainSynergy_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' IIf returns Object and evaluates both arguments, so the result is cast back to
        ' Rectangle.
        Dim bounds As Rectangle = CType(IIf(Me.WindowState = FormWindowState.Normal, Me.Bounds, Me.RestoreBounds), Rectangle)
        Dim position As String = String.Format("{0},{1},{2},{3}", bounds.Left, bounds.Top, bounds.Width, bounds.Height)
        settings.setValue("Startup", "Position", position)
        settings.save()

    End Sub

    ''' <summary>
    ''' Order matters here: plug-ins are added to menus and registered with the licence manager as
    ''' products before LoadLicenses runs at the end. The docking style and DockPaneFactory are set
    ''' before the command bar is shown, so its pane is created with the wrapped factory. An invalid
    ''' activation closes the form before any of this runs.
    ''' </summary>
    Private Sub frmMainSynergy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim strMyPortfolio As String
        Dim bCheckForActivation As Boolean

        ' Close is called from Load, and Exit Sub keeps the rest of start-up from running against
        ' a closing form.
        If (Not bValidActivation) Then
            Me.Close()
            Exit Sub
        End If

        ' Launch counter is read as its stored value plus one, e.g. 7 stored becomes 8, and
        ' written back below with setValue.
        Dim LicenseMgr As LicenseManager = LicenseManager.getInstance

        ' Increase the launch count for this release.
        Dim increaseMetricCoreFrameworkTotalLaunches As Integer = settings.getValue("Metrics", "nMetricCoreFrameworkTotalLaunches", 0) + 1

        ' Determine our default My Portfolio setting.
        strMyPortfolio = settings.getValue("MyPortfolio", "MyPortfolioDefault", Nothing)
        ' Read here but not used anywhere else in this method.
        bCheckForActivation = settings.getValue("Licensing", "bCheckForActivation", True)

        ' Save the metrics specific for this round.
        settings.setValue("Metrics", "nMetricCoreFrameworkTotalLaunches", increaseMetricCoreFrameworkTotalLaunches)

        ' Use the Window menu to list the open windows.
        MenuStrip1.MdiWindowListItem = MenuStrip1.Items(6)
        ' Resetting to 0 makes the first ShowMyPortfolio call bind frmProjects to a file.
        modCommon.CounterProject = 0

        ' Ensure the specified portfolio exists in its pre-specified location.
        If (Len(Trim(strMyPortfolio)) < 1) Then
            ' Not currently specified in the settings -- set it to the predefined default.
            strMyPortfolio = getApplicationDirectory() & "\My Portfolio\MyPortfolio.clv"
            settings.setValue("MyPortfolio", "MyPortfolioDefault", strMyPortfolio)  ' Saves it for next time.
        End If

        ' Initialize our primary UI docking pane and placement for the menu root nodes.
        pnlMainWnd.DocumentStyle = DocumentStyle.DockingWindow
        pnlMainWnd.ShowDocumentIcon = True

        ' Initialize our plug-ins from the SynergyPluginManager.
        Dim pluginManager As SynergyPluginManager = pluginAPI.SynergyPluginManager.getInstance()
        Dim licenseMgrResult As String = ""
        ' Every plug-in is offered to addPlugin, which skips invisible ones; licensing
        ' registration below happens whether or not the plug-in is visible.
        For Each plugin As ISynergyPlugin In pluginManager.getPlugins
            ' Start it with the framework as its owner, then add it to the main synergy form.
            plugin.startPlugin(SynergyPluginOwner.getInstance())
            Me.addPlugin(plugin)
            If plugin.isPluginLicensed() Then
                licenseMgrResult = LicenseMgr.addProduct(plugin.getLicensingId, plugin.getLicensingName,
                                                          plugin.getLicensingVersion, plugin.getLicensingEncryptionKey, plugin.getLicensingGUID(), plugin.getLicensingFeatures)
                ' A non-empty string from addProduct is treated as an error text and shown, but
                ' the loop continues with the next plug-in.
                If (licenseMgrResult.Length > 0) Then
                    MessageBox.Show(licenseMgrResult)
                End If
            End If
        Next plugin

        ' Create a SynergyDockPaneFactory and attach it to the Docking Panel Extender, which sits
        ' on the panel's theme.
        pnlMainWnd.Theme = New SynergyDockTheme()
        pnlMainWnd.Theme.Extender.DockPaneFactory = New SynergyDockPaneFactory(pnlMainWnd.Theme.Extender.DockPaneFactory)

        ' Add the Command Bar.
        frmCommandBarPane.AdjustCollapsingGroupPanels()
        frmCommandBarPane.Show(pnlMainWnd)

        '' Add hooks for the other menu items on the command bar.
        AddHandler frmCommandBarPane.clToolsOptions.Click, AddressOf OptionsToolStripMenuItem_Click
        ' The command bar's update link goes to the counter-guarded handler, not the Tools-menu
        ' one.
        AddHandler frmCommandBarPane.clCheckforUpdates.Click, AddressOf CheckForUpdates2ToolStripMenuItem_Click
        ' Routed through AToolStripMenuItem_Click, which runs AttemptResetUserContext.
        AddHandler frmCommandBarPane.clAttemptResetUserContext.Click, AddressOf AToolStripMenuItem_Click
        AddHandler frmCommandBarPane.clAttemptGaldaLorPartnerCenterAuthentication.Click, AddressOf PartnerCenterToolStripMenuItem1_Click
        AddHandler frmCommandBarPane.clPortfolioProjects.Click, AddressOf Me.MyPortfolioToolStripMenuItem_Click

        ' Set the internal image list for use in the portfolio.  
        SynergyImages.myPortfolioImages = frmProjects.ImageList1

        ' Load the licenses.
        LicenseMgr.LoadLicenses()

#If DEBUG Then
        ' Auto-enable all of our executing plugins when we are linking to the devel.core
        ' assemblies.
        modCommon.bDeveloperFlag = True
#End If

        ' DEBUG builds force the flag on just above, so the caption suffix always appears there.
        If (modCommon.bDeveloperFlag) Then
            Me.Text &= "   *** DEVELOPER MODE ***"
        End If

    End Sub

    ''' <summary>
    ''' Adds one plug-in to the command bar and, by its category, to the matching menu's drop-down.
    ''' A category not listed in the Select Case gets a command link but no menu item, and the menu
    ''' item is enabled from isPluginEnabled. Nothing and invisible plug-ins are skipped entirely.
    ''' </summary>
    Private Sub addPlugin(ByVal plugin As ISynergyPlugin)

        If plugin IsNot Nothing AndAlso plugin.isPluginVisible Then

            ' Try to add a command link to the command bar.
            Dim cl As ICreate.Controls.Bars.CommandLink = Me.frmCommandBarPane.AddCommandLink(plugin)

            ' Add the event handler from them for this command link, if provided.
            AddHandler cl.Click, plugin.getCommandLinkHandler()

            ' Add a menu reference for this Synergy Plugin, if requested by the plugin.
            Dim item As ToolStripItem = Nothing

            ' Find the right one based on the catagory.
            Select Case plugin.getMenuItemCategory()
                ' Each case adds the plug-in's text, bitmap and click handler under a different
                ' parent; PerformanceSizingToolStripMenuItem is later enabled or disabled by user
                ' context, which also gates every MODELING_PERFORMANCE plug-in under it.
                Case SynergyPluginCategory.REFERENCE
                    item = ReferenceToolStripMenuItem.DropDownItems _
                           .Add(plugin.getMenuItemText, plugin.getMenuItemBitmap, plugin.getMenuItemHandler)
                Case SynergyPluginCategory.MODELING
                    item = ModelingToolStripMenuItem1.DropDownItems _
                           .Add(plugin.getMenuItemText, plugin.getMenuItemBitmap, plugin.getMenuItemHandler)
                Case SynergyPluginCategory.CAPACITY_MODELING
                    item = CapacityModelingToolStripMenuItem.DropDownItems _
                           .Add(plugin.getMenuItemText, plugin.getMenuItemBitmap, plugin.getMenuItemHandler)
                Case SynergyPluginCategory.ENV_MODELING
                    item = EnvironmentalModelingToolStripMenuItem1.DropDownItems _
                           .Add(plugin.getMenuItemText, plugin.getMenuItemBitmap, plugin.getMenuItemHandler)
                Case SynergyPluginCategory.PERF_MODELING
                    item = PerformanceSizingToolStripMenuItem.DropDownItems _
                           .Add(plugin.getMenuItemText, plugin.getMenuItemBitmap, plugin.getMenuItemHandler)
                Case SynergyPluginCategory.DESIGNERS
                    item = DesignersToolStripMenuItem.DropDownItems _
                           .Add(plugin.getMenuItemText, plugin.getMenuItemBitmap, plugin.getMenuItemHandler)
                Case SynergyPluginCategory.REPORTS
                    item = ReportsToolStripMenuItem.DropDownItems _
                           .Add(plugin.getMenuItemText, plugin.getMenuItemBitmap, plugin.getMenuItemHandler)
                Case SynergyPluginCategory.TOOLS
                    item = ToolsToolStripMenuItem.DropDownItems _
                           .Add(plugin.getMenuItemText, plugin.getMenuItemBitmap, plugin.getMenuItemHandler)
            End Select

            ' item stays Nothing when no case matched, so this check avoids touching a missing
            ' menu entry.
            If Not item Is Nothing Then
                item.Enabled = plugin.isPluginEnabled
            End If

        End If

    End Sub

#End Region

#Region " Frame event handlers "

    ''' <summary>
    ''' modCommon.CounterCheckforUpdates allows this path to open the update window once; nothing in
    ''' this file lowers the counter again.
    ''' </summary>
    Private Sub CheckForUpdates2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdates2ToolStripMenuItem.Click

        ' If a check for updates has already been initiated, don't allow another instance to run.
        If (modCommon.CounterCheckforUpdates < 1) Then
            modCommon.CounterCheckforUpdates += 1
            ShowForm(New frmCheckForUpdates)
        End If

    End Sub

    Private Sub NewsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewsToolStripMenuItem.Click
        ShowForm(New frmNews)
    End Sub

    ''' <summary>
    ''' Only prompts for a file when no portfolio is bound yet (CounterProject 0); otherwise it goes
    ''' straight to ShowMyPortfolio, which then ignores the filename. If the dialog is cancelled,
    ''' strMyPortfolio keeps the saved default, so that default is opened instead.
    ''' </summary>
    Private Sub OpenPortfolioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenPortfolioToolStripMenuItem.Click
        ' The user has selected to open a portfolio. Prompt them to specify a file.
        Dim strMyPortfolio As String = settings.getValue("MyPortfolio", "MyPortfolioDefault", Nothing)
        Dim strMsg As String

        If (modCommon.CounterProject < 1) Then

            ' Label the My Portfolio root node.
            frmProjects.Text = "My Portfolio"

            ' Prompt to open a CLV
            OpenFileDialog1.Title = "Open Synergy 'My Portfolio'"
            OpenFileDialog1.Filter = "CLV files (*.clv)|*.clv|All Files (*.*)|*.*"
            ' Pre-fills the dialog with the current default path so the user starts in that file's
            ' folder.
            OpenFileDialog1.FileName = strMyPortfolio
            OpenFileDialog1.Multiselect = False
            If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                If (OpenFileDialog1.FileName <> "") Then

                    ' Determine if the user wants this to be saved as the new default project from now on.
                    strMsg = "Would you like to set '" & OpenFileDialog1.FileName & "'" & vbCrLf & _
                             "as the default Synergy 'My Portfolio'?"
                    ' Answering No still opens the chosen file, but only for this session; the
                    ' default stays unchanged.
                    If (MsgBox(strMsg, Microsoft.VisualBasic.MsgBoxStyle.Question + Microsoft.VisualBasic.MsgBoxStyle.YesNo, _
                               "Set Default Synergy 'My Portfolio'?") = vbYes) Then
                        ' They asserted that this should be the default from now on.
                        strMyPortfolio = OpenFileDialog1.FileName
                        settings.setValue("MyPortfolio", "MyPortfolioDefault", strMyPortfolio)
                        settings.save()

                    Else  ' We want strMyPortfolio to hold what we need to open because the user chose not to set it as the default.
                        strMyPortfolio = OpenFileDialog1.FileName
                    End If

                End If

            End If

        End If

        ShowMyPortfolio(strMyPortfolio)

    End Sub

    ''' <summary>
    ''' Saves the tree to the path held in frmProjects.Tag; Trim of Nothing yields an empty string
    ''' when no file was ever bound.
    ''' </summary>
    Private Sub SavePortfolioToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePortfolioToolStripMenuItem1.Click
        frmProjects.saveMyPortfolio(frmProjects.tvProjects, Trim(CType(frmProjects.Tag, String)))

    End Sub

    ''' <summary>
    ''' Shows the chosen path before writing it, then asks separately whether it should become the
    ''' default. Tag and caption are set here, as ShowMyPortfolio rebinds them only while
    ''' CounterProject is 0, so a later Save writes the new file even when a portfolio was open.
    ''' </summary>
    Private Sub SavePortfolioAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePortfolioAsToolStripMenuItem.Click
        ' The user has selected to save the portfolio under a new name. Prompt them to specify a file.
        Dim strMsg As String

        ' Prompt to save the Clverleaf file as a new file.
        SaveFileDialog1.Title = "Save Synergy 'My Portfolio' As"
        SaveFileDialog1.Filter = "CLV files (*.clv)|*.clv"
        SaveFileDialog1.AddExtension = True
        ' OverwritePrompt makes the dialog itself confirm replacing an existing file, so no extra
        ' check is done here.
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.FileName = ""
        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            Dim strMyPortfolio As String = SaveFileDialog1.FileName

            ' Open the new Portfolio.
            frmProjects.Tag = strMyPortfolio
            frmProjects.Text = "My Portfolio -- " & frmProjects.Tag
            ShowMyPortfolio(strMyPortfolio)
            Me.Refresh()

            ' Save the new Portfolio
            frmProjects.saveMyPortfolio(frmProjects.tvProjects, Trim(strMyPortfolio))

            ' Determine if the user wants this to be saved as the new default project from now on.
            strMsg = "Would you like to set '" & strMyPortfolio & "'" & vbCrLf & _
                     "as the default Synergy 'My Portfolio'?"
            Dim msgrsp As Microsoft.VisualBasic.MsgBoxResult = MsgBoxResult.No

            msgrsp = MsgBox(strMsg, Microsoft.VisualBasic.MsgBoxStyle.Question + Microsoft.VisualBasic.MsgBoxStyle.YesNo, _
                       "Set Default Synergy 'My Portfolio'?")
            If (msgrsp = MsgBoxResult.Yes) Then

                ' Save these settings.
                settings.setValue("MyPortfolio", "MyPortfolioDefault", strMyPortfolio)
                settings.save()

            End If

        End If

    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileHorizontalyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalyToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub AToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AToolStripMenuItem.Click
        AttemptResetUserContext()
    End Sub

    Private Sub ClosePortfolioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClosePortfolioToolStripMenuItem.Click
        frmProjects.Close()
    End Sub

    Private Sub NewPortfolioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewPortfolioToolStripMenuItem.Click

        GenerateNewPortfolio()

    End Sub

    ''' <summary>
    ''' Creates an empty portfolio file on disk, binds frmProjects to it and offers to make it the
    ''' default. Tag and caption are set directly, as in SavePortfolioAs, so the form points at the
    ''' new file even when a portfolio was already shown. Nothing happens if the save dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub GenerateNewPortfolio()

        Dim strMyPortfolio As String = ""
        Dim strMsg As String

        ' Prompt to save the Clverleaf file as a new file.
        SaveFileDialog1.Title = "Create New Synergy 'My Portfolio' As"
        SaveFileDialog1.Filter = "CLV files (*.clv)|*.clv"
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.FileName = ""
        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            strMyPortfolio = SaveFileDialog1.FileName
            frmProjects.Tag = strMyPortfolio
            frmProjects.Text = "My Portfolio -- " & frmProjects.Tag
            'Save the New Blank Cluverleaf file to disk.

            Dim mpr As MyPortfolioRoot = MyPortfolioNodeFactory.Instance().createNewPortfolio()
            ' An empty portfolio root is serialised to XML and written zipped to the chosen path
            ' before the form shows it, so the file exists when opened.
            Dim sXML As String = mpr.toXML("")
            Save_Zipped_XML(strMyPortfolio, sXML)

            'Disable the Save button until something is added to the tree or changed.
            frmProjects.btnSave.Enabled = False

            'Set the new default portfolio to the newly created portfolio.
            'Determine if the user wants this to be saved as the new default project from now on.
            strMsg = "Would you like to set '" & strMyPortfolio & "'" & vbCrLf & _
                     "as the default Synergy 'My Portfolio'?"
            Dim msgrsp As Microsoft.VisualBasic.MsgBoxResult = MsgBoxResult.No

            msgrsp = MsgBox(strMsg, Microsoft.VisualBasic.MsgBoxStyle.Question + Microsoft.VisualBasic.MsgBoxStyle.YesNo, _
                       "Set Default Synergy 'My Portfolio'?")
            If (msgrsp = MsgBoxResult.Yes) Then

                ' Save these settings.
                settings.setValue("MyPortfolio", "MyPortfolioDefault", strMyPortfolio)
                settings.save()

            End If

            ' Open the new Portfolio.
            ShowMyPortfolio(strMyPortfolio)
            Me.Refresh()

        End If

    End Sub

    Private Sub PartnerCenterToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles PartnerCenterToolStripMenuItem1.Click

        ' Shares modCommon.CounterPartnerCenter with the start-up path in Activated, so the
        ' partner-centre form is opened at most once across both.
        If (modCommon.CounterPartnerCenter < 1) Then
            modCommon.CounterPartnerCenter += 1
            ShowForm(New frmPartnerCenter)
        End If

    End Sub

    ''' <summary>
    ''' Re-runs context detection unless a partner-centre form was already opened
    ''' (CounterPartnerCenter at least 1), in which case only the menu gating below runs. The
    ''' context is set to "Unknown" before detection, so a detection that sets nothing leaves the
    ''' user treated as external.
    ''' </summary>
    Private Sub AttemptResetUserContext()

        ' If a partner center authentication has already been initiated, don't allow another instance to run.
        If (modCommon.CounterPartnerCenter < 1) Then
            ' Verify if we want to skip this or not.  
            Dim bSkipNetworkContextCheck As Boolean = settings.getValue("Startup", "bSkipNetworkContextCheck", False)

            ' Reset and attempt to detect the user context.
            modCommon.PublicSynergyContext = "Unknown"
            ' SetContext is passed the skip flag, and the status text is refreshed before and
            ' after it so the waiting message is visible while it runs.
            If (Not bSkipNetworkContextCheck) Then
                ToolStripStatusLabel2.Text = "User Context Detected: Checking.  Please be patient."
                Me.Refresh()
                SetContext(bSkipNetworkContextCheck)
                ToolStripStatusLabel1.Text = ("Copyright © 2008  GaldaLor Inc.  All rights reserved.                    ")
                ToolStripStatusLabel2.Text = "User Context Detected: " & modCommon.PublicSynergyContext
                Me.Refresh()
            Else
                modCommon.PublicSynergyContext = "Unknown"
                Me.Refresh()
                ToolStripStatusLabel1.Text = ("Copyright © 2008  GaldaLor Inc.  All rights reserved.                    ")
                ToolStripStatusLabel2.Text = "User Context Detection Disabled.  User Context: " & modCommon.PublicSynergyContext
                Me.Refresh()
            End If

        End If

        ' Verify if the user is allowed to see the performance sizing modeler.
        If (modCommon.PublicSynergyContext = "Internal") Then
            PerformanceSizingToolStripMenuItem.Enabled = True
            NewsToolStripMenuItem.Enabled = True
        Else
            PerformanceSizingToolStripMenuItem.Enabled = False
            NewsToolStripMenuItem.Enabled = False
        End If

    End Sub

    Private Sub AttemptAutodetectUserContextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles AttemptAutodetectUserContextToolStripMenuItem.Click

        AttemptResetUserContext()

    End Sub

    Private Sub TipsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipsToolStripMenuItem.Click
        ' Clearing the flag stops Activated from auto-showing Tips later, since the user has
        ' already opened it.
        frmTipsOnce = False
        ShowForm(New frmTips)
    End Sub

    ''' <summary>
    ''' Rebuilds the window rectangle from the saved "Left,Top,Width,Height" and clamps it to the
    ''' current screen's working area. Missing, malformed or non-positive parts fall back: width and
    ''' height to the working area less 20 px each side, left and top to centred. Example on a
    ''' 1280x1024 working area with no setting: width max(form width, 1240) = 1240, height 984, left
    ''' (1280-1240)/2 = 20, top 20. Saved "100,50,2000,800" gives width 1280 and left 0, because
    ''' 100+1280 overflows.
    ''' </summary>
    Private Sub restoreWindowPosition()

        Dim defaultTopLeftPadding As Integer = 20
        Dim pos As String = CType(settings.getValue("Startup", "Position", Nothing), String)
        Dim workingArea As Rectangle = Screen.FromControl(Me).WorkingArea
        Dim nHeight, nWidth, nLeft, nTop As Integer

        nHeight = -1
        nWidth = -1
        nLeft = -1
        nTop = -1
        If (Not pos Is Nothing) Then
            ' A value without exactly four comma-separated parts is ignored as a whole, leaving
            ' all four at -1.
            Dim dims() As String = pos.Split(New Char() {","c})
            If (dims.Length = 4) Then
                ' TryParse writes 0 on failure, which the checks below treat like a missing value.
                Integer.TryParse(dims(0), nLeft)
                Integer.TryParse(dims(1), nTop)
                Integer.TryParse(dims(2), nWidth)
                Integer.TryParse(dims(3), nHeight)
            End If
        End If
        If (nWidth <= 0) Then
            nWidth = Math.Max(Me.Size.Width, workingArea.Width - (defaultTopLeftPadding * 2))
        ElseIf (nWidth > workingArea.Width) Then
            nWidth = workingArea.Width
        End If
        If (nHeight <= 0) Then
            nHeight = Math.Max(Me.Size.Height, workingArea.Height - (defaultTopLeftPadding * 2))
        ElseIf (nHeight > workingArea.Height) Then
            nHeight = workingArea.Height
        End If
        ' A saved left of exactly 0 counts as unset and is re-centred; "/" yields a Double that is
        ' rounded back into the Integer.
        If (nLeft <= 0) Then
            nLeft = Math.Max(0, (workingArea.Width - nWidth) / 2)
        ElseIf ((nLeft + nWidth) > workingArea.Width) Then
            nLeft = workingArea.Width - nWidth
        End If
        If (nTop <= 0) Then
            nTop = Math.Max(0, (workingArea.Height - nHeight) / 2)
        ElseIf ((nTop + nHeight) > workingArea.Height) Then
            nTop = workingArea.Height - nHeight
        End If
        Me.SetDesktopBounds(nLeft, nTop, nWidth, nHeight)

    End Sub

    ''' <summary>
    ''' Once-only start-up work after the form is visible: window placement, then licence checks,
    ''' file associations and finally the command-line import queue. A missing or expired core key
    ''' shows NoKeyFoundDialog; declining it, or cancelling the licence tab of the options form,
    ''' closes the application. isNearExpired is always False where it is passed here.
    ''' </summary>
    Private Sub frmMainSynergy_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        If (Not bShown) Then

            ' This should only be called once.
            bShown = True

            Dim bSynergyActivated = LicenseManager.isSynergyActivated
            restoreWindowPosition()
            If bSynergyActivated Then
                Dim licMgr As LicenseManager = LicenseManager.getInstance
                Dim coreLicense = licMgr.getSynergyCoreLicense
                Dim adminEmail As String = SynergySettings.Instance.getValue("Licensing", "LicenseAdminEmail", Nothing)
                Dim isNearExpired As Boolean = False

                If coreLicense.licenseKey Is Nothing Or coreLicense.isKeyExpired Then
                    ' Throw up our No Key dialog and if user selects OK, launch our licensing instance.
                    Dim dialog As New NoKeyFoundDialog(isNearExpired)
                    dialog.ShowDialog()
                    If dialog.DialogResult = Windows.Forms.DialogResult.Yes Then
                        Dim optionsForm As New frmOptions()
                        optionsForm.TabControl1.SelectedTab = optionsForm.LicenseKeys
                        optionsForm.ShowDialog()
                        If (optionsForm.DialogResult = Windows.Forms.DialogResult.Cancel) Then
                            Me.Close()
                        End If
                    Else
                        Me.Close()
                    End If
                    dialog.Close()
                    ' Closed without a licence: nothing more starts.
                    If IsDisposed Then Return
                Else
                    For Each license As ProductLicenseInfo In licMgr.getLicenses.Values
                        ' Warns for each non-permanent, unexpired licence with 0 to 15 days left:
                        ' daysLeft 10 shows the message, while 16 or -1 do not.
                        If Not license.isPermanentKey AndAlso (Not license.isKeyExpired And license.daysLeft >= 0 And license.daysLeft <= 15) Then
                            MessageBox.Show("Your " + license.productName + " license will be expired on " + license.expireDay + " . Please contact us at " + adminEmail + " to renew your license.")
                        End If
                    Next
                End If
            End If

            ' Check for file associations.
            If Not RegistryUtil.checkFileAssociations Then
                ' inform the user that we need to elevate privileges
                Dim sMsg As String = String.Format(My.Resources.MSG_FILE_ASSOCIATIONS_CHANGED, vbCrLf)
                MessageBox.Show(sMsg, My.Resources.TITLE_FILE_ASSOCIATIONS_CHANGED, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Tries to register the associations in-process first; only if that fails is the
                ' helper executable started with elevation.
                Dim bOK As Boolean = RegistryUtil.setFileAssociations

                If Not bOK Then
                    ' Elevate privileges
                    Dim sFile As String
                    sFile = getApplicationDirectory() & "\SynergyRegisterExtensions.exe"
                    UpdateUtil.Instance.runAsAdmin(sFile, -1)
                End If
            End If

            ' Check if any files were specified on the command line and load them 
            ' into projects.
            processImportQueueFiles()

        End If

    End Sub

#End Region

#Region " "

    Private Sub MyPortfolioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyPortfolioToolStripMenuItem.Click
        ShowMyPortfolio()

    End Sub

    Private Sub mnuCommandBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCommandBar.Click
        ' CheckOnClick has already toggled Checked by the time Click fires, so Checked is the
        ' state the user just chose.
        If (mnuCommandBar.Checked) Then
            frmCommandBarPane.Show()
        Else
            frmCommandBarPane.Hide()
        End If
    End Sub

    Private Sub WindowToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindowToolStripMenuItem.DropDownOpening
        ' The pane can be closed or hidden from its own caption, so the check mark is re-synced
        ' with its real visibility each time the Window menu opens.
        mnuCommandBar.Checked = frmCommandBarPane.Visible
    End Sub

    ''' <summary>
    ''' Closes every document except frmExceptThis, or all when it is Nothing. In MDI mode it walks
    ''' MdiChildren; in docking mode it covers only the active document pane. That pane's list is
    ''' walked from the last index down, because closing removes entries and would shift a forward
    ''' loop.
    ''' </summary>
    Private Sub closeTabs(Optional ByVal frmExceptThis As Form = Nothing)

        If (pnlMainWnd.DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.SystemMdi) Then
            ' We're in MDI mode.
            For Each frm As Form In Me.MdiChildren
                If (frmExceptThis Is Nothing) Or Not (frm Is frmExceptThis) Then
                    frm.Close()
                End If
            Next

        Else
            Dim frmSynergyExceptThis As DockContent = Nothing
            If (Not (frmExceptThis Is Nothing)) Then
                ' A form that is not a DockContent subclass leaves frmSynergyExceptThis as
                ' Nothing, so in docking mode nothing is spared and every tab closes.
                If (frmExceptThis.GetType.IsSubclassOf(GetType(DockContent))) Then
                    frmSynergyExceptThis = CType(frmExceptThis, DockContent)
                End If
            End If
            For Index As Integer = pnlMainWnd.ActiveDocumentPane.Contents.Count - 1 To 0 Step -1
                ' Each entry is cast to DockContent, so the pane is expected to hold only
                ' DockContent items.
                Dim content As DockContent = CType(pnlMainWnd.ActiveDocumentPane.Contents(Index), DockContent)
                If (frmExceptThis Is Nothing) Or Not (content Is frmSynergyExceptThis) Then
                    content.DockHandler.Close()
                End If
            Next
        End If

    End Sub

    Friend Sub clearStatusMessage()
        setStatusMessage(Nothing)
    End Sub

    ' Create a friendly interface to the status message displayed at the bottom of the form.
    Friend Sub setStatusMessage(ByVal strMessage As String)

        ' Nothing and the empty string both show "Ready", which is what clearStatusMessage relies
        ' on.
        If (strMessage Is Nothing) Then
            strMessage = "Ready"
        ElseIf (strMessage.Length <= 0) Then
            strMessage = "Ready"
        End If
        ToolStripStatusLabel3.Text = strMessage
        ' Refreshing just the strip repaints the message at once, even during long work on the UI
        ' thread.
        StatusStrip1.Refresh()
    End Sub

    ' Add a filename to the import queue.
    Friend Sub addFilenameToImportQueue(ByVal strFilename As String)

        SyncLock objLockProcessFiles
            ' Nothing is dropped silently; duplicates are kept and each is processed.
            If Not (strFilename Is Nothing) Then
                arrImportQueueFiles.Add(strFilename)
            End If
        End SyncLock

    End Sub

    ' Process files that Windows asked us to open (from the command line).
    Friend Sub processImportQueueFiles()

        SyncLock objLockProcessFiles

            ' With an empty queue nothing is shown or activated, so calling this freely is
            ' harmless.
            If (arrImportQueueFiles.Count > 0) Then

                ' Move the application to the top of the application stack and activate it.
                BringToFront()
                Activate()

                ' Force open My Portfolio.
                ShowMyPortfolio()

                ' Process the files that need to be opened.
                Dim strFilename As String
                For Each strFilename In arrImportQueueFiles
                    frmProjects.processCommandLineFile(strFilename)
                Next strFilename
                ' Cleared inside the same lock as the loop, so each queued file is processed
                ' exactly once.
                arrImportQueueFiles.Clear()

            End If

        End SyncLock

    End Sub


#End Region


    Private Sub FAQToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FAQToolStripMenuItem.Click
        ' FAQToolStripMenuItem is created disabled and hidden in InitializeComponent, so this runs
        ' only if code elsewhere enables it.
        ShowForm(New frmFAQ)
    End Sub
End Class
