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

    Private Sub SetPreferences(f As Form)
        Dim prefs = CType(f, frmDefaults)
        prefs.btnUseDefault.PerformClick()
        Assert.Equal(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QBTimer") & "\", prefs.txtProgramDataDirectory.Text)
        prefs.btnSelect.PerformClick()
        prefs.cboEmployee.SelectedIndex = prefs.cboEmployee.FindStringExact("Bob Contractor (Vendor)")
        prefs.chkDefaultBillable.Checked = False
        prefs.tabControl.SelectedTab = prefs.TabPage2
        prefs.btnAddFilter.PerformClick()
        prefs.cboNewTableFilter.SelectedItem = "CUST"
        prefs.btnAddFilter.PerformClick()
        For Each entry In {"CUST|neil", "VEND|bob", "EMP|temp"}
            prefs.cboNewTableFilter.SelectedItem = entry.Split("|"c)(0)
            prefs.txtNewFilterKeyword.Text = entry.Split("|"c)(1)
            prefs.btnAddFilter.PerformClick()
        Next
        prefs.ListView1.Items(1).Selected = True
        prefs.btnDeleteFilter.PerformClick()
        prefs.chkExcludeCUST.Checked = False
        prefs.btnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub PreferencesSaveFolderDefaultsAndFilters()
        TestApp.Reset()
        Dim chosen As String = Path.Combine(DataFolder, "chosen")
        Directory.CreateDirectory(chosen)
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   ui.Answer("Preferences", AddressOf SetPreferences)
                   ui.PickFolder(chosen)
                   ui.Answer("Table Required")
                   ui.Answer("Keyword Required")
                   main.PreferencesToolStripMenuItem.PerformClick()

                   Dim key = Registry.CurrentUser.OpenSubKey("Software\QBTimer")
                   Assert.Equal(chosen & "\", key.GetValue("appProgramDataFolder"))
                   Assert.Equal("CUST~neil|EMP~temp", key.GetValue("Filters"))
                   Assert.Equal({"1", "VEND", "False", "False", "True"}, {"DefaultEmployee", "DefaultEmployeeType", "DefaultBillable", "ExcludeCUST", "ExcludeEMP"}.Select(Function(n) key.GetValue(n).ToString()))
                   TestApp.NewTimerFile(ui, main, "Next")
                   Assert.True(File.Exists(Path.Combine(chosen, "Next.db3")))
               End Sub)
    End Sub

End Class
