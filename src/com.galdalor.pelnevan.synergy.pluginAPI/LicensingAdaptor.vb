''' <summary>
''' How plug-in code reaches the framework's licensing at run time; the framework hands its
''' implementation to SynergyPluginCommon.Licensing at start.
''' </summary>
Public Interface LicensingAdaptor
End Interface
