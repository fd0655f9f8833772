' Contract every plugin fulfils for the host: lifecycle, metadata, command link and menu entries,
' portfolio data handling, licensing details and an optional node details handler.
' SynergyPluginManager reads ids, orders and texts to find and sort plugins.
' canHandleMyPortfolioData decides which plugins may receive openMyPortfolioData. SynergyPlugin
' needs startPlugin to come first, because its owner-backed members use the owner stored there.
Imports System.Drawing

Public Interface ISynergyPlugin

    ' base interface methods
    Sub startPlugin(ByVal spOwner As ISynergyPluginOwner)
    Sub stopPlugin()

    ' metadata methods
    Function getPluginId() As String
    Function getPluginName() As String
    Function getPluginVersion() As Version

    Function isPluginVisible() As Boolean
    Function isPluginEnabled() As Boolean
    Function isPluginAutoStarted() As Boolean

    Function isPluginSingleInstance() As Boolean

    Function getCommandLinkCategory() As SynergyPluginCategory
    Function getCommandLinkText() As String
    Function getCommandLinkBitmap() As Bitmap
    Function getCommandLinkOrder() As Integer

    ''' <summary>
    ''' The handler is attached to the plugin's command link; SynergyPlugin returns a new delegate
    ''' on each call.
    ''' </summary>
    Function getCommandLinkHandler() As EventHandler

    Function getMenuItemCategory() As SynergyPluginCategory
    Function getMenuItemText() As String
    Function getMenuItemBitmap() As Bitmap
    Function getMenuItemOrder() As Integer

    Function getMenuItemHandler() As EventHandler

    ' MyPortfolio methods
    Function canHandleMyPortfolioData(ByVal data As MyPortfolioDataRootNode) As Boolean
    Sub openMyPortfolioData(ByVal data As MyPortfolioDataRootNode)

    ' license methods
    Function isPluginLicensed() As Boolean
    Function getLicensingId() As String
    Function getLicensingName() As String
    Function getLicensingVersion() As Version
    Function getLicensingEncryptionKey() As String

    Function getLicensingGUID() As String

    Function getLicensingFeatures() As String
    Function getLicensingRequiredFeatures() As String

    ' [Nov09] MyPortfolioNode Details methods
    Function getMyPortfolioDetailsHandler(ByVal mpNode As MyPortfolioNode) As IMyPortfolioDetailsHandler

End Interface
