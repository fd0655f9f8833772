' Provides plug-in types used by the tests, and tests of the plug-in base class, the plug-in
' manager and the licence manager. RecordingOwner implements the owner interface for plug-ins
' started outside the program: it records forms passed to showForm, licence requests and metric
' lines, checks keys through the LicenseManager singleton, and answers profile and other calls
' with defaults or False. TestPlugin is a SynergyPlugin with a fixed id, name and form type; its
' single-instance and licensed answers come from public fields set before startPlugin. The manager
' tests run EntryPoint.Main in a fresh AppDomain and read back the plug-in list it stores there.
Imports System.IO
Imports System.Drawing

' An owner that shows forms as plain windows, keeping a list of them, and answers licences
' through the LicenseManager.
Public Class RecordingOwner
    Implements ISynergyPluginOwner

    ''' <summary>
    ''' Forms in the order showForm received them; tests compare it with the forms openNewForm
    ''' returned.
    ''' </summary>
    Public ReadOnly Shown As New List(Of Form)
    Public ReadOnly Metrics As New List(Of String)
    ''' <summary>
    ''' Counts calls only; no dialog is shown.
    ''' </summary>
    Public LicenseRequests As Integer = 0

    Public Sub showForm(ByVal theForm As Form) Implements ISynergyPluginOwner.showForm
        Shown.Add(theForm)
        ' Show is modeless, so openNewForm returns at once with the form open.
        theForm.Show()
    End Sub

    Public Function hasValidLicenseKey(ByVal guid As String) As Boolean Implements ISynergyPluginOwner.hasValidLicenseKey
        ' True when the manager lists at least one key for the product guid, so a plug-in without
        ' an entered key reads as unlicensed.
        Return LicenseManager.getInstance().getProductLicenseKeys(guid, True).Count > 0
    End Function

    Public Sub requestLicense() Implements ISynergyPluginOwner.requestLicense
        LicenseRequests += 1
    End Sub

    Public Function isFeatureEnabled(ByVal guid As String, ByVal key As String) As Boolean Implements ISynergyPluginOwner.isFeatureEnabled
        Return False
    End Function

    Public Sub copyDataToMyPortfolio(ByVal data As MyPortfolioDataRootNode) Implements ISynergyPluginOwner.copyDataToMyPortfolio
    End Sub
    ''' <summary>
    ''' The profile reads return the caller's default and the writes return False, so plug-ins under
    ''' this owner find nothing stored.
    ''' </summary>
    Public Function getProfileString(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal strDefault As String) As String Implements ISynergyPluginOwner.getProfileString
        Return strDefault
    End Function
    ''' <summary>
    ''' Implements the overload of getProfileString that names the section directly.
    ''' </summary>
    Public Function getProfileString1(ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String) As String Implements ISynergyPluginOwner.getProfileString
        Return strDefault
    End Function
    Public Function getProfileInteger(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal nDefault As Integer) As Integer Implements ISynergyPluginOwner.getProfileInteger
        Return nDefault
    End Function
    Public Function getProfileBoolean(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal bDefault As Boolean) As Boolean Implements ISynergyPluginOwner.getProfileBoolean
        Return bDefault
    End Function
    Public Function writeProfileString(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal strValue As String) As Boolean Implements ISynergyPluginOwner.writeProfileString
        Return False
    End Function
    Public Function writeProfileInteger(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal nValue As Integer) As Boolean Implements ISynergyPluginOwner.writeProfileInteger
        Return False
    End Function
    Public Function writeProfileBoolean(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal bValue As Boolean) As Boolean Implements ISynergyPluginOwner.writeProfileBoolean
        Return False
    End Function
    Public Sub setStatusMessage(ByVal strMessage As String) Implements ISynergyPluginOwner.setStatusMessage
    End Sub
    Public Sub clearStatusMessage() Implements ISynergyPluginOwner.clearStatusMessage
    End Sub
    Public Function isDevelopmentMode() As Boolean Implements ISynergyPluginOwner.isDevelopmentMode
        Return False
    End Function
    Public Function getFrameworkContext() As ISynergyPluginOwner.FrameworkContext Implements ISynergyPluginOwner.getFrameworkContext
        Return ISynergyPluginOwner.FrameworkContext.UNKNOWN
    End Function
    Public Function logPluginMetricData(ByVal plugin As ISynergyPlugin, ByVal nPluginMetricSubCode As Integer, ByVal strData As String) As Boolean Implements ISynergyPluginOwner.logPluginMetricData
        ' Each entry reads "id:sub-code:data", e.g. "test.plugin:7:x".
        Metrics.Add(plugin.getPluginId() & ":" & nPluginMetricSubCode & ":" & strData)
        Return True
    End Function
End Class

''' <summary>
''' TestPlugin.getFormType returns this type; the constructor only forwards the plug-in and the
''' clone source.
''' </summary>
Public Class TestForm
    Inherits SynergyForm

    Public Sub New(ByVal plugin As SynergyPlugin, ByVal cloneFrom As MyPortfolioDataRootNode)
        MyBase.New(plugin, cloneFrom)
    End Sub
End Class

Public Class TestPlugin
    Inherits SynergyPlugin

    ''' <summary>
    ''' Both fields are read through the overrides below, so they must be set before the plug-in is
    ''' started.
    ''' </summary>
    Public SingleInstance As Boolean = False
    Public Licensed As Boolean = False

    Public Overrides Function getPluginId() As String
        Return "test.plugin"
    End Function
    Public Overrides Function getPluginName() As String
        Return "Test"
    End Function
    Public Overrides Function getCommandLinkCategory() As SynergyPluginCategory
        Return SynergyPluginCategory.TOOLS
    End Function
    ''' <summary>
    ''' No bitmaps, so the command link and the menu item carry text alone.
    ''' </summary>
    Public Overrides Function getCommandLinkBitmap() As Bitmap
        Return Nothing
    End Function
    Public Overrides Function getMenuItemBitmap() As Bitmap
        Return Nothing
    End Function
    Public Overrides Function getFormType() As Type
        Return GetType(TestForm)
    End Function
    Public Overrides Function isPluginSingleInstance() As Boolean
        Return SingleInstance
    End Function
    Public Overrides Function isPluginLicensed() As Boolean
        Return Licensed
    End Function
End Class

Public Class PluginTests

    <Fact>
    Public Sub ManagerLoadsPluginsFromThePluginsFolderInOrderThenName()
        InEntryDomain(Sub(domain)
                          ' Expects the sample plug-ins' order Mu, Alpha, Zeta rather than
                          ' alphabetical order, and findPlugin to locate Alpha by its id.
                          Assert.Equal("Mu,Alpha,Zeta", domain.GetData("plugins"))
                          Assert.Equal("Alpha", domain.GetData("found"))
                      End Sub)
    End Sub

    <Fact>
    Public Sub ManagerSearchesNoFolderOutsideTheProgramsAndNeedsNoPluginsFolder()
        ' A working directory elsewhere that holds plug-in libraries adds none of them.
        Dim foreign As String = Path.Combine(Path.GetTempPath(), "synergy-foreign-cwd")
        Directory.CreateDirectory(foreign)
        ' A copy of the test assembly named Foreign.dll in the working directory is expected to be
        ' ignored by the manager.
        File.Copy(TestExe, Path.Combine(foreign, "Foreign.dll"), True)
        Dim strOld As String = Directory.GetCurrentDirectory()
        Directory.SetCurrentDirectory(foreign)
        Try
            InEntryDomain(Sub(domain) Assert.Equal("Mu,Alpha,Zeta", domain.GetData("plugins")))
        Finally
            ' Restored in Finally so a failed assertion does not leave later tests in the
            ' temporary folder.
            Directory.SetCurrentDirectory(strOld)
        End Try
        ' A program folder without plugins/ gets a manager with no plug-ins.
        Dim bare As String = Path.Combine(Path.GetTempPath(), "synergy-no-plugins", Path.GetFileName(TestExe))
        Directory.CreateDirectory(Path.GetDirectoryName(bare))
        ' Copies the test assembly into a folder that has no plugins subfolder, so the copy
        ' becomes the entry assembly there.
        File.Copy(TestExe, bare, True)
        ' ApplicationBase stays at the test folder so the program's libraries still resolve from
        ' there.
        Dim entry As AppDomain = AppDomain.CreateDomain("bare", Nothing, New AppDomainSetup With {.ApplicationBase = Path.GetDirectoryName(TestExe)})
        Try
            ' No arguments, so Main takes its default branch and stores the plug-in list.
            entry.ExecuteAssembly(bare)
            ' String.Join of an empty array gives "", which is what a missing plugins folder
            ' should produce.
            Assert.Equal("", entry.GetData("plugins"))
        Finally
            AppDomain.Unload(entry)
        End Try
    End Sub

    <Fact>
    Public Sub OpenNewFormTitlesAndHandsTheFormToTheOwner()
        Dim owner As New RecordingOwner
        Dim plugin As New TestPlugin
        ' The plug-in must be started with its owner before openNewForm, which hands each new form
        ' to that owner.
        plugin.startPlugin(owner)
        Dim first As SynergyForm = plugin.openNewForm()
        ' A Nothing clone source and the suffix " - copy", which the title carries after the
        ' instance number.
        Dim second As SynergyForm = plugin.openNewForm(Nothing, " - copy")
        Dim strVersion As String = plugin.getPluginVersion().ToString()
        Assert.IsType(Of TestForm)(first)
        Assert.Equal("Test v" & strVersion & " (1)", first.Text)
        Assert.Equal("Test v" & strVersion & " (2) - copy", second.Text)
        Assert.Equal(New Form() {first, second}, owner.Shown.ToArray())
    End Sub

    <Fact>
    Public Sub SingleInstancePluginActivatesItsOpenFormUntilItCloses()
        Dim owner As New RecordingOwner
        Dim plugin As New TestPlugin With {.SingleInstance = True}
        plugin.startPlugin(owner)
        Dim first As SynergyForm = plugin.openNewForm()
        ' A single-instance plug-in's title carries no instance number.
        Assert.Equal("Test v" & plugin.getPluginVersion().ToString(), first.Text)

        ' The second open shows a dialog titled with the plug-in's name; OK dismisses it and no
        ' new form is made.
        Dim answer As New ModalAnswer(DialogResult.OK)
        Assert.Null(plugin.openNewForm())
        Assert.Equal("Test", answer.Title)
        Assert.Single(owner.Shown)

        ' After its one form closes, the plug-in can open a form again.
        first.Close()
        Assert.NotNull(plugin.openNewForm())
    End Sub

    <Fact>
    Public Sub LicensedPluginWithoutAKeyDoesNotOpenAndOffersTheRequest()
        Dim owner As New RecordingOwner
        Dim plugin As New TestPlugin With {.Licensed = True}
        plugin.startPlugin(owner)

        ' Yes on the "License Required" dialog should lead to exactly one requestLicense call on
        ' the owner.
        Dim answer As New ModalAnswer(DialogResult.Yes)
        Assert.Null(plugin.openNewForm())
        Assert.Equal("License Required", answer.Title)
        Assert.Equal(1, owner.LicenseRequests)
        Assert.Empty(owner.Shown)
    End Sub

End Class

Public Class LicenseManagerTests

    <Fact>
    Public Sub ProductIsListedItsKeyRefusedAndTheCoreHasNoKey()
        Dim lm As LicenseManager = LicenseManager.getInstance()
        ' addProduct returns "" on success; reusing the guid under another id returns a non-empty
        ' message.
        Assert.Equal("", lm.addProduct("sds", "Storage Design Studio", New Version(1, 0), "enc", "guid-sds", "Advanced"))
        Assert.Contains(lm.getProducts(), Function(p) p.productName = "Storage Design Studio")
        Assert.NotEqual("", lm.addProduct("other", "Other", New Version(1, 0), "enc", "guid-sds", ""))

        ' The key is refused with a message, so no key or licence is listed afterwards.
        Assert.NotEqual("", lm.enterLicenseKey("guid-sds", "AAAA-BBBB-CCCC-DDDD"))
        Assert.Empty(lm.getProductLicenseKeys("guid-sds", True))
        Assert.Empty(lm.getLicenses())

        ' The core licence has no key and is not permanent, yet the program still reports itself
        ' as activated.
        Dim core As ProductLicenseInfo = lm.getSynergyCoreLicense()
        Assert.Null(core.licenseKey)
        Assert.False(core.isPermanentKey)
        Assert.True(LicenseManager.isSynergyActivated)
    End Sub

End Class
