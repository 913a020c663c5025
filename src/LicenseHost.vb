''' <summary>Holds the licence component's activator for the session.</summary>
Public Module LicenseHost
    Public myActivator As New Licensing.LicenseActivator()
End Module
