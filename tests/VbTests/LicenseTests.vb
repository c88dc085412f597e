Imports ESRI.ArcGIS.esriSystem
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

Public Class LicenseTests

    <Fact>
    Public Sub InitializeApplication_IsRefusedWithItsReason()
        Dim pInitializer As New LicenseInitializer()
        Dim bOk As Boolean = pInitializer.InitializeApplication(New esriLicenseProductCode() {esriLicenseProductCode.esriLicenseProductCodeBasic, esriLicenseProductCode.esriLicenseProductCodeAdvanced}, New esriLicenseExtensionCode() {})
        Assert.False(bOk)
        Assert.Contains("esriLicenseProductCodeAdvanced", pInitializer.LicenseMessage())
        pInitializer.ShutdownApplication()
    End Sub

End Class
