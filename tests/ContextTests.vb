' Drives the main window's user-context detection, Partner Center window, update check and
' file-association check end to end. Each scenario class's Run is started through InEntryDomain
' with the class name and its arguments, acts on the window through menus, command-bar links and
' private handlers, and records what it saw with Note. The ContextTests methods then read those
' values back by key and assert on them. Before a run, Serve lays out the files each host answers
' with, so every test chooses which sources reply and what they say.
Imports System.IO
Imports System.Reflection
Imports com.galdalor.pelnevan.synergy.framework
Imports Microsoft.Win32
Imports WeifenLuo.WinFormsUI.Docking

' User context, Partner Center, Check for Updates and file associations. The context sources
' (intranet.example, partners.example, support.example) are served by stubs/ContextServer on this
' machine, their names pointed at 127.0.0.1 (.ci/run); the tests lay out its folder by host.

Public Module ContextJobs
    ''' <summary>
    ''' Every host serves its contexts under this one file name, below the host's path in
    ''' SourcePaths.
    ''' </summary>
    Public Const ContextFile As String = "context-global.xml"
    ''' <summary>
    ''' Maps each host to the folder path the server answers under. A host given to Serve that is
    ''' not a key here throws KeyNotFoundException.
    ''' </summary>
    Public ReadOnly SourcePaths As New Dictionary(Of String, String) From {
        {"intranet.example", "tools/xml"}, {"partners.example", "tech-center"}, {"support.example", "download/tools/xml"}}

    ' Serves the given contexts from the given hosts only, each as one file of <context> elements.
    Public Sub Serve(ByVal strFolder As String, ByVal ParamArray hostContexts As String())
        ' Every known host's folder is removed first, so a host not named in this call stops
        ' answering and Serve(folder) alone leaves no source at all.
        For Each host As String In SourcePaths.Keys
            If Directory.Exists(Path.Combine(strFolder, host)) Then Directory.Delete(Path.Combine(strFolder, host), True)
        Next
        ' hostContexts holds pairs of a host and its comma-separated contexts. For example,
        ' ("intranet.example", "Partner,Internal") writes
        ' strFolder\intranet.example\tools\xml\context-global.xml holding
        ' <contexts><context>Partner</context><context>Internal</context></contexts>.
        For i As Integer = 0 To hostContexts.Length - 1 Step 2
            Dim strDir As String = Path.Combine(strFolder, hostContexts(i), SourcePaths(hostContexts(i)))
            Directory.CreateDirectory(strDir)
            Dim contexts As String = String.Concat(hostContexts(i + 1).Split(","c).Select(Function(c) "<context>" & c & "</context>"))
            File.WriteAllText(Path.Combine(strDir, ContextFile), "<?xml version=""1.0""?><contexts>" & contexts & "</contexts>")
        Next
    End Sub

    Public Function MenuItem(ByVal main As Form, ByVal strName As String) As ToolStripMenuItem
        Return CType(Member(main, strName), ToolStripMenuItem)
    End Function

    Public Function StatusText(ByVal main As Form) As String
        ' ToolStripStatusLabel2 carries the "User Context Detected: …" text that the tests
        ' compare.
        Return CType(Member(main, "ToolStripStatusLabel2"), ToolStripStatusLabel).Text
    End Function

    ' The main window's first activation, which Xvfb without a window manager never raises.
    Public Sub Activate(ByVal main As Form)
        ' The private Activated handler is invoked directly, with the form as sender, so the
        ' startup context check runs without a real activation.
        main.GetType().GetMethod("frmMainSynergy_Activated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, New Object() {main, EventArgs.Empty})
    End Sub

    ' Clicks a command bar link.
    Public Sub ClickLink(ByVal main As Form, ByVal strLink As String)
        ' Controls.Find searches all nested controls and the first match is taken. A link name
        ' that matches nothing throws on the index.
        Dim link As Control = CType(Member(main, "frmCommandBarPane"), Form).Controls.Find(strLink, True)(0)
        ' OnClick is protected, so it is called through reflection to raise the link's Click as a
        ' user click would.
        link.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, New Object() {EventArgs.Empty})
    End Sub

    Public Function Documents(ByVal main As Form) As String
        ' Titles of the docked documents in the dock panel's order, joined by commas, for example
        ' "News,Tips".
        Return String.Join(",", CType(Member(main, "pnlMainWnd"), DockPanel).Documents.Cast(Of Form)().Select(Function(f) f.Text))
    End Function

    Public Function OpenForm(Of T As Form)() As T
        ' The first open form of type T, or Nothing when none is open.
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    Public Sub Note(ByVal strKey As String, ByVal value As Object)
        ' Stored in the current domain's data, where the test's callback reads it back with
        ' GetData under the same key.
        AppDomain.CurrentDomain.SetData(strKey, value)
    End Sub
End Module

Public Class SetContextScenario
    ' args(1): the skip flag.
    Public Shared Sub Run(ByVal args As String())
        ' The flag arrives as the text "True" or "False" from bSkip.ToString(). The two recorded
        ' values are joined by contextFrom as "context/xmlContext".
        modCommon.SetContext(CBool(args(1)))
        Note("context", modCommon.PublicSynergyContext)
        Note("xmlContext", com.galdalor.pelnevan.synergy.database.modXmlSynergy.GetSynergyXmlContext())
    End Sub
End Class

Public Class UserContextScenario
    ' args(1): the server's folder; args(2): the skip flag.
    Public Shared Sub Run(ByVal args As String())
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                ' Set for this run only: the window saves the settings when it closes.
                Dim skip As Object = SynergySettings.Instance.getValue("Startup", "bSkipNetworkContextCheck", False)
                SynergySettings.Instance.setValue("Startup", "bSkipNetworkContextCheck", CBool(args(2)))
                ' Activation runs the startup context check against whatever the server currently
                ' serves.
                Activate(main)
                Note("start", StatusText(main))
                ' Recorded as "PerformanceSizing,News" Enabled flags; the test expects both True
                ' for Internal and both False for Customer.
                Note("startMenus", MenuItem(main, "PerformanceSizingToolStripMenuItem").Enabled & "," & MenuItem(main, "NewsToolStripMenuItem").Enabled)
                Note("startDocuments", Documents(main))
                ' Tools > User Context > Reset, then the command bar link, as the sources change.
                Serve(args(1), "support.example", "Customer")
                MenuItem(main, "AttemptAutodetectUserContextToolStripMenuItem").PerformClick()
                Note("reset", StatusText(main))
                Note("resetMenus", MenuItem(main, "PerformanceSizingToolStripMenuItem").Enabled & "," & MenuItem(main, "NewsToolStripMenuItem").Enabled)
                ' Now only the intranet answers, with Internal, so the command-bar link should
                ' restore Internal and re-enable the menus.
                Serve(args(1), "intranet.example", "Internal")
                ClickLink(main, "clAttemptResetUserContext")
                Note("link", StatusText(main))
                Note("linkMenus", MenuItem(main, "PerformanceSizingToolStripMenuItem").Enabled & "," & MenuItem(main, "NewsToolStripMenuItem").Enabled)
                SynergySettings.Instance.setValue("Startup", "bSkipNetworkContextCheck", skip)
            End Sub)
    End Sub
End Class

Public Class PartnerCenterScenario
    Public Shared Sub Run(ByVal args As String())
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                ' No source answers: Unknown opens Tips and the Partner Center, once.
                Dim skip As Object = SynergySettings.Instance.getValue("Startup", "bSkipNetworkContextCheck", False)
                SynergySettings.Instance.setValue("Startup", "bSkipNetworkContextCheck", False)
                Activate(main)
                SynergySettings.Instance.setValue("Startup", "bSkipNetworkContextCheck", skip)
                Activate(main)
                Note("start", StatusText(main))
                Note("startDocuments", Documents(main))
                MenuItem(main, "PartnerCenterToolStripMenuItem1").PerformClick()
                ClickLink(main, "clAttemptGaldaLorPartnerCenterAuthentication")
                Note("partnerCenters", Application.OpenForms.OfType(Of frmPartnerCenter)().Count())
                OpenForm(Of frmPartnerCenter)().Close()
                ' After closing, CounterPartnerCenter and the count of open Partner Center forms
                ' are both expected to be 0.
                Note("afterClose", modCommon.CounterPartnerCenter & "," & Application.OpenForms.OfType(Of frmPartnerCenter)().Count())

                ' The menu opens it again; its pages lead to the Partner context.
                MenuItem(main, "PartnerCenterToolStripMenuItem1").PerformClick()
                Dim pc As frmPartnerCenter = OpenForm(Of frmPartnerCenter)()
                pc.Activate()
                Dim pages As New List(Of String)
                ' Three pages go to pageCompleted in turn: a login page, which should only mark
                ' the center detected; an index page, which should mark it authenticated; and a
                ' body with the rendered XML naming the Partner context, which should switch the
                ' context to Partner.
                For Each page As String() In {
                        New String() {"<HTML><HEAD><TITLE>GaldaLor Login Page</TITLE></HEAD><BODY>Log in</BODY></HTML>", "Log in"},
                        New String() {"<html><head><title>NOW - Reseller and Partner Index</title></head><body>Index</body></html>", "Index"},
                        New String() {"<html><body>xml</body></html>", "- <clovis>" & vbCrLf & "  <name>Clovis</name>" & vbCrLf & " - <context>" & vbTab & "<name>Partner</name> </context>" & vbCrLf & "</clovis>"}}
                    ' pageCompleted receives the page's title markup and a function that returns
                    ' the body text.
                    Dim strBody As String = page(1)
                    pc.GetType().GetMethod("pageCompleted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pc, New Object() {page(0), New Func(Of String)(Function() strBody)})
                    ' One entry per page as "context:detected label:authenticated label", joined
                    ' with "|" for a single assertion.
                    pages.Add(modCommon.PublicSynergyContext & ":" & CType(Member(pc, "lblPartnerCenterDetected"), Label).Text & ":" & CType(Member(pc, "lblPartnerCenterAuthenticated"), Label).Text)
                Next
                Note("pages", String.Join("|", pages))
                Note("xml", CType(Member(pc, "lblPartnerCenterXML"), Label).Text)
                Note("status", StatusText(main))
                ' The OK link is clicked through its protected OnClick. pcClosed then expects the
                ' form disposed and the counter back at 0.
                CType(Member(pc, "clOK"), Control).GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Member(pc, "clOK"), New Object() {EventArgs.Empty})
                Note("pcClosed", pc.IsDisposed & "," & modCommon.CounterPartnerCenter)
            End Sub)
    End Sub
End Class

Public Class CheckForUpdatesScenario
    Public Shared Sub Run(ByVal args As String())
        RunMainWindow({DialogResult.Yes, DialogResult.OK},
            Sub(main)
                ' The context is set directly so the update window shows Partner without any
                ' detection.
                modCommon.PublicSynergyContext = "Partner"
                ' The menu and then the command-bar link both ask for the window, and windows
                ' expects only one open.
                MenuItem(main, "CheckForUpdates2ToolStripMenuItem").PerformClick()
                ClickLink(main, "clCheckforUpdates")
                Note("windows", Application.OpenForms.OfType(Of frmCheckforUpdates)().Count())
                Dim cu As frmCheckforUpdates = OpenForm(Of frmCheckforUpdates)()
                ' The window's context, version and XML-source labels, joined with "|".
                Note("labels", String.Join("|", {"lblContext", "LabelVersion", "lblSynergyXmlContext"}.Select(Function(n) CType(Member(cu, n), Label).Text)))
                cu.Close()
                ' CounterCheckforUpdates is expected to return to 0 once the window closes.
                Note("afterClose", modCommon.CounterCheckforUpdates)
                MenuItem(main, "CheckForUpdates2ToolStripMenuItem").PerformClick()
                cu = OpenForm(Of frmCheckforUpdates)()
                ' Its link starts the update client and ends the program.
                Dim link As Control = CType(Member(cu, "CommandLink1"), Control)
                link.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, New Object() {EventArgs.Empty})
            End Sub)
    End Sub
End Class

Public Class FileAssociationScenario
    Public Shared Sub Run(ByVal args As String())
        Dim main As Form = MainWindow()
        ' .clv opens with nothing once the licence dialogs are answered, as on a new machine.
        Dim tmr As New Timer With {.Interval = 20}
        AddHandler tmr.Tick, Sub(sender, e)
                                 Dim options As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Options")
                                 If options Is Nothing Then Return
                                 ' The timer is stopped on the first sighting, so the handler
                                 ' below is attached only once.
                                 tmr.Stop()
                                 ' The .clv key is deleted when Options closes, so the association
                                 ' check that follows finds it missing. Passing False means no
                                 ' error if the key is already absent.
                                 AddHandler options.FormClosed, Sub() Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\.clv", False)
                             End Sub
        tmr.Start()
        ' The three answers cover the three startup dialogs the test expects: licence, Options and
        ' File Associations. The callback records whether the association is in place afterwards.
        RunMainWindow({DialogResult.Yes, DialogResult.OK, DialogResult.OK}, Sub(m) Note("associated", RegistryUtil.checkFileAssociations()))
    End Sub
End Class

' Runs alone, after the others: it serves on port 80 and changes the user's .clv association.
<CollectionDefinition("ContextServer", DisableParallelization:=True)>
Public Class ContextServerCollection
End Class

<Collection("ContextServer")>
Public Class ContextTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance per test, so each test gets its own server folder.
    ''' </summary>
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), "contextserver-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly server As ContextServer.ContextServer

    Public Sub New()
        Directory.CreateDirectory(strFolder)
        ' The server answers from this folder, laid out by Serve as host\path\context-global.xml.
        server = New ContextServer.ContextServer(strFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is stopped before its folder is deleted.
        server.Dispose()
        Directory.Delete(strFolder, True)
    End Sub

    Private Function contextFrom(ByVal bSkip As Boolean, ByVal ParamArray hostContexts As String()) As String
        Serve(strFolder, hostContexts)
        Dim strContext As String = Nothing
        ' Each call starts a new run of SetContextScenario, so every context decision starts from
        ' the files served just before.
        InEntryDomain(Sub(domain) strContext = domain.GetData("context") & "/" & domain.GetData("xmlContext"), "SetContextScenario", bSkip.ToString())
        Return strContext
    End Function

    <Fact>
    Public Sub SetContextTakesTheLastContextOfTheFirstSourceThatAnswers()
        ' The intranet answers first and its last context wins: "Partner,Internal" gives Internal.
        ' With the intranet gone, partners gives Partner, and support's "Internal,Customer" gives
        ' Customer.
        Assert.Equal("Internal/Internal", contextFrom(False, "intranet.example", "Partner,Internal", "partners.example", "Partner", "support.example", "Customer"))
        Assert.Equal("Partner/Partner", contextFrom(False, "partners.example", "Partner", "support.example", "Customer"))
        Assert.Equal("Customer/Customer", contextFrom(False, "support.example", "Internal,Customer"))
        ' With no source, the user context is Unknown and the XML context is Embedded. With the
        ' skip flag set, the user context stays Unknown while the XML context is still Internal
        ' from the intranet.
        Assert.Equal("Unknown/Embedded", contextFrom(False))
        Assert.Equal("Unknown/Internal", contextFrom(True, "intranet.example", "Internal"))
    End Sub

    <Fact>
    Public Sub ContextAtStartAndOnResetSetsStatusAndMenus()
        ' The intranet serves Internal for the startup check. The scenario itself switches the
        ' sources for the reset and link steps.
        Serve(strFolder, "intranet.example", "Internal")
        InEntryDomain(Sub(domain)
                          Assert.Equal("User Context Detected: Internal", domain.GetData("start"))
                          Assert.Equal("True,True", domain.GetData("startMenus"))
                          Assert.Equal("News,Tips", domain.GetData("startDocuments"))
                          Assert.Equal("User Context Detected: Customer", domain.GetData("reset"))
                          Assert.Equal("False,False", domain.GetData("resetMenus"))
                          Assert.Equal("User Context Detected: Internal", domain.GetData("link"))
                          Assert.Equal("True,True", domain.GetData("linkMenus"))
                      End Sub, "UserContextScenario", strFolder, "False")
        ' The same sources are served again for the run with detection skipped, which must report
        ' Unknown even though the intranet answers.
        Serve(strFolder, "intranet.example", "Internal")
        InEntryDomain(Sub(domain)
                          Assert.Equal("User Context Detection Disabled.  User Context: Unknown", domain.GetData("start"))
                          Assert.Equal("False,False", domain.GetData("startMenus"))
                          Assert.Equal("Tips,Synergy - GaldaLor Partner Center Authentication", domain.GetData("startDocuments"))
                      End Sub, "UserContextScenario", strFolder, "True")
    End Sub

    <Fact>
    Public Sub PartnerCenterOpensOnceAndItsPagesLeadToPartner()
        ' No host serves anything, so detection yields Unknown.
        Serve(strFolder)
        InEntryDomain(Sub(domain)
                          Assert.Equal("User Context Detected: Unknown", domain.GetData("start"))
                          Assert.Equal("Tips,Synergy - GaldaLor Partner Center Authentication", domain.GetData("startDocuments"))
                          Assert.Equal(1, domain.GetData("partnerCenters"))
                          Assert.Equal("0,0", domain.GetData("afterClose"))
                          Assert.Equal("Unknown:Partner Center Detected:Not Authenticated to P.C.|" &
                                       "Unknown:Partner Center Detected:Authenticated to Partner Center|" &
                                       "Partner:Partner Center Detected:Authenticated to Partner Center", domain.GetData("pages"))
                          Assert.Equal("Partner Center XML Data Authenticated", domain.GetData("xml"))
                          Assert.Equal("User Context Detected: Partner", domain.GetData("status"))
                          Assert.Equal("True,0", domain.GetData("pcClosed"))
                      End Sub, "PartnerCenterScenario")
    End Sub

    <Fact>
    Public Sub CheckForUpdatesShowsTheContextOnceAndStartsTheUpdateClient()
        Serve(strFolder, "partners.example", "Partner")
        ' An earlier log is removed first so only this run's update client can satisfy the check.
        Dim strLog As String = Path.Combine(Path.GetTempPath(), "updateclient.log")
        File.Delete(strLog)
        InEntryDomain(Sub(domain)
                          Assert.Equal(1, domain.GetData("windows"))
                          Assert.Equal("Partner|Version " & GetType(ContextTests).Assembly.GetName().Version.ToString() & "|Using XML from Partner Center Web", domain.GetData("labels"))
                          Assert.Equal(0, domain.GetData("afterClose"))
                      End Sub, "CheckForUpdatesScenario")
        ' The client is started by the scenario and may write its log after the domain's run
        ' returns, so the file is polled every 100 ms for up to 20 seconds.
        Dim deadline As DateTime = DateTime.Now.AddSeconds(20)
        While Not File.Exists(strLog) AndAlso DateTime.Now < deadline
            Threading.Thread.Sleep(100)
        End While
        Assert.StartsWith("started", File.ReadAllText(strLog))
    End Sub

    <Fact>
    Public Sub FileAssociationsAreCheckedAndRegisteredAtStart()
        InEntryDomain(Sub(domain)
                          Assert.Equal("Synergy License|Options|File Associations", domain.GetData("dialogs"))
                          Assert.True(CBool(domain.GetData("associated")))
                      End Sub, "FileAssociationScenario")
        ' The elevated helper's stand-in, beside the program, for when the registry refuses.
        Dim strLog As String = Path.Combine(Path.GetTempPath(), "registerextensions.log")
        File.Delete(strLog)
        ' The helper's path is built beside the test executable. The call is expected to succeed
        ' and the helper to write "started" to its log.
        Assert.True(UpdateUtil.Instance.runAsAdmin(Path.GetDirectoryName(TestExe) & "\SynergyRegisterExtensions.exe", 20000))
        Assert.StartsWith("started", File.ReadAllText(strLog))
    End Sub

End Class
