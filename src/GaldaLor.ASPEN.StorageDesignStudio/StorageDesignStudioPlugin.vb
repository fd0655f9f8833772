Imports com.galdalor.pelnevan.synergy.common

''' <summary>
''' The Storage Design Studio plug-in: one window that opens a storage design and turns it into
''' the outputs of the ASPEN parts. Starting it sets the ASPEN globals going: the hardware data,
''' the settings (ASPENKey_*, from the plug-in's section of the plug-in settings), the plug-in
''' itself, and the features its license grants.
''' </summary>
Public Class StorageDesignStudioPlugin
    Inherits SynergyPlugin

    Public Const PLUGIN_ID As String = "com.galdalor.aspen.StorageDesignStudio"

    ' Each ASPEN setting and its value when the plug-in settings hold none.
    Private Shared ReadOnly SettingDefaults As String(,) = {
        {ASPENKey_PartnerVersion, "False"}, {ASPENKey_OptionAutoSizeVolumeContainer, "True"},
        {ASPENKey_OptionApplyDefaultContainerNames, "True"}, {ASPENKey_OptionShowEOAPlatforms, "False"},
        {ASPENKey_PrefixController, "filer"}, {ASPENKey_PrefixAggregate, "aggr"}, {ASPENKey_PrefixVolume, "vol"},
        {ASPENKey_PrefixQtree, "qtree"}, {ASPENKey_PrefixLUN, "lun"}, {ASPENKey_PrefixHBA, "hba"},
        {ASPENKey_SparesTR3437, "True"}, {ASPENKey_EngineerName, ""}, {ASPENKey_EngineerEmail, ""}, {ASPENKey_EngineerPhone, ""},
        {ASPENKey_WarningAggregateCapacity, "90"}, {ASPENKey_DefaultSpaceForLUNChanges, "0"},
        {ASPENKey_DefaultSnapReserveSyncMirrorAggregate, "5"}, {ASPENKey_DefaultSnapReserveVolume, "20"},
        {ASPENKey_DefaultSnapReserveAggr, "5"}, {ASPENKey_SparesRatioFC, "56"}, {ASPENKey_SparesRatioSATA, "28"},
        {ASPENKey_SpareRatioSAS, "56"},
        {ASPENKey_OutputPath, IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "ASPEN Output")}}

    Public Overrides Function getPluginId() As String
        Return PLUGIN_ID
    End Function

    Public Overrides Function getPluginName() As String
        Return "Storage Design Studio"
    End Function

    Public Overrides Function getCommandLinkCategory() As SynergyPluginCategory
        Return SynergyPluginCategory.DESIGNERS
    End Function

    Public Overrides Function getCommandLinkBitmap() As Bitmap
        Return Nothing
    End Function

    Public Overrides Function getMenuItemBitmap() As Bitmap
        Return Nothing
    End Function

    Public Overrides Function getFormType() As Type
        Return GetType(frmStorageDesignStudio)
    End Function

    Public Overrides Sub initPlugin()
        myPlugin = Me
        HardwareDS.Clear()
        HardwareDS.ReadXml(IO.Path.Combine(ASPEN_Util.GetPluginDirectory(), "HardwareData.xml"))
        For i As Integer = 0 To SettingDefaults.GetUpperBound(0)
            ASPEN_Settings(SettingDefaults(i, 0)) = getProfileString(SettingDefaults(i, 0), SettingDefaults(i, 1))
        Next
        ASPEN_Settings(ASPENKey_PartnerVersion) = CBool(ASPEN_Settings(ASPENKey_PartnerVersion))
        Feature_Advanced = CBool(isFeatureLicenseEnabled("Advanced"))
        Feature_Lite = CBool(isFeatureLicenseEnabled("Lite"))
        Feature_PSDocs = CBool(isFeatureLicenseEnabled("PSDocs"))
        Feature_SalesDocs = CBool(isFeatureLicenseEnabled("SalesDocs"))
        Feature_SolutionDesignEngine = CBool(isFeatureLicenseEnabled("SolutionDesignEngine"))
    End Sub

End Class
