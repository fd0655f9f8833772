' Drives the program end to end. EntryPoint.Main invokes each scenario class's Shared Run by name
' inside a fresh AppDomain. The scenario queues dialog answers through ModalAnswer, runs the main
' window or the start-up steps, and stores what it observed as AppDomain data. The test classes
' call InEntryDomain with a scenario name and its arguments, then read that data back before the
' domain is unloaded. The whole argument array reaches Run, so args(0) is the scenario's own class
' name and its own arguments start at args(1). PluginOwnerServices instead runs in the test domain
' against the owner singleton, the settings and the metrics log.
Imports com.galdalor.pelnevan.synergy.framework
Imports WeifenLuo.WinFormsUI.Docking

' Scenarios run by EntryPoint.Main in an AppDomain whose entry assembly is this one, so the
' program finds its plugins folder; each reports what it saw through AppDomain data.

Public Class LicenceCheckScenario
    ' args(1): the answers to the start-up dialogs, e.g. "Yes,Cancel".
    Public Shared Sub Run(ByVal args As String())
        ' ParseAnswers splits on commas, so "Yes,Cancel" gives {Yes, Cancel}. RunMainWindow
        ' answers them in that order and runs the lambda only once all are answered and no modal
        ' form is open.
        Dim answers As DialogResult() = ParseAnswers(args(1))
        ' With Yes,Cancel the main window is already disposed when the timer fires, so this lambda
        ' never runs and RunMainWindow records closed as True.
        RunMainWindow(answers, Sub(main)
                                   ' A licensed plug-in without a key does not open; No declines the request.
                                   Dim refusal As New ModalAnswer(DialogResult.No)
                                   ' The refusal answerer is created first so its timer is running
                                   ' when the refusal dialog appears. openNewForm then returns
                                   ' Nothing, which the test expects, so pluginOpened is stored as
                                   ' False.
                                   AppDomain.CurrentDomain.SetData("pluginOpened", CType(SynergyPluginManager.findPlugin("sample.Zeta"), SynergyPlugin).openNewForm() IsNot Nothing)
                                   ' Title holds the text of the last dialog this answerer
                                   ' clicked, and stays Nothing if none appeared.
                                   AppDomain.CurrentDomain.SetData("refusal", refusal.Title)
                               End Sub)
    End Sub
End Class

''' <summary>
''' Unlike RunMainWindow, this goes through the program's real entry point, so the splash screen and
''' the program's own message loop take part.
''' </summary>
Public Class ProgramStartScenario
    ' Starts the program as Synergy.exe does, answering the start-up dialogs args(1) as a person
    ' would, each after 3 seconds; with args(2) "first", .clv is not associated yet. Once the main
    ' window is up and the splash has closed, the window is closed. A run still going 30 seconds
    ' after the start is ended here.
    Public Shared Sub Run(ByVal args As String())
        ' Three or more arguments mean "first" was given, so the current user's .clv key is
        ' deleted. False there means a missing key raises no error. Otherwise the association is
        ' written beforehand.
        If args.Length > 2 Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\.clv", False) Else RegistryUtil.setFileAssociations()
        Dim answers As DialogResult() = ParseAnswers(args(1))
        ' Hold = 3000 keeps each dialog open 3 seconds before its button is clicked, and every
        ' 3-second hold counts against the 30-second limit below.
        Dim answer As New ModalAnswer(answers) With {.Hold = 3000}
        Dim data As AppDomain = AppDomain.CurrentDomain
        Dim started As DateTime = DateTime.Now
        ' A Windows Forms timer, so Tick runs on this thread inside whichever message loop is
        ' running, every 100 ms, including the modal loops of the dialogs.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub(sender, e)
                                 ' Past 30 seconds the run is marked hung and its loop is ended,
                                 ' so the Invoke below returns instead of blocking the test.
                                 If (DateTime.Now - started).TotalSeconds > 30 Then
                                     data.SetData("hung", True)
                                     ' Mono asks a closed main window to quit, and it never does.
                                     CType(ProgramObject("Application"), ApplicationServices.WindowsFormsApplicationBase).ApplicationContext.MainForm = Nothing
                                     ' ExitThread ends the message loop on this thread, which lets
                                     ' SynergyAssembly.EntryPoint.Invoke return.
                                     Application.ExitThread()
                                     Return
                                 End If
                                 ' Nothing is checked until every answer has been used and no
                                 ' modal form or splash screen remains open. With "No" a single
                                 ' answer satisfies the count.
                                 If answer.Titles.Count < answers.Length OrElse Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal OrElse TypeOf f Is frmSplashScreen) Then Return
                                 Dim main As Form = Application.OpenForms.OfType(Of frmMainSynergy)().FirstOrDefault()
                                 ' The main window may not exist yet between dialogs and the
                                 ' splash; the next tick looks again.
                                 If main Is Nothing Then Return
                                 ' splashClosed is only ever set here, after the splash was seen
                                 ' gone, so an ended or hung run leaves it Nothing.
                                 data.SetData("splashClosed", True)
                                 ' Closing the main window ends the program's loop and so this
                                 ' Invoke call.
                                 main.Close()
                             End Sub
        tmr.Start()
        ' Runs the program's Main with an empty argument array and blocks until its message loop
        ' ends; the timer keeps ticking meanwhile.
        SynergyAssembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        ' Disposing the timer stops it ticking in any later loop on this thread.
        tmr.Dispose()
        ' Titles are joined with "|", e.g. "Synergy License|Options" for the answers Yes,OK.
        data.SetData("dialogs", String.Join("|", answer.Titles))
        ' Read after the run, so it shows whether the program wrote the .clv association itself.
        data.SetData("associated", RegistryUtil.checkFileAssociations())
    End Sub
End Class

Public Class MainWindowScenario
    ''' <summary>
    ''' Opens the main window with the start-up dialogs answered, works its menus, command bar,
    ''' status bar and About box, and stores each observed result under its own key.
    ''' </summary>
    Public Shared Sub Run(ByVal args As String())
        Dim data As AppDomain = AppDomain.CurrentDomain
        ' Yes and OK answer the licence and options dialogs; the lambda runs only after both are
        ' answered.
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                ' Member reads a property first and falls back to a field, so Friend controls of
                ' the designer are reachable by name.
                Dim tools As ToolStripMenuItem = CType(Member(main, "ToolsToolStripMenuItem"), ToolStripMenuItem)
                ' The item texts joined by commas; the test expects the built-in items followed by
                ' the plug-ins in the manager's order.
                data.SetData("toolsMenu", String.Join(",", tools.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text)))
                Dim commandBar As Form = CType(Member(main, "frmCommandBarPane"), Form)
                ' Find with True searches nested controls, and (0) throws if the panel is absent.
                Dim cgpnlTools As Control = commandBar.Controls.Find("cgpnlTools", True)(0)
                ' Sorting by Top gives the links in their on-screen order, top to bottom.
                data.SetData("toolsLinks", String.Join(",", cgpnlTools.Controls.Cast(Of Control)().OrderBy(Function(c) c.Top).Select(Function(c) c.Text)))
                data.SetData("products", String.Join(",", LicenseManager.getInstance().getProducts().Select(Function(p) p.productName)))
                ' The framework context as the plug-in sees it through its owner; the test expects
                ' UNKNOWN here.
                data.SetData("started", CType(SynergyPluginManager.findPlugin("sample.Mu"), SynergyPlugin).getFrameworkContext().ToString())

                ' Help: Tips and Technical Support dock as documents; the tab menu closes them.
                Dim panel As DockPanel = CType(Member(main, "pnlMainWnd"), DockPanel)
                ' PerformClick raises Click as a user's click would, so each page docks through
                ' the menu's own handler.
                CType(Member(main, "TipsToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                CType(Member(main, "TechnicalSupportToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                data.SetData("documents", String.Join(",", panel.Documents.Cast(Of Form)().Select(Function(f) f.Text)))
                ' The active pane's content is expected to be Technical Support, the page opened
                ' last.
                Dim active As SynergyForm = CType(panel.ActiveDocumentPane.ActiveContent, SynergyForm)
                ' Closing all but the active document should leave only Technical Support.
                active.mnuCloseAllButThis.PerformClick()
                data.SetData("afterCloseAllButThis", String.Join(",", panel.Documents.Cast(Of Form)().Select(Function(f) f.Text)))
                ' The same tab menu item then closes every document, so the count should reach 0.
                active.mnuCloseAllTabs.PerformClick()
                data.SetData("afterCloseAll", panel.Documents.Count())

                ' Window > Command Bar hides and shows the command bar.
                Dim mnuCommandBar As ToolStripMenuItem = CType(Member(main, "mnuCommandBar"), ToolStripMenuItem)
                ' Two clicks toggle the command bar off and back on, and Visible is read after
                ' each.
                mnuCommandBar.PerformClick()
                data.SetData("commandBarHidden", Not commandBar.Visible)
                mnuCommandBar.PerformClick()
                data.SetData("commandBarShown", commandBar.Visible)

                ' Status bar messages come through the plug-in owner.
                Dim status As ToolStripStatusLabel = CType(Member(main, "ToolStripStatusLabel3"), ToolStripStatusLabel)
                ' The owner singleton forwards the message to the main window's status label;
                ' clearing it restores "Ready".
                SynergyPluginOwner.getInstance().setStatusMessage("Designing")
                data.SetData("status", status.Text)
                SynergyPluginOwner.getInstance().clearStatusMessage()
                data.SetData("statusCleared", status.Text)

                ' Help > About is a dialog.
                Dim about As New ModalAnswer(DialogResult.OK)
                ' The answerer was created before the click so its timer is running inside the
                ' About box's modal loop.
                CType(Member(main, "AboutSynergyToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                data.SetData("about", about.Title)
                ' Sets the bounds while the window is still open, so closing it can store them in
                ' the settings read below.
                main.SetDesktopBounds(40, 30, 900, 700)
            End Sub)
        ' Read after RunMainWindow returns, so it reflects what the program saved on close,
        ' expected "40,30,900,700".
        data.SetData("position", SynergySettings.Instance.getValue("Startup", "Position", Nothing))
    End Sub
End Class

''' <summary>
''' Each test runs one scenario in its own AppDomain and asserts on the data the scenario stored
''' there.
''' </summary>
Public Class FrameworkTests

    <Fact>
    Public Sub WithoutAKeyNoEndsTheProgramOnAFirstStart()
        InEntryDomain(Sub(domain)
                          ' hung is only set when the 30-second limit is reached.
                          Assert.Null(domain.GetData("hung"))
                          Assert.Equal("Synergy License", domain.GetData("dialogs"))
                          ' "first" deleted the association before the run, and the run is
                          ' expected not to write it.
                          Assert.False(CBool(domain.GetData("associated")))
                      End Sub, "ProgramStartScenario", "No", "first")
    End Sub

    <Fact>
    Public Sub TheSplashClosesOnceTheMainWindowIsUp()
        InEntryDomain(Sub(domain)
                          Assert.True(CBool(domain.GetData("splashClosed")))
                          Assert.Null(domain.GetData("hung"))
                          Assert.Equal("Synergy License|Options", domain.GetData("dialogs"))
                      End Sub, "ProgramStartScenario", "Yes,OK")
    End Sub

    <Fact>
    Public Sub WithoutAKeyYesThenCancelClosesTheProgram()
        InEntryDomain(Sub(domain)
                          ' closed is True only if the main window was disposed without the
                          ' scenario's lambda running.
                          Assert.True(CBool(domain.GetData("closed")))
                          Assert.Equal("Synergy License|Options", domain.GetData("dialogs"))
                      End Sub, "LicenceCheckScenario", "Yes,Cancel")
    End Sub

    <Fact>
    Public Sub WithoutAKeyYesThenOkGoesOnUnlicensed()
        InEntryDomain(Sub(domain)
                          Assert.False(CBool(domain.GetData("closed")))
                          Assert.Equal("Synergy License|Options", domain.GetData("dialogs"))
                          ' The licensed sample plug-in stays closed without a key, even though
                          ' the start-up went on.
                          Assert.False(CBool(domain.GetData("pluginOpened")))
                          Assert.Equal("License Required", domain.GetData("refusal"))
                      End Sub, "LicenceCheckScenario", "Yes,OK")
    End Sub

    <Fact>
    Public Sub MainWindowJobs()
        InEntryDomain(Sub(domain)
                          Assert.Equal("Check for Software Updates,User Context,Options...,Mu,Alpha,Zeta", domain.GetData("toolsMenu"))
                          Assert.EndsWith("Mu,Alpha,Zeta", CStr(domain.GetData("toolsLinks")))
                          Assert.Equal("Synergy,sample.Zeta", domain.GetData("products"))
                          Assert.Equal("UNKNOWN", domain.GetData("started"))
                          Assert.Equal("Tips,Technical Support", domain.GetData("documents"))
                          Assert.Equal("Technical Support", domain.GetData("afterCloseAllButThis"))
                          Assert.Equal(0, domain.GetData("afterCloseAll"))
                          Assert.True(CBool(domain.GetData("commandBarHidden")))
                          Assert.True(CBool(domain.GetData("commandBarShown")))
                          Assert.Equal("Designing", domain.GetData("status"))
                          Assert.Equal("Ready", domain.GetData("statusCleared"))
                          Assert.Equal("About Synergy", domain.GetData("about"))
                          Assert.Equal("40,30,900,700", domain.GetData("position"))
                      End Sub, "MainWindowScenario")
    End Sub

End Class

''' <summary>
''' Runs only the program's initialisation, without its message loop, then reads the start-up state
''' from the program's globals and its main window.
''' </summary>
Public Class StartupScenario
    ' Runs the program's start-up steps with the arguments args(1..) as a first launch.
    Public Shared Sub Run(ByVal args As String())
        ' True allows the non-public constructor of the program's application class.
        Dim app As Object = Activator.CreateInstance(SynergyAssembly.GetType("com.galdalor.pelnevan.synergy.framework.My.MyApplication"), True)
        ' Skip(1) drops the scenario name, so only the program's own arguments reach OnInitialize.
        Dim arguments As New ObjectModel.ReadOnlyCollection(Of String)(args.Skip(1).ToList())
        ' OnInitialize is Friend/Protected, so it is reached through reflection with NonPublic and
        ' Instance.
        app.GetType().GetMethod("OnInitialize", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(app, New Object() {arguments})
        ' The import queue is read from My.Forms' default main window, the instance the program's
        ' start-up code uses.
        Dim queue As ArrayList = CType(Member(MainWindow(), "arrImportQueueFiles"), ArrayList)
        AppDomain.CurrentDomain.SetData("developer", modCommon.bDeveloperFlag)
        AppDomain.CurrentDomain.SetData("queue", String.Join(",", queue.Cast(Of String)()))
        AppDomain.CurrentDomain.SetData("splash", Application.OpenForms.OfType(Of frmSplashScreen)().Any())
        AppDomain.CurrentDomain.SetData("licensing", TypeOf SynergyPluginCommon.Licensing Is LicensingHandler)
    End Sub
End Class

Public Class StartupTests

    <Fact>
    Public Sub SwitchesSetDeveloperModeAndOtherArgumentsAreQueued()
        InEntryDomain(Sub(domain)
                          ' Given "a.clv", "-DEV", "b.eldata", the switch sets developer mode and
                          ' both file names are queued in order.
                          Assert.True(CBool(domain.GetData("developer")))
                          Assert.Equal("a.clv,b.eldata", domain.GetData("queue"))
                          Assert.True(CBool(domain.GetData("splash")))
                          Assert.True(CBool(domain.GetData("licensing")))
                      End Sub, "StartupScenario", "a.clv", "-DEV", "b.eldata")
        ' With "-dev" followed by "-nodev", the developer flag is expected to end False.
        InEntryDomain(Sub(domain) Assert.False(CBool(domain.GetData("developer"))), "StartupScenario", "-dev", "-nodev")
    End Sub

    <Fact>
    Public Sub PluginOwnerServices()
        ' Runs in the test domain itself, so the owner singleton, the settings and modCommon are
        ' shared with any other test in it.
        Dim owner As SynergyPluginOwner = SynergyPluginOwner.getInstance()
        Dim plugin As New TestPlugin
        ' Writes go to the plug-in's own section and report True on success.
        Assert.True(owner.writeProfileString(plugin, "Path", "C:\Out"))
        Assert.True(owner.writeProfileInteger(plugin, "Count", 3))
        Assert.True(owner.writeProfileBoolean(plugin, "Advanced", True))
        Assert.Equal("C:\Out", owner.getProfileString(plugin, "Path", "x"))
        Assert.Equal(3, owner.getProfileInteger(plugin, "Count", 0))
        Assert.True(owner.getProfileBoolean(plugin, "Advanced", False))
        ' An id of "test.other" reads a section holding no Path, so the given default comes back.
        Assert.Equal("fallback", owner.getProfileString(New SamplePluginStandIn, "Path", "fallback"))

        SynergySettings.Instance.setValue("Public", "Region", "EMEA")
        ' A Nothing plug-in reads the "Public" section that SynergySettings wrote to.
        Assert.Equal("EMEA", owner.getProfileString(CType(Nothing, ISynergyPlugin), "Region", "x"))

        ' The context is parsed from PublicSynergyContext: "Partner" gives PARTNER, and an unknown
        ' string gives UNKNOWN.
        modCommon.PublicSynergyContext = "Partner"
        Assert.Equal(ISynergyPluginOwner.FrameworkContext.PARTNER, owner.getFrameworkContext())
        modCommon.PublicSynergyContext = "Elsewhere"
        Assert.Equal(ISynergyPluginOwner.FrameworkContext.UNKNOWN, owner.getFrameworkContext())
        modCommon.bDeveloperFlag = True
        Assert.True(owner.isDevelopmentMode())
        ' Resets the shared flag so later code in this domain sees the default.
        modCommon.bDeveloperFlag = False

        ' A fresh GUID makes the expected line unique in a log file that may hold lines from
        ' earlier runs.
        Dim strMarker As String = Guid.NewGuid().ToString()
        Assert.True(owner.logPluginMetricData(plugin, 7, strMarker))
        ' The expected line is tab-separated: the plug-in id, the field 101, the sub-code 7, then
        ' the data.
        Assert.Contains("test.plugin" & vbTab & "101" & vbTab & "7" & vbTab & strMarker, IO.File.ReadAllText(com.galdalor.pelnevan.synergy.metrics.SynergyMetricsLog.LogFile))
    End Sub

    ' A second plug-in, to show that each plug-in has its own INI section.
    Private Class SamplePluginStandIn
        Inherits TestPlugin
        Public Overrides Function getPluginId() As String
            Return "test.other"
        End Function
    End Class

End Class
