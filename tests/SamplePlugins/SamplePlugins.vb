' Defines a minimal plug-in family for the plug-in API: SampleForm passes the plug-in and the My
' Portfolio data to SynergyForm unchanged. SamplePlugin fixes what all three concrete plug-ins
' share: the TOOLS category, no bitmaps, SampleForm as the window, and an id built from the name.
' Each subclass supplies only a name, a command-link order and, for ZetaPlugin, a licence answer.
Imports System.Drawing
Imports com.galdalor.pelnevan.synergy.pluginAPI

' The sample plug-ins' window: a plain plug-in form with the My Portfolio data it opens with.
Public Class SampleForm
    Inherits SynergyForm

    Public Sub New(ByVal plugin As SynergyPlugin, ByVal cloneFrom As MyPortfolioDataRootNode)
        MyBase.New(plugin, cloneFrom)
    End Sub
End Class

''' <summary>
''' getPluginName is left to the subclasses, and getPluginId is built from whatever name they
''' return.
''' </summary>
Public MustInherit Class SamplePlugin
    Inherits SynergyPlugin

    Public Overrides Function getCommandLinkCategory() As SynergyPluginCategory
        Return SynergyPluginCategory.TOOLS
    End Function

    Public Overrides Function getCommandLinkBitmap() As Bitmap
        Return Nothing
    End Function

    Public Overrides Function getMenuItemBitmap() As Bitmap
        Return Nothing
    End Function

    Public Overrides Function getFormType() As Type
        Return GetType(SampleForm)
    End Function

    Public Overrides Function getPluginId() As String
        ' For ZetaPlugin this gives "sample.Zeta". A renamed subclass therefore gets a new id.
        Return "sample." & getPluginName()
    End Function

End Class

Public Class ZetaPlugin
    Inherits SamplePlugin

    Public Overrides Function getPluginName() As String
        Return "Zeta"
    End Function

    ''' <summary>
    ''' Only ZetaPlugin overrides this here. The other two keep SynergyPlugin's own answer.
    ''' </summary>
    Public Overrides Function isPluginLicensed() As Boolean
        Return True
    End Function

    Public Overrides Function getCommandLinkOrder() As Integer
        ' This ties with AlphaPlugin's order of 5.
        Return 5
    End Function

End Class

Public Class AlphaPlugin
    Inherits SamplePlugin

    Public Overrides Function getPluginName() As String
        Return "Alpha"
    End Function

    Public Overrides Function getCommandLinkOrder() As Integer
        Return 5
    End Function

End Class

Public Class FirstPlugin
    Inherits SamplePlugin

    Public Overrides Function getPluginName() As String
        ' The name "Mu" differs from the class name, so its id is "sample.Mu".
        Return "Mu"
    End Function

    Public Overrides Function getCommandLinkOrder() As Integer
        Return 1
    End Function

End Class
