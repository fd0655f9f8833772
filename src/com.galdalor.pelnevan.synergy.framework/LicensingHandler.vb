Imports com.galdalor.pelnevan.synergy.pluginAPI

''' <summary>
''' The framework's licensing, handed to the plug-in code through SynergyPluginCommon.Licensing.
''' </summary>
Public Class LicensingHandler
    Implements LicensingAdaptor

    Private Shared ReadOnly theInstance As New LicensingHandler

    Public Shared ReadOnly Property Instance() As LicensingHandler
        Get
            Return theInstance
        End Get
    End Property

End Class
