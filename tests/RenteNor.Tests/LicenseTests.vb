''' <summary>
''' Checks ModuleLicense through its record file, which lands in the test folder because UiTest
''' points XDG_CONFIG_HOME there and Mono takes ApplicationData from it. The tests cover the licence
''' window's first start, a trial granted only once that can expire, and keys that are refused
''' without touching the record.
''' </summary>
Public Class LicenseTests
    Inherits UiTest

    Private ReadOnly LicenseFile As String = Path.Combine(Folder, "dravoto_license.txt")

    <Fact>
    Sub StartShowsMachineIdAndStartTrialOpensMainWindow()
        Dim form = Global.RenteNor.My.MyProject.Forms.LicenseForm
        Answering(AddressOf form.Show)
        Assert.Equal(ModuleLicense.GetMachineID(), form.txtMachineID.Text)
        Assert.Equal("No license detected", form.lblStatus.Text)

        Answering(AddressOf form.btnStartTrial.PerformClick, Click("OK"), Click("OK"))
        Assert.Equal({"Trial started!", "🔥 Trial Active - Expires: " & ModuleLicense.CurrentLicense.Expiry.ToString("G")}, Seen)
        Assert.True(Application.OpenForms.OfType(Of MainForm)().Single().Visible)
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Sub TrialStartsOnceAndExpires()
        ModuleLicense.RefreshLicenseStatus()
        Assert.Equal(ModuleLicense.LicenseStatus.None, ModuleLicense.CurrentStatus)

        Assert.True(ModuleLicense.CreateTrial(10))
        ' The record left by the first call blocks a second trial.
        Assert.False(ModuleLicense.CreateTrial(10))
        ModuleLicense.RefreshLicenseStatus()
        Assert.Equal(ModuleLicense.LicenseStatus.TrialActive, ModuleLicense.CurrentStatus)

        File.Delete(LicenseFile)
        ' Minus one minute puts the expiry in the past.
        Assert.True(ModuleLicense.CreateTrial(-1))
        ModuleLicense.RefreshLicenseStatus()
        Assert.Equal(ModuleLicense.LicenseStatus.TrialExpired, ModuleLicense.CurrentStatus)
    End Sub

    <Fact>
    Sub BadKeysAreRefusedAndLeaveTheStatus()
        ModuleLicense.CreateTrial(10)
        Dim record = File.ReadAllText(LicenseFile)
        ' Valid Base64 that is still not the vendor's signature of this machine ID.
        Dim madeUp = Convert.ToBase64String(New Byte(255) {})
        For Each key In {"", "not a key!", madeUp}
            Assert.False(ModuleLicense.ActivateLicense(key))
            ModuleLicense.RefreshLicenseStatus()
            Assert.Equal(ModuleLicense.LicenseStatus.TrialActive, ModuleLicense.CurrentStatus)
        Next
        Assert.Equal(record, File.ReadAllText(LicenseFile))

        ' A stored key is verified again on load, and once it is dropped the False trial flag
        ' leaves the status at None despite the far expiry.
        File.WriteAllLines(LicenseFile, {madeUp, "False", DateTime.MaxValue.ToString("o")})
        ModuleLicense.RefreshLicenseStatus()
        Assert.Equal(ModuleLicense.LicenseStatus.None, ModuleLicense.CurrentStatus)
    End Sub

End Class
