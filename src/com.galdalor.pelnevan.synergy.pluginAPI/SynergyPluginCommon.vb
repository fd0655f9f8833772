' Holds one process-wide licensing adaptor in a shared field that any code can read or replace; it
' stays Nothing until set.
Imports com.galdalor.pelnevan.synergy.common
Imports Microsoft.VisualBasic

Public Class SynergyPluginCommon

    Private Shared theLicensingAdapter As LicensingAdaptor = Nothing

    Public Shared Property Licensing() As LicensingAdaptor
        Get
            Return theLicensingAdapter
        End Get
        Set(ByVal Value As LicensingAdaptor)
            theLicensingAdapter = Value
        End Set
    End Property

End Class
