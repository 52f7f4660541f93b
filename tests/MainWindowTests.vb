Imports Microsoft.Win32
Imports QBTimer

Public Class MainWindowTests

    ''' <summary>
    ''' A first start writes a 30-day trial, encrypting both value names and values, so no plain
    ''' LicenseType value exists; with no timer file, New Activity stays disabled.
    ''' </summary>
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

    ''' <summary>
    ''' Drives each part of the preferences form. Use Default shows the common application data
    ''' folder with a trailing backslash, Select then takes the folder queued with PickFolder, and
    ''' Bob Contractor (Vendor) becomes the default worker.
    ''' </summary>
    Private Sub SetPreferences(f As Form)
        Dim prefs = CType(f, frmDefaults)
        prefs.btnUseDefault.PerformClick()
        Assert.Equal(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QBTimer") & "\", prefs.txtProgramDataDirectory.Text)
        prefs.btnSelect.PerformClick()
        prefs.cboEmployee.SelectedIndex = prefs.cboEmployee.FindStringExact("Bob Contractor (Vendor)")
        prefs.chkDefaultBillable.Checked = False
        prefs.tabControl.SelectedTab = prefs.TabPage2
        ' Adding with no table chosen, then with no keyword, brings up the Table Required and
        ' Keyword Required notices that the test queues.
        prefs.btnAddFilter.PerformClick()
        prefs.cboNewTableFilter.SelectedItem = "CUST"
        prefs.btnAddFilter.PerformClick()
        For Each entry In {"CUST|neil", "VEND|bob", "EMP|temp"}
            prefs.cboNewTableFilter.SelectedItem = entry.Split("|"c)(0)
            prefs.txtNewFilterKeyword.Text = entry.Split("|"c)(1)
            prefs.btnAddFilter.PerformClick()
        Next
        ' Item 1 is VEND~bob, the second filter added, so deleting it leaves CUST~neil and
        ' EMP~temp.
        prefs.ListView1.Items(1).Selected = True
        prefs.btnDeleteFilter.PerformClick()
        prefs.chkExcludeCUST.Checked = False
        prefs.btnOK.PerformClick()
    End Sub

    ''' <summary>
    ''' Saving writes plain registry values: the chosen folder with a backslash added, filters as
    ''' table~keyword joined by pipes, the vendor as ID 1 of type VEND, and the exclude flags,
    ''' ExcludeEMP staying True as it was not touched. A timer file made afterwards goes into the
    ''' new folder.
    ''' </summary>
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

    ''' <summary>
    ''' The stored filter CUST~NEIL hides O'Neil from the customer list and EMP~temp hides Temp
    ''' Helper, whatever the case of the keyword.
    ''' </summary>
    <Fact>
    Public Sub NewActivityChecksItsFieldsAndInserts()
        TestApp.Reset()
        Registry.CurrentUser.OpenSubKey("Software\QBTimer", True).SetValue("Filters", "CUST~NEIL|EMP~temp")
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   ui.Answer("New Activity", Sub(f)
                                                 Dim act = CType(f, frmActivity)
                                                 Assert.Equal({"--- Please Select ---", "Smith, J"}, act.cboCustomerJob.Items.Cast(Of Object)().Select(Function(i) CStr(i.Key)))
                                                 Assert.Equal(-1, act.cboEmployee.FindStringExact("Temp Helper (Employee)"))
                                                 act.txtDate.Text = "1/1/2000"
                                                 ' Today replaces a date typed earlier.
                                                 act.btnToday.PerformClick()
                                                 Assert.Equal(Date.Today, CDate(act.txtDate.Text))
                                                 act.cboEmployee.SelectedIndex = act.cboEmployee.FindStringExact("Alice Worker (Employee)")
                                                 ' OK with no customer chosen is refused and leaves
                                                 ' the form open for the rest of the input.
                                                 act.btnOK.PerformClick()
                                                 act.cboCustomerJob.SelectedIndex = 1
                                                 act.cboServiceItem.SelectedIndex = act.cboServiceItem.FindStringExact("Design")
                                                 act.cboClass.SelectedIndex = act.cboClass.FindStringExact("Consulting:Remote:Evening")
                                                 ' The duration is reformatted when focus leaves it:
                                                 ' 90 minutes shows as 01:30 and is stored as 5400
                                                 ' seconds.
                                                 act.txtDuration.Focus()
                                                 act.txtDuration.Text = "90"
                                                 act.txtNotes.Focus()
                                                 Assert.Equal("01:30", act.txtDuration.Text)
                                                 act.txtNotes.Text = "Planning call"
                                                 act.btnOK.PerformClick()
                                             End Sub)
                   ui.Answer("Customer Job Required")
                   main.btnNewActivity.PerformClick()

                   Dim row As DataRow = Query("SELECT * FROM ACTIVITIES").Rows(0)
                   ' The row holds the date as yyyy-MM-dd, NAME ID 1 for Alice with VEND ID 0,
                   ' class 2, billable 1 and unexported; the list shows the date as M/d/yyyy and
                   ' the duration after Idle.
                   Assert.Equal({Date.Today.ToString("yyyy-MM-dd"), "1", "1", "1", "0", "2", "5400", "Planning call", "1", "0"},
                                {"USERDATE", "CUSTJOB ID", "SERVICE ID", "NAME ID", "VEND ID", "CLASS ID", "DURATION", "NOTE", "BILLABLE STATUS", "EXPORTED"}.Select(Function(c) row(c).ToString()))
                   Assert.Equal({Date.Today.ToString("M/d/yyyy"), "Smith, J", "Design", "Idle 01:30"}, Texts(main.ListView1.Items(0)))
               End Sub)
    End Sub

    <Fact>
    Public Sub EditActivityUpdatesTheSelectedRow()
        TestApp.Reset()
        Registry.CurrentUser.OpenSubKey("Software\QBTimer", True).SetValue("Filters", "CUST~neil|CLASS~consulting")
        Ui.Run(Sub(ui)
                   ' A day-first culture keeps the date the row holds.
                   Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
                   ' Under en-GB the stored 2026-12-01 shows as 01/12/2026 and is saved back
                   ' unchanged, not read as January 12.
                   Dim main = TestApp.StartWithLists(ui)
                   TestApp.AddActivity(#12/1/2026#, 1, 2, 4, 600)
                   main.btnRefresh.PerformClick()
                   main.ListView1.Items(0).Selected = True
                   ui.Answer("Edit Activity", Sub(f)
                                                  Dim act = CType(f, frmActivity)
                                                  Assert.Equal({"01/12/2026", "00:10", "Smith, J", "Support", "Internal", "Alice Worker (Employee)"},
                                                               {act.txtDate.Text, act.txtDuration.Text, act.cboCustomerJob.Text, act.cboServiceItem.Text, act.cboClass.Text, act.cboEmployee.Text})
                                                  ' Switching to a vendor sets NAME ID 0 and VEND ID
                                                  ' 1, and 02:05 is stored as 7500 seconds.
                                                  act.cboEmployee.SelectedIndex = act.cboEmployee.FindStringExact("Bob Contractor (Vendor)")
                                                  act.txtDuration.Focus()
                                                  act.txtDuration.Text = "02:05"
                                                  act.txtNotes.Focus()
                                                  act.btnOK.PerformClick()
                                              End Sub)
                   main.btnEditActivity.PerformClick()

                   Dim row As DataRow = Query("SELECT * FROM ACTIVITIES").Rows(0)
                   Assert.Equal({"2026-12-01", "7500", "0", "1"}, {"USERDATE", "DURATION", "NAME ID", "VEND ID"}.Select(Function(c) row(c).ToString()))
                   Assert.Equal("Idle 02:05", main.ListView1.Items(0).SubItems(3).Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub TimingWritesTheGrowingDuration()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   TestApp.AddActivity(Date.Today, 1, 1, 1, 60)
                   main.btnRefresh.PerformClick()
                   ' With no row selected, the menu item starts nothing.
                   main.StartTimingToolStripMenuItem.PerformClick()
                   Assert.Equal("&Start", main.btnStart.Text)
                   Assert.True(main.btnNewActivity.Enabled)
                   main.ListView1.Items(0).Selected = True
                   ' Starting disables New Activity while the timing runs.
                   main.btnStart.PerformClick()
                   Assert.False(main.btnNewActivity.Enabled)
                   ' Passes once a write has moved the duration off the 60 seconds the activity
                   ' started with.
                   ui.WaitFor(Function() CLng(Query("SELECT DURATION FROM ACTIVITIES").Rows(0)(0)) <> 60)
                   ' A write that fails is reported once, and the next one reaches the file again.
                   TestApp.MoveTimerFileAway()
                   ' Moving the file back before closing the error box lets the next write
                   ' succeed; the wait then needs the file in place and the duration moved off 65.
                   ui.Answer("Timer2_Tick Error", Sub(f)
                                                     TestApp.MoveTimerFileBack()
                                                     f.DialogResult = DialogResult.OK
                                                 End Sub)
                   ui.WaitFor(Function() Not File.Exists(currentTimerFile & ".away") AndAlso CLng(Query("SELECT DURATION FROM ACTIVITIES").Rows(0)(0)) <> 65)
                   main.StartTimingToolStripMenuItem.PerformClick()
                   Assert.Equal("&Start", main.btnStart.Text)
                   ' Stopping leaves 70 seconds in the file and the list showing Idle again.
                   Assert.Equal(70L, Query("SELECT DURATION FROM ACTIVITIES").Rows(0)(0))
                   Assert.Equal("Idle 00:01 (15)", main.ListView1.Items(0).SubItems(3).Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' Added rows do not show until Refresh reloads the list. The 12/2 activity is exported and
    ''' left out; the others come newest date first, 4000 seconds showing as 01:06 since the 40
    ''' leftover seconds are dropped.
    ''' </summary>
    <Fact>
    Public Sub RefreshListsTheUnexportedActivitiesNewestFirst()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   TestApp.AddActivity(#12/1/2026#, 1, 1, 1, 60)
                   TestApp.AddActivity(#12/2/2026#, 2, 2, 4, 120, exported:=1)
                   TestApp.AddActivity(#12/3/2026#, 2, 1, 4, 4000)
                   Assert.Equal(0, main.ListView1.Items.Count)
                   main.btnRefresh.PerformClick()
                   Assert.Equal({"12/3/2026|O'Neil|Design|Idle 01:06", "12/1/2026|Smith, J|Design|Idle 00:01"},
                                Rows(main.ListView1))
               End Sub)
    End Sub

    <Fact>
    Public Sub DurationTakesMinutesOrHoursAndMinutesOnly()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   ui.Answer("New Activity", Sub(f)
                                                 Dim act = CType(f, frmActivity)
                                                 ' Each case is typed, focus moves on, and the shown
                                                 ' text and stored seconds are compared: 125 minutes
                                                 ' becomes 02:05 and 7500 seconds, 10:07 means 10
                                                 ' hours 7 minutes or 36420 seconds, and 1h30 and a
                                                 ' lone colon are refused, left in the box while the
                                                 ' seconds keep 36420.
                                                 For Each typed In {"125|02:05|7500", "10:07|10:07|36420", "1h30|1h30|36420", ":|:|36420"}
                                                     act.txtDuration.Focus()
                                                     act.txtDuration.Text = typed.Split("|"c)(0)
                                                     act.txtNotes.Focus()
                                                     Assert.Equal(typed.Substring(typed.IndexOf("|") + 1), act.txtDuration.Text & "|" & act.txtDurationSeconds.Text)
                                                 Next
                                                 ' Seconds past the minute are dropped: 00:01:59
                                                 ' gives 60, not 119.
                                                 Assert.Equal(60, act.TimespanToSeconds("00:01:59"))
                                                 act.btnCancel.PerformClick()
                                             End Sub)
                   ' The refused 1h30 gives Invalid Input and the colon an Error box, in that
                   ' order.
                   ui.Answer("Invalid Input")
                   ui.Answer("Error")
                   main.btnNewActivity.PerformClick()
               End Sub)
        ' 3599 seconds shows as 00:59 since part minutes are dropped, and 360000 seconds, 100
        ' hours, shows with the flag set as 100:00 (00).
        Assert.Equal({"00:00", "00:59", "02:05", "100:00 (00)"}, {0, 3599, 7500, 360000}.Select(Function(seconds) QBTimerClass.ToFormattedHour(seconds, seconds = 360000)))
    End Sub

    ''' <summary>
    ''' Filters are table~keyword pairs: the keyword matches any part of the text, ignoring case,
    ''' only for its own table; a third part is ignored, and an entry with no ~ matches nothing,
    ''' even text equal to it.
    ''' </summary>
    <Fact>
    Public Sub FiltersMatchTheirTableAndAnyPartOfTheNameIgnoringCase()
        TestApp.Reset()
        Registry.CurrentUser.OpenSubKey("Software\QBTimer", True).SetValue("Filters", "CUST~NEIL|broken|EMP~temp~extra")
        Assert.Equal({True, True, False, False, False},
                     {"CUST|O'Neil Ltd", "EMP|Temp Helper", "VEND|O'Neil", "CUST|Smith", "broken|broken"}.Select(Function(c) QBTimerClass.CheckTextAgainstFilters(c.Split("|"c)(0), c.Split("|"c)(1))))
    End Sub

End Class
