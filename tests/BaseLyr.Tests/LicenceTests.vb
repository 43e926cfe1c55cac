Imports System.IO
Imports Xunit
Imports BaseLyr

Public Class LicenceTests

    ' A stored key is sent to the licence server, which refuses it: nothing is activated and the
    ' program stays in Demo.
    <Fact>
    Public Sub StoredKeyIsRefusedAndDemoStays()
        Dim settings As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "3DMacro", "licence.settings")
        Dim before As Byte() = If(File.Exists(settings), File.ReadAllBytes(settings), Nothing)
        Try
            BaseMain.newLicenseKey = "AAAA-BBBB-CCCC-DDDD"
            BaseMain.IsActiveted = True
            BaseMain.WriteSettings()
            Dim onServer As Boolean = True
            BaseMain.licenseController.Init()
            BaseMain.Demo = Not BaseMain.licenseController.isLicenseValid(False)
            If BaseMain.newLicenseActive(False, onServer) Then BaseMain.Demo = False
            Assert.True(BaseMain.Demo)
            Assert.False(BaseMain.IsActiveted)
            Assert.False(onServer)
            Assert.NotEqual(Lorvemex.Classes.CryptlexHelper.LicenseStatusEnum.Activated, BaseMain.newlic.licenseStatus)
            Assert.False(BaseMain.newlic.hasModule("3DM-EU"))
        Finally
            If before Is Nothing Then File.Delete(settings) Else File.WriteAllBytes(settings, before)
        End Try
    End Sub

End Class
