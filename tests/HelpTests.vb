Imports Microsoft.Win32
Imports QBTimer

Public Class HelpTests

    <Fact>
    Public Sub AboutShowsItsBox()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.Start(ui)
                   ui.Answer("About")
                   main.AboutToolStripMenuItem.PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' The four unlock codes are each refused with their own notice, queued in the same order:
    ''' empty, another machine's serial, a date already past, and a date that cannot be read.
    ''' </summary>
    <Fact>
    Public Sub RegistrationShowsThisMachineAndRefusesBadCodes()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.Start(ui)
                   Dim serial As String = ""
                   ui.Answer("Registration", Sub(f)
                                                 Dim reg = CType(f, frmRegistration)
                                                 serial = reg.txtSerialNumber.Text
                                                 Assert.Equal("Trial Version Expires " & TrialExpires, reg.lblLicenseDescription.Text)
                                                 ' A code is the serial and an expiry date joined by
                                                 ' a pipe, encrypted with the unlock code key.
                                                 For Each code In {"", Crypto.Encrypt("ANOTHER-MACHINE|12/31/2099", encryptionKey), Crypto.Encrypt(serial & "|01/01/2000", encryptionKey), Crypto.Encrypt(serial & "|someday", encryptionKey)}
                                                     reg.txtUnlockCode.Text = code
                                                     reg.btnUnlock.PerformClick()
                                                 Next
                                                 reg.txtAccountEmailAddress.Text = "me@example.com"
                                                 reg.btnSave.PerformClick()
                                             End Sub)
                   ui.Answer("Invalid Input")
                   ui.Answer("Invalid Serial Number")
                   ui.Answer("Invalid Expiration")
                   ui.Answer("Invalid Expiration Date")
                   main.RegistrationToolStripMenuItem.PerformClick()

                   ' The serial is the machine UUID in upper case, the same value
                   ' GetMotherboardUUID returns.
                   Assert.Matches("^[0-9A-F]{8}-[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{12}$", serial)
                   Assert.Equal(serial, QBTimerClass.GetMotherboardUUID())
                   ' No code was accepted, so the licence stays Trial, yet Save still stores the
                   ' email and the last code typed, as typed.
                   Assert.Equal("Trial", LicenseType)
                   Dim key = Registry.CurrentUser.OpenSubKey("Software\QBTimer")
                   Assert.Equal("me@example.com", key.GetValue("AccountEmailAddress"))
                   Assert.Equal(Crypto.Encrypt(serial & "|someday", encryptionKey), key.GetValue("UnlockCode"))
               End Sub)
    End Sub

End Class
