Imports Microsoft.Win32
Imports QBTimer

Public Class MainWindowTests

    <Fact>
    Public Sub FirstStartWritesTrialAndShowsNoTimerFile()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.Start(ui)
                   Assert.Equal("QBTimer - No Timer File Open", main.Text)
                   Assert.False(main.btnNewActivity.Enabled)
                   Dim key = Registry.CurrentUser.OpenSubKey("Software\QBTimer")
                   Assert.Equal("Trial", Crypto.Decrypt(key.GetValue(Crypto.Encrypt("LicenseType", encryptionKeyRegistry)), encryptionKeyRegistry))
                   Assert.Equal(Date.Today.AddDays(30).ToShortDateString(), Crypto.Decrypt(key.GetValue(Crypto.Encrypt("TrialExpires", encryptionKeyRegistry)), encryptionKeyRegistry))
                   Assert.Null(key.GetValue("LicenseType"))
               End Sub)
    End Sub

End Class
