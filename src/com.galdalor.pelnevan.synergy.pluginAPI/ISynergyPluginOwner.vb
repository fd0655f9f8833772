' Services the host gives each plugin through startPlugin: copying data to the portfolio, showing
' forms, license and feature checks, INI-style settings, status messages, framework context and
' metric logging. SynergyPlugin wraps these in its own members and passes itself as the plugin
' argument, so the owner knows which plugin is asking.
Imports System.Windows.Forms

Public Interface ISynergyPluginOwner

    Sub copyDataToMyPortfolio(ByVal data As MyPortfolioDataRootNode)

    Sub showForm(ByVal theForm As Form)

    Function hasValidLicenseKey(ByVal guid As String) As Boolean

    Function isFeatureEnabled(ByVal guid As String, ByVal key As String) As Boolean

    Sub requestLicense()

#Region "INI Settings"
    Function getProfileString(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal strDefault As String) As String
    ''' <summary>
    ''' Takes an explicit section name instead of a plugin; SynergyPlugin uses it for framework-wide
    ''' settings.
    ''' </summary>
    Function getProfileString(ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String) As String
    Function getProfileInteger(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal nDefault As Integer) As Integer
    Function getProfileBoolean(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal bDefault As Boolean) As Boolean
    Function writeProfileString(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal strValue As String) As Boolean
    Function writeProfileInteger(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal nValue As Integer) As Boolean
    Function writeProfileBoolean(ByVal plugin As ISynergyPlugin, ByVal strKey As String, ByVal bValue As Boolean) As Boolean
#End Region

    Sub setStatusMessage(ByVal strMessage As String)
    Sub clearStatusMessage()
    Function isDevelopmentMode() As Boolean
    Function getFrameworkContext() As FrameworkContext
    Function logPluginMetricData(ByVal plugin As ISynergyPlugin, ByVal nPluginMetricSubCode As Integer, ByVal strData As String) As Boolean

    ''' <summary>
    ''' Context the framework reports it runs in; UNKNOWN is the zero value.
    ''' </summary>
    Enum FrameworkContext As Integer
        UNKNOWN = 0
        INTERNAL = 1
        PARTNER = 2
        CUSTOMER = 3
    End Enum

End Interface
