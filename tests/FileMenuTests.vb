Imports Microsoft.Win32
Imports QBTimer

Public Class FileMenuTests

    ''' <summary>
    ''' Writes a trial licence ending on the given date, with InstallDate thirty days earlier and
    ''' RegistrationExpires empty. Both the value name and the value are encrypted with the registry
    ''' key, the form in which a first start writes them. Each entry is split at its pipe into name
    ''' and value, so no name or value here may hold one.
    ''' </summary>
    Private Shared Sub SetTrial(expires As Date)
        Dim key = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
        For Each value In {"LicenseType|Trial", "InstallDate|" & expires.AddDays(-30).ToShortDateString(), "TrialExpires|" & expires.ToShortDateString(), "RegistrationExpires|"}
            key.SetValue(Crypto.Encrypt(value.Split("|"c)(0), encryptionKeyRegistry), Crypto.Encrypt(value.Split("|"c)(1), encryptionKeyRegistry))
        Next
    End Sub

    ''' <summary>
    ''' Three days before the end, only a warning is shown and the main window opens. With the trial
    ''' ending today, the expired notice and the registration form follow, and closing that form
    ''' without unlocking leaves frmMain disposed by the time Show returns.
    ''' </summary>
    <Fact>
    Public Sub TrialWarnsNearItsEndAndEndsTheProgramAfter()
        TestApp.Reset()
        SetTrial(Date.Today.AddDays(3))
        Ui.Run(Sub(ui)
                   ui.Answer("Trial Expiring Soon")
                   Dim main = TestApp.Start(ui)
                   Assert.True(main.Visible)
               End Sub)
        ' An expiry date of today already counts as expired, not as one more day of warning.
        SetTrial(Date.Today)
        Ui.Run(Sub(ui)
                   ui.Answer("Trial Expired")
                   ui.Answer("Registration", Sub(f) CType(f, frmRegistration).btnClose.PerformClick())
                   Dim main = ui.Forms.frmMain
                   main.Show()
                   Assert.True(main.IsDisposed)
               End Sub)
    End Sub

    ''' <summary>
    ''' The typed name is trimmed and its extension replaced, so " Office.txt " becomes Office.db3
    ''' in the data folder, and that path is stored in the registry for the next start.
    ''' </summary>
    <Fact>
    Public Sub NewTimerFileMakesItsTablesAsksBeforeOverwritingAndRefusesNoName()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.Start(ui)
                   TestApp.NewTimerFile(ui, main, " Office.txt ")
                   Assert.Equal(DataFolder & "Office.db3", Registry.CurrentUser.OpenSubKey("Software\QBTimer").GetValue("currentTimerFile"))
                   ' No company name shows in the title yet, since nothing has been imported into
                   ' TIMERHDR.
                   Assert.Equal("QBTimer - Trial Expires " & TrialExpires & " - Office", main.Text)
                   ' sqlite_sequence is left out because SQLite adds it by itself when a table
                   ' uses AUTOINCREMENT.
                   Assert.Equal({"ACTIVITIES", "CLASS", "CUST", "EMP", "HDR", "INVITEM", "TIMERHDR", "VEND"},
                                Query("SELECT name FROM sqlite_master WHERE type='table' AND name<>'sqlite_sequence' ORDER BY name").Rows.Cast(Of DataRow)().Select(Function(r) r(0)))
                   Assert.True(main.btnNewActivity.Enabled)

                   TestApp.AddActivity(Date.Today, 1, 1, 1, 60)
                   ' No must come first: declining keeps the existing file and its one activity,
                   ' while Yes recreates the file empty, leaving no activity for a later No to
                   ' keep.
                   For Each answer In {DialogResult.No, DialogResult.Yes}
                       ui.Type("Timer Name", "Office")
                       ui.Answer("Overwrite Existing File?", answer)
                       ui.Answer("QBTimer")
                       main.NewTimerFileToolStripMenuItem.PerformClick()
                       Assert.Equal(If(answer = DialogResult.No, 1, 0), Query("SELECT * FROM ACTIVITIES").Rows.Count)
                   Next

                   ' A name of spaces only is refused with a notice, and the open file stays
                   ' Office.db3.
                   ui.Type("Timer Name", "  ")
                   ui.Answer("Nothing Specified")
                   main.NewTimerFileToolStripMenuItem.PerformClick()
                   Assert.Equal(DataFolder & "Office.db3", currentTimerFile)
               End Sub)
    End Sub

    ''' <summary>
    ''' Closing clears the title, the list and the stored path. Opening the file again brings back
    ''' its activity and the company name from the imported header. The second run is a fresh start
    ''' that reopens the last file from the registry, so Start queues no No Timer Open answer.
    ''' </summary>
    <Fact>
    Public Sub CloseOpenAndTheNextStartReopenTheLastFile()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   TestApp.AddActivity(Date.Today, 1, 1, 1, 60)
                   main.CloseTimerFileToolStripMenuItem.PerformClick()
                   Assert.Equal("QBTimer - No Timer File Open", main.Text)
                   Assert.Equal(0, main.ListView1.Items.Count)
                   Assert.Equal("", Registry.CurrentUser.OpenSubKey("Software\QBTimer").GetValue("currentTimerFile"))
                   ui.PickFile("Open", DataFolder & "Office.db3")
                   main.OpenTimerFileToolStripMenuItem.PerformClick()
                   Assert.Equal("QBTimer - Trial Expires " & TrialExpires & " - Office - Acme Co", main.Text)
                   Assert.Equal(1, main.ListView1.Items.Count)
               End Sub)
        Ui.Run(Sub(ui)
                   Dim main = TestApp.Start(ui)
                   Assert.Equal("QBTimer - Trial Expires " & TrialExpires & " - Office - Acme Co", main.Text)
                   Assert.Equal(1, main.ListView1.Items.Count)
               End Sub)
    End Sub

    ''' <summary>
    ''' Each value lands in the column its IIF header names, so the two customers, the items, the
    ''' vendor and the header come back with the file's values.
    ''' </summary>
    <Fact>
    Public Sub ImportFillsTheListsByTheFileHeaders()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   TestApp.StartWithLists(ui)
                   Dim customers = Query("SELECT NAME, TAXABLE, HIDDEN, SHIPVIA FROM CUST ORDER BY ID").Rows
                   Assert.Equal({"Smith, J", "1", "0", "Truck"}, customers(0).ItemArray.Select(Function(v) v.ToString()))
                   Assert.Equal({"O'Neil", "0", "0", "Mail"}, customers(1).ItemArray.Select(Function(v) v.ToString()))
                   Assert.Equal({"Design", "Support"}, Query("SELECT NAME FROM INVITEM ORDER BY ID").Rows.Cast(Of DataRow)().Select(Function(r) r(0)))
                   ' [1099] needs brackets because an SQL identifier that starts with a digit must
                   ' be quoted.
                   Assert.Equal({"1", "0"}, Query("SELECT [1099], HIDDEN FROM VEND").Rows(0).ItemArray.Select(Function(v) v.ToString()))
                   Assert.Equal("Acme Co", Query("SELECT COMPANYNAME FROM TIMERHDR").Rows(0)(0))
                   Assert.Equal({2, 4, 1, 1}, {"EMP", "CLASS", "HDR", "TIMERHDR"}.Select(Function(t) Query("SELECT * FROM " & t).Rows.Count))
               End Sub)
    End Sub

    ''' <summary>
    ''' With an activity present, import asks first; No stops before any file is picked, and Yes
    ''' goes on to import again.
    ''' </summary>
    <Fact>
    Public Sub ImportWarnsWhenActivitiesExistAndResetsTheLists()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   TestApp.AddActivity(Date.Today, 1, 1, 1, 60)
                   ui.Answer("Activities Already Exist", DialogResult.No)
                   main.ImportQuickbooksListsToolStripMenuItem.PerformClick()
                   ui.Answer("Activities Already Exist", DialogResult.Yes)
                   TestApp.Import(ui, main)
                   ' The lists are emptied before the re-import rather than appended to: two
                   ' customers, not four, and IDs start again at 1, while the activity survives.
                   ' MIN comes back as a Long because SQLite integers arrive as Int64.
                   Assert.Equal({2, 2, 1}, {"CUST", "INVITEM", "ACTIVITIES"}.Select(Function(t) Query("SELECT * FROM " & t).Rows.Count))
                   Assert.Equal(1L, Query("SELECT MIN(ID) FROM CUST").Rows(0)(0))
               End Sub)
    End Sub

    ''' <summary>
    ''' Answers the date dialog by setting the last date to export and pressing OK.
    ''' </summary>
    Private Shared Sub AnswerSelectDate(ui As Ui, through As Date)
        ui.Answer("Select Date", Sub(f)
                                     CType(f, frmDatePicker).dtPicker.Value = through
                                     CType(f, frmDatePicker).btnOK.PerformClick()
                                 End Sub)
    End Sub

    ''' <summary>
    ''' Clearing the Exclude values for TIMERHDR, CUST, VEND and CLASS makes those list sections go
    ''' into the file.
    ''' </summary>
    <Fact>
    Public Sub ExportWritesTheActivitiesThroughADateAndMarksThemExported()
        TestApp.Reset()
        Dim key = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
        For Each section In {"TIMERHDR", "CUST", "VEND", "CLASS"}
            key.SetValue("Exclude" & section, False)
        Next
        Dim exported As String = DataFolder & "export.iif"
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   ' The activities test the cut-off of 12/10: 12/11 is after it and stays out,
                   ' the zero-length one on 12/3 is skipped, and the other three are written, one
                   ' with a vendor and one with neither worker nor class.
                   TestApp.AddActivity(#12/1/2026#, 1, 1, 2, 5400)
                   TestApp.AddActivity(#12/2/2026#, 2, 2, 1, 600, nameId:=0, vendId:=1)
                   TestApp.AddActivity(#12/11/2026#, 1, 1, 1, 60)
                   TestApp.AddActivity(#12/3/2026#, 1, 1, 1, 0)
                   TestApp.AddActivity(#12/4/2026#, 2, 1, 0, 60, nameId:=0)
                   AnswerSelectDate(ui, #12/10/2026#)
                   ui.PickFile("Export Time Activities To IIF", exported)
                   ' An activity recorded while the file is written is not in it, and stays unexported.
                   ui.Answer("Update Exported Flags?", Sub(f)
                                                          TestApp.AddActivity(#12/5/2026#, 1, 1, 0, 60, nameId:=0)
                                                          f.DialogResult = DialogResult.Yes
                                                      End Sub)
                   ui.Answer("Exported Flags Updated")
                   main.ExportTimeActivitiesToolStripMenuItem.PerformClick()
                   ' Flags by ID: 1, 2 and 5 exported; 3 (after the date), 4 (no duration) and 6
                   ' (added during the prompt) not.
                   Assert.Equal({1L, 1L, 0L, 0L, 1L, 0L}, Query("SELECT EXPORTED FROM ACTIVITIES ORDER BY ID").Rows.Cast(Of DataRow)().Select(Function(r) r(0)))

                   Dim lines = File.ReadAllLines(exported)
                   ' VEND appears because activity 2 names a vendor.
                   Assert.Equal({"!TIMERHDR", "!CUST", "!VEND", "!CLASS", "!TIMEACT"}, lines.Where(Function(l) l.StartsWith("!")).Select(Function(l) l.Split(vbTab)(0)))
                   ' Both used classes are written along with Consulting:Remote, the parent of the
                   ' Evening class, which no activity uses by itself.
                   Assert.Equal({"Consulting", "Consulting:Remote:Evening", "Consulting:Remote"}, lines.Where(Function(l) l.StartsWith("CLASS" & vbTab)).Select(Function(l) l.Split(vbTab)(1)))
                   ' Durations go out as hours:minutes, 5400 seconds as 01:30, and the worker is
                   ' the employee or, with NAME ID 0 and a vendor set, the vendor.
                   Assert.Contains("TIMEACT" & vbTab & "12/1/2026" & vbTab & "Smith, J" & vbTab & "Alice Worker" & vbTab & "Design" & vbTab & vbTab & "01:30" & vbTab & "Consulting:Remote:Evening" & vbTab & "Note" & vbTab & "N" & vbTab & "1", lines)
                   Assert.Contains("TIMEACT" & vbTab & "12/2/2026" & vbTab & "O'Neil" & vbTab & "Bob Contractor" & vbTab & "Support" & vbTab & vbTab & "00:10" & vbTab & "Consulting" & vbTab & "Note" & vbTab & "N" & vbTab & "1", lines)
                   ' With no employee, no vendor and class 0, the worker and class fields are
                   ' empty.
                   Assert.Contains("TIMEACT" & vbTab & "12/4/2026" & vbTab & "O'Neil" & vbTab & vbTab & "Design" & vbTab & vbTab & "00:01" & vbTab & vbTab & "Note" & vbTab & "N" & vbTab & "1", lines)
                   Assert.Equal(3, lines.Count(Function(l) l.StartsWith("TIMEACT" & vbTab)))
                   Assert.StartsWith("CUST" & vbTab & "Smith, J" & vbTab & "5", lines.First(Function(l) l.StartsWith("CUST" & vbTab)))
                   Assert.Contains("Y" & vbTab & "N" & vbTab, lines.First(Function(l) l.StartsWith("VEND" & vbTab)))

                   ' Activities with no class still get the CLASS section.
                   AnswerSelectDate(ui, #12/10/2026#)
                   ui.PickFile("Export Time Activities To IIF", exported)
                   ' The file from the first export exists, hence the overwrite question; VEND
                   ' drops out because activity 6, the only one left, has no vendor.
                   ui.Answer("Overwrite Warning", DialogResult.Yes)
                   ui.Answer("Update Exported Flags?", DialogResult.Yes)
                   ui.Answer("Exported Flags Updated")
                   main.ExportTimeActivitiesToolStripMenuItem.PerformClick()
                   Assert.Equal({"!TIMERHDR", "!CUST", "!CLASS", "!TIMEACT"}, File.ReadAllLines(exported).Where(Function(l) l.StartsWith("!")).Select(Function(l) l.Split(vbTab)(0)))

                   ' Everything through 12/10 is now exported, so the export stops at a notice
                   ' without asking for a file.
                   AnswerSelectDate(ui, #12/10/2026#)
                   ui.Answer("No Activities Found")
                   main.ExportTimeActivitiesToolStripMenuItem.PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Backup copies Office.db3 into the chosen folder under its own name; the copy is renamed to
    ''' Archive.db3 so that the restored file can be told apart from the open one.
    ''' </summary>
    <Fact>
    Public Sub BackupCopiesAndRestoreOpensTheCopy()
        TestApp.Reset()
        Dim backups As String = DataFolder & "backups"
        Directory.CreateDirectory(backups)
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   ui.PickFolder(backups)
                   ui.Answer("Backup Success")
                   main.BackupTimerFileToolStripMenuItem.PerformClick()
                   File.Copy(Path.Combine(backups, "Office.db3"), Path.Combine(backups, "Archive.db3"))
                   TestApp.AddActivity(Date.Today, 1, 1, 1, 60)
                   main.btnRefresh.PerformClick()

                   ui.PickFile("Open", Path.Combine(backups, "Archive.db3"))
                   ui.Answer("Restore Success")
                   ' Restore copies the file into the data folder and opens it; the copy predates
                   ' the activity, so the list empties.
                   main.RestoreTimerFileToolStripMenuItem.PerformClick()
                   Assert.Equal(DataFolder & "Archive.db3", currentTimerFile)
                   Assert.Equal(2, Query("SELECT * FROM CUST").Rows.Count)
                   Assert.EndsWith(" - Archive - Acme Co", main.Text)
                   Assert.Equal(0, main.ListView1.Items.Count)

                   ' A second restore meets the Archive.db3 now in the data folder; after the
                   ' overwrite prompt, the activity added to it is gone.
                   TestApp.AddActivity(Date.Today, 1, 1, 1, 60)
                   main.btnRefresh.PerformClick()
                   ui.PickFile("Open", Path.Combine(backups, "Archive.db3"))
                   ui.Answer("Overwrite Warning", DialogResult.Yes)
                   ui.Answer("Restore Success")
                   main.RestoreTimerFileToolStripMenuItem.PerformClick()
                   Assert.Equal(0, Query("SELECT * FROM ACTIVITIES").Rows.Count)
                   Assert.Equal(0, main.ListView1.Items.Count)
               End Sub)
    End Sub

    ''' <summary>
    ''' Exit from the button asks first: No keeps the window, Yes hides it.
    ''' </summary>
    <Fact>
    Public Sub ExitAsksFirstFromTheButton()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.Start(ui)
                   ui.Answer("Exit QBTimer?", DialogResult.No)
                   main.btnExit.PerformClick()
                   Assert.True(main.Visible)
                   ui.Answer("Exit QBTimer?", DialogResult.Yes)
                   main.btnExit.PerformClick()
                   Assert.False(main.Visible)
               End Sub)
    End Sub

End Class
