Imports Microsoft.Win32

Public Class frmRegistration
    Dim regKey As Microsoft.Win32.RegistryKey

    Private Sub txtSerialNumber_GotFocus(sender As Object, e As EventArgs) Handles txtSerialNumber.GotFocus
        txtSerialNumber.SelectAll()
    End Sub

    Private Sub frmRegistration_Load(sender As Object, e As EventArgs) Handles Me.Load
        regKey = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
        If regKey Is Nothing Then
            regKey = Registry.CurrentUser.CreateSubKey("Software\QBTimer")
        End If

        ' Read Values From Registry
        txtAccountEmailAddress.Text = CStr(regKey.GetValue("AccountEmailAddress", ""))

        'Serial Number
        txtSerialNumber.Text = QBTimerClass.GetMotherboardUUID()


        ' Read Values From Registry
        txtUnlockCode.Text = CStr(regKey.GetValue("UnlockCode", ""))

        'License Type and Description
        If GlobalVariables.LicenseType = "Trial" Then
            lblLicenseDescription.Text = GlobalVariables.LicenseType & " Version Expires " & GlobalVariables.TrialExpires
        Else
            lblLicenseDescription.Text = GlobalVariables.LicenseType & " Version Expires " & GlobalVariables.RegistrationExpires
        End If

    End Sub

    Private Sub txtUnlockCode_GotFocus(sender As Object, e As EventArgs) Handles txtUnlockCode.GotFocus
        txtUnlockCode.SelectAll()
    End Sub

    'Open the browser and go to the registration website page
    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        Process.Start("https://valmevia.example/products/qbtimer/registration/?sn=" & Uri.EscapeDataString(txtSerialNumber.Text) & "&em=" & Uri.EscapeDataString(txtAccountEmailAddress.Text))

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        'Save the Unlock Code and then close the form
        regKey.SetValue("UnlockCode", txtUnlockCode.Text)
        regKey.SetValue("AccountEmailAddress", txtAccountEmailAddress.Text)

        If chkExitAppOnClose.Checked = True Then
            Close()
        Else
            Close()
        End If

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        If chkExitAppOnClose.Checked = True Then
            Close()
        Else
            Close()
        End If
    End Sub

    Private Sub txtAccountEmailAddress_GotFocus(sender As Object, e As EventArgs) Handles txtAccountEmailAddress.GotFocus
        txtAccountEmailAddress.SelectAll()
    End Sub

    Private Sub btnUnlock_Click(sender As Object, e As EventArgs) Handles btnUnlock.Click
        If txtUnlockCode.Text = "" Then
            MessageBox.Show("Enter your unlock code in order to unlock the software", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtUnlockCode.Focus()
            Exit Sub
        End If


        'Try to decrypt and separate values
        Dim decryptText As String = Crypto.Decrypt(txtUnlockCode.Text, GlobalVariables.encryptionKey)
        Console.WriteLine("Decrypted=" & decryptText)

        Dim data() As String = Split(decryptText, "|")
        If UBound(data) < 1 Then
            MessageBox.Show("The unlock code is invalid.", "Invalid Unlock Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Console.WriteLine("Decrypted Serial Number=" & data(0))
        Console.WriteLine("Decrypted Expiration Date=" & data(1))

        ' Decrypted Serial Number should be checked against this machines serial number
        If data(0) <> txtSerialNumber.Text Then
            MessageBox.Show("The unlock code is not for this machine.", "Invalid Serial Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Check the expiration date for a valid date and whether it has already passed or not            
        If IsDate(data(1)) Then
            Console.WriteLine("Decrypted Expiration Date=OK")

            ' Need to convert to date type to do comparison for expiration date
            Dim expirationDate As DateTime = DateTime.Parse(data(1))
            ' Change to short form for dates
            Dim expDate As String = expirationDate.ToShortDateString()
            Console.WriteLine("Decrypted Expiration Date To Date Type and Date Only=" & expDate)
            Dim tDate As DateTime = DateTime.Today

            ' See if decryped date is not less than today
            If DateDiff(DateInterval.Day, tDate, DateTime.Parse(expDate)) < 0 Then
                MessageBox.Show("The expiration date of " & expDate & " from the unlock code has already passed!", "Invalid Expiration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else

                ' Success, Unlock code is valid. Update settings and disable buttons
                'Update static values
                GlobalVariables.LicenseType = "Registered"
                GlobalVariables.RegistrationExpires = expDate

                'Save values in Registry
                regKey.SetValue(Crypto.Encrypt("LicenseType", GlobalVariables.encryptionKeyRegistry), Crypto.Encrypt(GlobalVariables.LicenseType, GlobalVariables.encryptionKeyRegistry))
                regKey.SetValue(Crypto.Encrypt("RegistrationExpires", GlobalVariables.encryptionKeyRegistry), Crypto.Encrypt(GlobalVariables.RegistrationExpires, GlobalVariables.encryptionKeyRegistry))
                regKey.SetValue("UnlockCode", txtUnlockCode.Text)

                'Update Screen
                lblLicenseDescription.Text = GlobalVariables.LicenseType & " Version Expires " & GlobalVariables.RegistrationExpires
                chkExitAppOnClose.Checked = True
                MessageBox.Show("The unlock was successful. Reopen the software to enjoy your purchase.", "Unlock Successfull", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Else
            Console.WriteLine("Decrypted Expiration Date=NOT OK")
            MessageBox.Show("The expiration date is invalid.", "Invalid Expiration Date", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

    End Sub

    Private Sub btnDevGetUnlockCode_Click(sender As Object, e As EventArgs) Handles btnDevGetUnlockCode.Click
        'Gererate a new unlock code for the passed date and serial number
        Dim expirationDate As String = InputBox("Enter expiration date for SN " & txtSerialNumber.Text & ".", "Expiration Date")
        Dim encryptText As String = txtSerialNumber.Text & "|" & expirationDate.ToString()
        Dim unlockCode As String = Crypto.Encrypt(encryptText, GlobalVariables.encryptionKey)
        Console.WriteLine("New Unlock code=" & unlockCode)
        txtUnlockCode.Text = unlockCode
    End Sub
End Class
