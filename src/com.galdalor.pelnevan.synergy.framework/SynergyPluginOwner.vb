Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports com.galdalor.pelnevan.synergy.pluginAPI
Imports com.galdalor.pelnevan.synergy.common
Imports com.galdalor.pelnevan.synergy.metrics
Imports com.galdalor.pelnevan.synergy.licensing

''' <summary>
''' Single shared instance handed to add-ins as their ISynergyPluginOwner; each call is passed
''' on to the main window, the license manager, one of two settings stores or the metrics log,
''' and per-add-in settings live in sections of one INI file keyed by the add-in's plugin id.
''' </summary>
Public Class SynergyPluginOwner
    Implements ISynergyPluginOwner

    Private Const strPluginSettingsFilename As String = "PluginSettings.ini"
    ''' <summary>
    ''' Holds the shared application settings; its "Public" section answers profile reads made
    ''' without a plugin.
    ''' </summary>
    Private synSettings As SynergySettings
    ''' <summary>
    ''' Opened once in the constructor and shared by every add-in; each add-in reads and writes
    ''' only under the section named by its own getPluginId, so two add-ins can use the same key
    ''' without clashing.
    ''' </summary>
    Private iniPlugins As IniFile = Nothing

    Private Shared instance As SynergyPluginOwner = Nothing
    ''' <summary>
    ''' Guards the lazy creation in getInstance so that two threads calling it at once still get
    ''' the same instance.
    ''' </summary>
    Private Shared objLock As New Object()

    Public Shared Function getInstance() As SynergyPluginOwner
        ' The lock is taken on every call, not only the first, so the check and the creation
        ' of instance never interleave.
        SyncLock objLock
            If instance Is Nothing Then
                instance = New SynergyPluginOwner
            End If
        End SyncLock

        Return instance
    End Function

    ''' <summary>
    ''' Private so that getInstance is the only way to get an owner; both settings stores are
    ''' opened here, before any interface method can run.
    ''' </summary>
    Private Sub New()
        synSettings = SynergySettings.Instance
        iniPlugins = New IniFile(strPluginSettingsFilename)
    End Sub


#Region "ISynergyPluginOwner implementation"

    Public Sub showForm(ByVal theForm As System.Windows.Forms.Form) Implements pluginAPI.ISynergyPluginOwner.showForm
        frmMainSynergy.ShowForm(theForm)
    End Sub

    Public Sub copyDataToMyPortfolio(ByVal data As com.galdalor.pelnevan.synergy.pluginAPI.MyPortfolioDataRootNode) Implements pluginAPI.ISynergyPluginOwner.copyDataToMyPortfolio
        'Open up the project selector
        frmMainSynergy.ShowMyPortfolio(Nothing)

        ' CounterProject is read only after ShowMyPortfolio has run; at zero or below the data
        ' is not passed on and the user sees a message box instead.
        If CounterProject > 0 Then
            If frmProjects.receivePluginData(data) Then
                ' A metric is written only when receivePluginData reports success, tagged with
                ' the plugin id and version taken from the data's Specifications.
                SynergyMetricsLog.logData(data.Specifications.PluginID, MetricEventType.RECEIVE_DATA_FROM_SPDS, 0, data.Specifications.PluginVersion)
            End If
        Else
            MsgBox("My Portfolio is currently not open.")
        End If
    End Sub

    Public Function hasValidLicenseKey(ByVal guid As String) As Boolean Implements pluginAPI.ISynergyPluginOwner.hasValidLicenseKey
        Dim alLicenseKeys As New ArrayList
        Dim lm As LicenseManager = LicenseManager.getInstance
        ' The True argument goes to getProductLicenseKeys unchanged; one or more returned keys
        ' give True, an empty list gives False.
        alLicenseKeys = CType(lm.getProductLicenseKeys(guid, True), ArrayList)

        If alLicenseKeys.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function isFeatureEnabled(ByVal guid As String, ByVal featureName As String) As Boolean Implements pluginAPI.ISynergyPluginOwner.isFeatureEnabled
        Dim lm As LicenseManager = LicenseManager.getInstance
        Dim alLicenseKeys As ArrayList = CType(lm.getProductLicenseKeys(guid, True), ArrayList)
        Dim bAllowed As Boolean = False
        Dim strFeatures As String

        ' Checks each of the add-in's license keys in turn by looking it up in getLicenses,
        ' and stops at the first one whose features string names the feature.
        For Each strLicenseKey As String In alLicenseKeys
            strFeatures = CType(lm.getLicenses.Item(strLicenseKey), ProductLicenseInfo).features
            If Not strFeatures Is Nothing AndAlso strFeatures.Length > 0 Then
                ' InStr tests for a substring, so featureName "Export" is found in features
                ' "ExportPDF;Import" and gives True; a Nothing or empty features string is
                ' skipped, and with no match on any key the result stays False.
                If InStr(strFeatures, featureName) <> 0 Then
                    bAllowed = True
                    Exit For
                End If
            End If
        Next strLicenseKey

        Return bAllowed
    End Function

    Public Function getProfileString(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal strDefault As String) As String Implements ISynergyPluginOwner.getProfileString
        Dim strValue As String = Nothing

        ' Get a value from the ini file based on plugin name
        If Not plugin Is Nothing Then
            ' With a plugin, the value comes from that plugin's section of PluginSettings.ini,
            ' and strDefault is returned when the key is absent.
            strValue = iniPlugins.GetString(plugin.getPluginId, strKey, strDefault)
        Else
            ' With a String first argument this calls the overload below, not this method
            ' again, so the read goes to the shared settings' Public section instead of the
            ' INI file.
            strValue = getProfileString("Public", strKey, strDefault)
        End If

        Return (strValue)
    End Function

    Public Function getProfileString(ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String) As String Implements ISynergyPluginOwner.getProfileString
        ' strDefault is handed to getValue as the fallback and the result is cast to String.
        Return CType(synSettings.getValue(strSection, strKey, strDefault), String)
    End Function

    Public Function getProfileInteger(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal nDefault As Integer) As Integer Implements ISynergyPluginOwner.getProfileInteger
        Dim intValue As Integer = -1

        ' Get a value from the ini file based on plugin name
        If Not plugin Is Nothing Then
            ' Same split as getProfileString: a plugin reads its own INI section, and Nothing
            ' reads the Public section of the shared settings, each falling back to nDefault.
            intValue = iniPlugins.GetInteger(plugin.getPluginId, strKey, nDefault)
        Else
            intValue = CType(synSettings.getValue("Public", strKey, nDefault), Integer)
        End If

        Return (intValue)
    End Function

    Public Function getProfileBoolean(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal bDefault As Boolean) As Boolean Implements ISynergyPluginOwner.getProfileBoolean
        Dim bValue As Boolean = False

        ' Get a value from the ini file based on plugin name
        If Not plugin Is Nothing Then
            bValue = iniPlugins.GetBoolean(plugin.getPluginId, strKey, bDefault)
        Else
            ' As for integers, the Public value is converted with CType, with bDefault as the
            ' fallback.
            bValue = CType(synSettings.getValue("Public", strKey, bDefault), Boolean)
        End If

        Return (bValue)
    End Function

    Public Function writeProfileString(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal strValue As String) As Boolean Implements ISynergyPluginOwner.writeProfileString
        ' Writes go only to the plugin's INI section; plugin must not be Nothing, since there
        ' is no Public fallback here as there is in the readers.
        iniPlugins.WriteString(plugin.getPluginId, strKey, strValue)

        ' True is returned whenever WriteString comes back without throwing; it does not
        ' report whether the value reached the file.
        Return True
    End Function

    Public Function writeProfileInteger(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal nValue As Integer) As Boolean Implements ISynergyPluginOwner.writeProfileInteger
        ' Same rule as writeProfileString: needs a plugin, writes to its section and returns
        ' True.
        iniPlugins.WriteInteger(plugin.getPluginId, strKey, nValue)

        Return True
    End Function

    Public Function writeProfileBoolean(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal bValue As Boolean) As Boolean Implements ISynergyPluginOwner.writeProfileBoolean
        ' Same rule as writeProfileString: needs a plugin, writes to its section and returns
        ' True.
        iniPlugins.WriteBoolean(plugin.getPluginId, strKey, bValue)

        Return True
    End Function

    Public Sub requestLicense() Implements ISynergyPluginOwner.requestLicense
        Dim optionsForm As New frmOptions

        optionsForm.TabControl1.SelectedTab = optionsForm.Support
        ' ShowDialog blocks the calling add-in until the user closes the options window, which
        ' opens on its Support tab.
        optionsForm.ShowDialog()
    End Sub

    Public Sub clearStatusMessage() Implements ISynergyPluginOwner.clearStatusMessage
        frmMainSynergy.clearStatusMessage()
    End Sub

    Public Sub setStatusMessage(ByVal strMessage As String) Implements ISynergyPluginOwner.setStatusMessage
        frmMainSynergy.setStatusMessage(strMessage)
    End Sub

    Public Function isDevelopmentMode() As Boolean Implements ISynergyPluginOwner.isDevelopmentMode
        ' Reports bDeveloperFlag as it stands at the time of the call.
        Return bDeveloperFlag
    End Function

    Public Function getFrameworkContext() As ISynergyPluginOwner.FrameworkContext Implements ISynergyPluginOwner.getFrameworkContext
        Dim context As ISynergyPluginOwner.FrameworkContext = com.galdalor.pelnevan.synergy.pluginAPI.ISynergyPluginOwner.FrameworkContext.UNKNOWN

        ' Maps the edition name in PublicSynergyContext to the enum; any value other than the
        ' three listed strings, including Nothing, leaves UNKNOWN.
        Select Case PublicSynergyContext
            Case "Internal"
                context = ISynergyPluginOwner.FrameworkContext.Internal
            Case "Partner"
                context = ISynergyPluginOwner.FrameworkContext.Partner
            Case "Customer"
                context = ISynergyPluginOwner.FrameworkContext.Customer
        End Select

        Return context
    End Function

    Public Function logPluginMetricData(ByVal plugin As ISynergyPlugin, ByVal nPluginMetricSubCode As Integer, ByVal strData As String) As Boolean Implements ISynergyPluginOwner.logPluginMetricData
        ' Returns whatever logData reports; the event type is always PLUGIN_SPECIFIC_TRACKING,
        ' and nPluginMetricSubCode lets an add-in tell its own events apart.
        Return (SynergyMetricsLog.logData(plugin.getPluginId, MetricEventType.PLUGIN_SPECIFIC_TRACKING, nPluginMetricSubCode, strData))
    End Function

#End Region

End Class
