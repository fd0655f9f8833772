' Abstract base that implements most of ISynergyPlugin, so a concrete plugin only supplies its id,
' name, category, bitmaps and form type. The owner arrives through startPlugin and is kept in
' myOwner. Nearly every helper here, from settings to licensing and status messages, forwards to
' that owner, so none may run before startPlugin. Command link clicks, menu clicks and
' openMyPortfolioData all lead to openNewForm. Under a lock, it enforces single-instance mode,
' checks licensing, builds the form by reflection and hands it to the owner to show.
Imports System.Reflection
Imports System.Windows.Forms
Imports com.galdalor.pelnevan.synergy.common
Imports Microsoft.VisualBasic

Public MustInherit Class SynergyPlugin
    Implements ISynergyPlugin

    ''' <summary>
    ''' Set by startPlugin; until then it is Nothing, so members that call through it fail if used
    ''' earlier.
    ''' </summary>
    Private myOwner As ISynergyPluginOwner = Nothing

    ''' <summary>
    ''' Private and raised only in openNewForm, so title numbers keep rising for the life of the
    ''' plugin instance.
    ''' </summary>
    Private nFormCount As Integer = 0
    Private objLock As New Object

    ''' <summary>
    ''' Form that openNewForm checks in single-instance mode; while it is not Nothing, no second
    ''' form is opened.
    ''' </summary>
    Friend singleFormInstance As SynergyForm = Nothing

    ''' <summary>
    ''' Uses the application version unless the plugin assembly reports a version of its own.
    ''' </summary>
    Public Overridable Function getPluginVersion() As Version Implements ISynergyPlugin.getPluginVersion
        Dim appVer As Version = modAppUtil.getApplicationVersion()
        Dim pluginAsm As Assembly = Me.GetType().Assembly
        Dim pluginVer As Version = modAppUtil.getAssemblyVersion(pluginAsm)
        If Not pluginVer Is Nothing Then appVer = pluginVer
        Return appVer
    End Function

    Public Overridable Function isPluginVisible() As Boolean Implements ISynergyPlugin.isPluginVisible
        Return True
    End Function

    Public Overridable Function isPluginEnabled() As Boolean Implements ISynergyPlugin.isPluginEnabled
        Return True
    End Function

    Public Overridable Function isPluginAutoStarted() As Boolean Implements ISynergyPlugin.isPluginAutoStarted
        Return False
    End Function

    Public Overridable Function isPluginSingleInstance() As Boolean Implements ISynergyPlugin.isPluginSingleInstance
        Return False
    End Function

    Public Overridable Function getCommandLinkOrder() As Integer Implements ISynergyPlugin.getCommandLinkOrder
        Return 9999
    End Function

    ''' <summary>
    ''' Node type this plugin claims in the portfolio; it defaults to the plugin id, and an override
    ''' can claim another type.
    ''' </summary>
    Protected Overridable Function getMyPortfolioRootId() As String
        Return getPluginId()
    End Function

    ''' <summary>
    ''' True only when the node and the root id are both present and NodeType equals the id; a
    ''' Nothing node or id gives False rather than an error.
    ''' </summary>
    Public Overridable Function canHandleMyPortfolioData(ByVal data As MyPortfolioDataRootNode) As Boolean Implements ISynergyPlugin.canHandleMyPortfolioData
        Dim blnCanHandle As Boolean = False

        Dim strId As String = getMyPortfolioRootId()
        If Not data Is Nothing And Not strId Is Nothing Then
            If data.NodeType = strId Then
                blnCanHandle = True
            End If
        End If

        Return blnCanHandle
    End Function

    ''' <summary>
    ''' Hook that startPlugin runs right after storing the owner, so overrides may already use
    ''' owner-backed helpers.
    ''' </summary>
    Public Overridable Sub initPlugin()

    End Sub

    Public Overridable Sub stopPlugin() Implements ISynergyPlugin.stopPlugin

    End Sub

    Public MustOverride Function getPluginId() As String Implements ISynergyPlugin.getPluginId

    Public MustOverride Function getPluginName() As String Implements ISynergyPlugin.getPluginName

    Public MustOverride Function getCommandLinkCategory() As SynergyPluginCategory Implements ISynergyPlugin.getCommandLinkCategory

    Public MustOverride Function getCommandLinkBitmap() As System.Drawing.Bitmap Implements ISynergyPlugin.getCommandLinkBitmap

    Public MustOverride Function getMenuItemBitmap() As System.Drawing.Bitmap Implements ISynergyPlugin.getMenuItemBitmap

    ''' <summary>
    ''' Type that openNewForm creates; it must derive from SynergyForm and have a constructor taking
    ''' this plugin and a clone source node.
    ''' </summary>
    Public MustOverride Function getFormType() As System.Type

    Public Sub copyDataToMyPortfolio(ByVal data As MyPortfolioDataRootNode)
        myOwner.copyDataToMyPortfolio(data)
    End Sub

    ''' <summary>
    ''' Returns the new form, or Nothing when single-instance mode, licensing or form creation stops
    ''' it. cloneFrom goes to the form constructor, and strSuffix is added to the title.
    ''' </summary>
    Public Function openNewForm(Optional ByVal cloneFrom As MyPortfolioDataRootNode = Nothing, Optional ByVal strSuffix As String = Nothing) As SynergyForm

        Dim spfForm As SynergyForm = Nothing

        ' Everything, message boxes included, runs under the per-instance lock, so concurrent
        ' opens cannot both pass the checks or interleave counter updates.
        SyncLock objLock
            Dim blnOkToOpen As Boolean = True
            ' An existing single form is brought forward, and the user is told why no new one
            ' appears.
            If isPluginSingleInstance() Then
                If Not singleFormInstance Is Nothing Then
                    singleFormInstance.Activate()
                    Dim strTitle As String = String.Format(My.Resources.TITLE_SINGLE_INSTANCE, getPluginName)
                    Dim strBody As String = String.Format(My.Resources.MSG_SINGLE_INSTANCE, getPluginName)
                    MessageBox.Show(strBody, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    blnOkToOpen = False
                End If
            End If

            If blnOkToOpen Then
                ' After a failed license check the user may request a license; the default button
                ' is No, and no form opens either way.
                If Not checkLicensing() Then
                    Dim dlgRes As DialogResult = MessageBox.Show(My.Resources.MSG_INVALID_LICENSE, My.Resources.TITLE_INVALID_LICENSE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    If dlgRes = DialogResult.Yes Then
                        myOwner.requestLicense()
                    End If
                Else
                    Dim tForm As System.Type = getFormType()
                    If Not tForm Is Nothing Then
                        ' IsSubclassOf is false for SynergyForm itself, so getFormType must return
                        ' a derived type.
                        If tForm.IsSubclassOf(GetType(SynergyForm)) Then
                            Dim asmForm As System.Reflection.Assembly = Assembly.GetAssembly(tForm)
                            If Not asmForm Is Nothing Then

                                Const nSynergyPlugin As Integer = 0
                                Const nCloneFrom As Integer = 1
                                ' Constructor arguments in order: this plugin, then the clone
                                ' source, which is Nothing for a fresh form.
                                Dim args() As Object = {Me, cloneFrom}

                                ' CreateInstance picks a constructor matching these two arguments;
                                ' if none matches, it throws instead of returning Nothing.
                                Dim objForm As Object = asmForm.CreateInstance(tForm.FullName, False, BindingFlags.Default, Nothing, args, Nothing, Nothing)
                                If objForm.GetType().IsSubclassOf(GetType(SynergyForm)) Then
                                    spfForm = CType(objForm, SynergyForm)
                                End If
                            End If
                        Else
                            Dim strError As String = "Type '" & tForm.Name & "' from plugin '" & getPluginName() & "' is not a subclass of SynergyForm."
                            MessageBox.Show(strError)
                        End If
                    End If

                    If Not spfForm Is Nothing Then
                        ' Counted before formatting, so the first form is numbered 1.
                        nFormCount += 1
                        Dim strTitleFormat As String = "{0} v{1}"
                        If Not isPluginSingleInstance() Then strTitleFormat &= " ({2:N0})"
                        ' The suffix becomes part of the format string, so any braces in it are
                        ' read as placeholders.
                        If Not strSuffix Is Nothing Then strTitleFormat &= strSuffix
                        spfForm.Text = String.Format(strTitleFormat, getPluginName, getPluginVersion(), nFormCount)
                        myOwner.showForm(spfForm)
                    End If
                End If
            End If
        End SyncLock

        Return spfForm
    End Function

    ''' <summary>
    ''' Must be the first call on a plugin: it stores the owner that every forwarding helper needs,
    ''' then runs initPlugin.
    ''' </summary>
    Public Sub startPlugin(ByVal spOwner As ISynergyPluginOwner) Implements ISynergyPlugin.startPlugin
        myOwner = spOwner
        initPlugin()
    End Sub

    Public Function getCommandLinkText() As String Implements ISynergyPlugin.getCommandLinkText
        Return getPluginName()
    End Function

    Public Function getMenuItemCategory() As SynergyPluginCategory Implements ISynergyPlugin.getMenuItemCategory
        Return getCommandLinkCategory()
    End Function

    Public Function getMenuItemText() As String Implements ISynergyPlugin.getMenuItemText
        Return getCommandLinkText()
    End Function

    Public Function getMenuItemOrder() As Integer Implements ISynergyPlugin.getMenuItemOrder
        Return getCommandLinkOrder()
    End Function

    ''' <summary>
    ''' Both the command link and the menu item open a fresh form with no clone source and no
    ''' suffix.
    ''' </summary>
    Public Function getCommandLinkHandler() As System.EventHandler Implements ISynergyPlugin.getCommandLinkHandler
        Return New System.EventHandler(AddressOf onClickCommandLink)
    End Function

    Public Function getMenuItemHandler() As System.EventHandler Implements ISynergyPlugin.getMenuItemHandler
        Return New System.EventHandler(AddressOf onClickMenuItem)
    End Function

    ''' <summary>
    ''' The manager passes a cloned node here, and the suffix marks the form title as copied.
    ''' </summary>
    Public Sub openMyPortfolioData(ByVal data As MyPortfolioDataRootNode) Implements ISynergyPlugin.openMyPortfolioData
        openNewForm(data, " - Copied from My Portfolio")
    End Sub

    Private Sub onClickCommandLink(ByVal sender As Object, ByVal e As EventArgs)
        openNewForm()
    End Sub

    Private Sub onClickMenuItem(ByVal sender As Object, ByVal e As EventArgs)
        openNewForm()
    End Sub

    ''' <summary>
    ''' False by default, which makes checkLicensing pass without asking the owner.
    ''' </summary>
    Public Overridable Function isPluginLicensed() As Boolean Implements ISynergyPlugin.isPluginLicensed
        Return False
    End Function

    Public Overridable Function getLicensingId() As String Implements ISynergyPlugin.getLicensingId
        Return ""
    End Function

    ''' <summary>
    ''' Defaults to the plugin id and version, so a licensed plugin overrides only what differs.
    ''' </summary>
    Public Overridable Function getLicensingName() As String Implements ISynergyPlugin.getLicensingName
        Return getPluginId()
    End Function

    Public Overridable Function getLicensingVersion() As Version Implements ISynergyPlugin.getLicensingVersion
        Return getPluginVersion()
    End Function

    Public Function getLicensingEncryptionKey() As String Implements ISynergyPlugin.getLicensingEncryptionKey
        Return "LICENSING-ENCRYPTION-KEY-PLACEHOLDER"
    End Function

    ''' <summary>
    ''' The assembly's GUID, so plugin classes in one assembly share it unless they override this.
    ''' </summary>
    Public Overridable Function getLicensingGUID() As String Implements ISynergyPlugin.getLicensingGUID
        Dim pluginAsm As Assembly = Me.GetType().Assembly
        Dim strGUID As String = modAppUtil.getAssemblyGUID(pluginAsm)
        Return strGUID
    End Function

    Public Overridable Function getLicensingFeatures() As String Implements ISynergyPlugin.getLicensingFeatures
        Return String.Empty
    End Function

    Public Overridable Function getLicensingRequiredFeatures() As String Implements ISynergyPlugin.getLicensingRequiredFeatures
        Return String.Empty
    End Function

    Public Function hasValidLicenseKey() As Boolean
        Return myOwner.hasValidLicenseKey(getLicensingGUID())
    End Function

    ''' <summary>
    ''' Unlicensed plugins pass. A licensed plugin fails without a valid key for its GUID. With a
    ''' key, the required-features string goes to the owner's feature check; only a Nothing string
    ''' skips that check and passes.
    ''' </summary>
    Public Function checkLicensing() As Boolean
        Dim blnResult As Object = False
        If Me.isPluginLicensed Then
            Dim blnHasValidLicense As Boolean = Me.hasValidLicenseKey
            If blnHasValidLicense Then
                Dim strRequiredLicenses As String = getLicensingRequiredFeatures()
                If Not strRequiredLicenses Is Nothing Then
                    If strRequiredLicenses.Length >= 0 Then
                        blnResult = isFeatureLicenseEnabled(strRequiredLicenses)
                    End If
                Else
                    blnResult = True
                End If
            End If
        Else
            blnResult = True
        End If
        Return blnResult
    End Function

    Public Function isFeatureLicenseEnabled(ByVal featureName As String) As String
        Dim strGUID As String = getLicensingGUID()
        Return myOwner.isFeatureEnabled(strGUID, featureName)
    End Function

#Region "INI settings"

    ''' <summary>
    ''' Each call passes Me so the owner knows which plugin's settings are meant.
    ''' </summary>
    Public Function getProfileString(ByVal strKey As String, ByVal strDefault As String) As String
        Return myOwner.getProfileString(Me, strKey, strDefault)
    End Function

    Public Function getProfileInteger(ByVal strKey As String, ByVal nDefault As Integer) As Integer
        Return myOwner.getProfileInteger(Me, strKey, nDefault)
    End Function

    Public Function getProfileBoolean(ByVal strKey As String, ByVal bDefault As Boolean) As Boolean
        Return myOwner.getProfileBoolean(Me, strKey, bDefault)
    End Function

    Public Function writeProfileString(ByVal strKey As String, ByVal strValue As String) As Boolean
        Return myOwner.writeProfileString(Me, strKey, strValue)
    End Function


    ''' <summary>
    ''' Writes Nothing as the value, and clearProfile writes Nothing as both key and value; what
    ''' that removes is up to the owner.
    ''' </summary>
    Public Function clearProfileKey(ByVal strKey As String) As Boolean
        Return myOwner.writeProfileString(Me, strKey, Nothing)
    End Function

    Public Function clearProfile() As Boolean
        Return myOwner.writeProfileString(Me, Nothing, Nothing)
    End Function

    ' Framework INI file

    Public Function getApplicationProfileString(ByVal strKey As String) As String

        Return getApplicationProfileString(Nothing, strKey)
    End Function

    ''' <summary>
    ''' Framework-wide reads use the section overload with String.Empty as the default.
    ''' </summary>
    Public Function getApplicationProfileString(ByVal strSection As String, ByVal strKey As String) As String

        Return myOwner.getProfileString(strSection, strKey, String.Empty)
    End Function

    ''' <summary>
    ''' Nothing as the plugin argument reads framework-wide values; the defaults are -1 here and
    ''' False below.
    ''' </summary>
    Public Function getApplicationProfileInteger(ByVal strKey As String) As Integer

        Return myOwner.getProfileInteger(Nothing, strKey, -1)
    End Function

    Public Function getApplicationProfileBoolean(ByVal strKey As String) As Boolean

        Return myOwner.getProfileBoolean(Nothing, strKey, False)
    End Function

#End Region

    ''' <summary>
    ''' Friend, so only code in this assembly can set the host's status line through the plugin.
    ''' </summary>
    Friend Sub setOwnerStatusMessage(ByVal strMessage As String)
        myOwner.setStatusMessage(strMessage)
    End Sub

    Friend Sub clearOwnerStatusMessage()
        myOwner.clearStatusMessage()
    End Sub

    Public Function isFrameworkInDevelopmentMode()
        Return myOwner.isDevelopmentMode()
    End Function

    Public Function getFrameworkContext() As ISynergyPluginOwner.FrameworkContext

        Return myOwner.getFrameworkContext()
    End Function

    ''' <summary>
    ''' The owner's Boolean result is discarded.
    ''' </summary>
    Public Sub logMetric(ByVal nCustomMetricCode As Integer, ByVal strData As String)
        myOwner.logPluginMetricData(Me, nCustomMetricCode, strData)
    End Sub

    ''' <summary>
    ''' Returns Nothing, so no details handler; the member is not Overridable, so a subclass must
    ''' implement the interface member again to supply one.
    ''' </summary>
    Public Function getMyPortfolioDetailsHandler(ByVal mpNode As MyPortfolioNode) As IMyPortfolioDetailsHandler Implements ISynergyPlugin.getMyPortfolioDetailsHandler

        Return Nothing

    End Function

End Class
