Imports QBTimer

''' <summary>
''' Each test resets the app with TestApp.Reset and then drives the program inside Ui.Run. Answers
''' are queued by dialog title in the exact order the program will open those dialogs, because Ui
''' answers only the dialog at the head of its queue. A dialog that opens out of order, or an answer
''' still queued when Run finishes, fails the test.
''' </summary>
Public Class ViewTests

    <Fact>
    Public Sub LogPresetsSetTheirRangeAndTotal()
        TestApp.Reset()
        Dim today As Date = Date.Today
        ' This is the first day of the current quarter. For month 8: (8 - 1) \ 3 = 2, then 2 * 3 +
        ' 1 = 7, so the date is the 1st of month 7.
        Dim quarter As New Date(today.Year, ((today.Month - 1) \ 3) * 3 + 1, 1)
        Dim month As New Date(today.Year, today.Month, 1)
        ' These are the expected From/To dates for each preset, all relative to today. The week
        ' presets are the seven days starting at today and the seven days before it. "Last Month"
        ' runs from the 1st of the previous month to the day before the 1st of this month.
        Dim expected As New Dictionary(Of String, Date()) From {
            {"Today", {today, today}}, {"This Week", {today, today.AddDays(6)}},
            {"This Month", {month, month.AddMonths(1).AddDays(-1)}}, {"This Quarter", {quarter, quarter.AddMonths(3).AddDays(-1)}},
            {"Yesterday", {today.AddDays(-1), today.AddDays(-1)}}, {"Last Week", {today.AddDays(-7), today.AddDays(-1)}},
            {"Last Month", {month.AddMonths(-1), month.AddDays(-1)}}, {"Last Quarter", {quarter.AddMonths(-3), quarter.AddDays(-1)}}}
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   ' The log shows these durations as hh:mm. 5400 becomes the 01:30 row and 930
                   ' becomes the 00:15 row, with the leftover half minute dropped. Their sum,
                   ' 6330, is 105.5 minutes, which the total shows as 01:45.
                   TestApp.AddActivity(today, 1, 1, 1, 5400)
                   TestApp.AddActivity(today, 2, 2, 4, 930)
                   ' This activity is from yesterday and marked exported. The default view leaves
                   ' it out, and the "Yesterday" preset shows it alone.
                   TestApp.AddActivity(today.AddDays(-1), 2, 2, 4, 600, exported:=1)
                   ' The answer has to be queued before the menu click, because the click shows
                   ' the log as a modal dialog. Ui's timer then hands the dialog to this action.
                   ui.Answer("Time Activity Log", Sub(f)
                                                      Dim log = CType(f, frmTimeActivityLog)
                                                      Assert.Equal({Date.Today.ToString("M/d/yyyy") & "|O'Neil|Support|00:15|Billable|Not Exported|Internal",
                                                                    Date.Today.ToString("M/d/yyyy") & "|Smith, J|Design|01:30|Billable|Not Exported|Consulting"}, Rows(log.ListView1))
                                                      Assert.Equal("01:45", log.txtTotalTime.Text)
                                                      ' Selecting a preset must set both date pickers.
                                                      ' Only the date parts are compared.
                                                      For Each preset In expected
                                                          log.cboDates.SelectedItem = preset.Key
                                                          Assert.Equal(preset.Value, {log.dpFrom.Value.Date, log.dpTo.Value.Date})
                                                      Next
                                                      ' After the loop the picker holds "Last Quarter".
                                                      ' Choosing "Yesterday" also checks that the list and
                                                      ' the total are reloaded for the new range.
                                                      log.cboDates.SelectedItem = "Yesterday"
                                                      ' Everything up to the first "|" and from the last
                                                      ' "|" onward is cut off, which leaves only the
                                                      ' middle fields. For example,
                                                      ' "d|O'Neil|Support|00:10|Billable|Exported|x"
                                                      ' becomes "O'Neil|Support|00:10|Billable|Exported".
                                                      Assert.Equal({"O'Neil|Support|00:10|Billable|Exported"}, Rows(log.ListView1).Select(Function(r) r.Substring(r.IndexOf("|") + 1, r.LastIndexOf("|") - r.IndexOf("|") - 1)))
                                                      Assert.Equal("00:10", log.txtTotalTime.Text)
                                                      ' The log must close here so that the menu item's
                                                      ' PerformClick returns and the body can finish.
                                                      log.btnClose.PerformClick()
                                                  End Sub)
                   main.TimeActivityLogToolStripMenuItem.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub LogEditsDeletesCopiesAndShowsContactsOfItsRows()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   ' Only this first activity is exported. Editing it is what brings up "Edit
                   ' Exported Activity" before "Edit Activity", and the edit form asserts that its
                   ' exported box is checked.
                   TestApp.AddActivity(Date.Today, 1, 1, 1, 5400, exported:=1)
                   TestApp.AddActivity(Date.Today, 2, 2, 4, 600)
                   ui.Answer("Time Activity Log", Sub(f)
                                                      Dim log = CType(f, frmTimeActivityLog)
                                                      log.ListView1.Items(1).Selected = True
                                                      log.btnEdit.PerformClick()
                                                      log.ListView1.Items(1).Selected = True
                                                      log.btnContactInfo.PerformClick()
                                                      log.ListView1.Items(1).Selected = True
                                                      log.btnUseActivity.PerformClick()
                                                      ' Copying the selected row adds a third row, so
                                                      ' there is one more than the two that were added.
                                                      Assert.Equal(3, log.ListView1.Items.Count)
                                                      log.btnSelectAll.PerformClick()
                                                      Assert.Equal(3, log.ListView1.SelectedItems.Count)
                                                      ' With more than one row selected, Edit must be
                                                      ' disabled.
                                                      Assert.False(log.btnEdit.Enabled)
                                                      ' Item 0 is left out of the selection, so deleting
                                                      ' the other two rows leaves one.
                                                      log.ListView1.Items(0).Selected = False
                                                      log.btnDelete.PerformClick()
                                                      Assert.Equal(1, log.ListView1.Items.Count)
                                                      log.btnClose.PerformClick()
                                                  End Sub)
                   ' These answers follow the button order above. First comes the exported-edit
                   ' warning and then the edit form, then the contact card, then the copy prompt
                   ' and its notice, and last the delete confirmation.
                   ui.Answer("Edit Exported Activity")
                   ui.Answer("Edit Activity", Sub(f)
                                                  Dim act = CType(f, frmActivity)
                                                  Assert.True(act.chkExported.Checked)
                                                  act.chkExported.Checked = False
                                                  act.btnOK.PerformClick()
                                              End Sub)
                   ui.Answer("Customer (Read Only)", Sub(f)
                                                         Dim customer = CType(f, frmCustomer)
                                                         Assert.Equal({"Smith, J", "Smith Works", "555-0100", "smith@example.com"}, {customer.txtName.Text, customer.txtCompanyName.Text, customer.txtPhone1.Text, customer.txtEmail.Text})
                                                         Assert.True(customer.txtName.ReadOnly)
                                                         customer.btnOK.PerformClick()
                                                     End Sub)
                   ui.Answer("Use Activity", DialogResult.Yes)
                   ui.Answer("Activity Copied")
                   ui.Answer("Confirm Deletion", DialogResult.Yes)
                   main.TimeActivityLogToolStripMenuItem.PerformClick()

                   ' The row that survives is ID 3, the copy made by Use Activity. It is expected
                   ' to have zero duration, an empty note and the exported flag cleared.
                   Dim left As DataRow = Query("SELECT * FROM ACTIVITIES").Rows.Cast(Of DataRow)().Single()
                   Assert.Equal({"3", "1", "0", "", "0"}, {"ID", "CUSTJOB ID", "DURATION", "NOTE", "EXPORTED"}.Select(Function(c) left(c).ToString()))
               End Sub)
    End Sub

    <Fact>
    Public Sub LogExportsTheSelectedRowsAndOpensNewActivities()
        TestApp.Reset()
        ' The IIF file is written under the test data folder and read back after the log closes.
        Dim exported As String = DataFolder & "selected.iif"
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   ' These durations show as 00:01, 00:02 and 00:03. Only the first is already
                   ' exported.
                   TestApp.AddActivity(Date.Today, 1, 1, 1, 60, exported:=1)
                   TestApp.AddActivity(Date.Today, 2, 2, 4, 120)
                   TestApp.AddActivity(Date.Today, 2, 1, 4, 180)
                   ui.Answer("Time Activity Log", Sub(f)
                                                      Dim log = CType(f, frmTimeActivityLog)
                                                      ' The rows at index 1 and 2 are selected for export.
                                                      ' The export includes the already exported activity,
                                                      ' which triggers "Already Exported Confirmation".
                                                      log.ListView1.Items(1).Selected = True
                                                      log.ListView1.Items(2).Selected = True
                                                      log.btnExport.PerformClick()
                                                      log.btnNew.PerformClick()
                                                      log.btnClose.PerformClick()
                                                  End Sub)
                   ' The date dialog is accepted with whatever date it opens on.
                   ui.Answer("Select Date", Sub(f) CType(f, frmDatePicker).btnOK.PerformClick())
                   ui.Answer("Already Exported Confirmation", DialogResult.Yes)
                   ' PickFile fills the combo box that lines up with the "File name:" label and
                   ' clicks Open. This answers the file dialog of the export.
                   ui.PickFile("Export Time Activities To IIF", exported)
                   ui.Answer("Update Exported Flags?", DialogResult.Yes)
                   ui.Answer("Exported Flags Updated")
                   ' The New Activity dialog opened by btnNew is cancelled, so it adds no row.
                   ui.Answer("New Activity", Sub(f) CType(f, frmActivity).btnCancel.PerformClick())
                   main.TimeActivityLogToolStripMenuItem.PerformClick()

                   ' Field 6 of each tab-separated TIMEACT line is the duration. The values are
                   ' sorted so the check does not depend on the order rows were written. Finding
                   ' 00:01 and 00:02 means the 00:03 row was not exported.
                   Assert.Equal({"00:01", "00:02"}, File.ReadAllLines(exported).Where(Function(l) l.StartsWith("TIMEACT" & vbTab)).Select(Function(l) l.Split(vbTab)(6)).OrderBy(Function(d) d))
                   ' The flags are read in ID order. The two exported rows are set to 1 and the
                   ' unselected third row stays 0.
                   Assert.Equal({1L, 1L, 0L}, Query("SELECT EXPORTED FROM ACTIVITIES ORDER BY ID").Rows.Cast(Of DataRow)().Select(Function(r) r(0)))
               End Sub)
    End Sub

    <Fact>
    Public Sub CustomerListShowsAddsAndDeletesCustomers()
        TestApp.Reset()
        Ui.Run(Sub(ui)
                   Dim main = TestApp.StartWithLists(ui)
                   ui.Answer("Customer: Job List", Sub(f)
                                                       Dim list = CType(f, frmCustomerList)
                                                       ' The list shows names sorted, so the row added
                                                       ' later ("New Client") appears first after the
                                                       ' refresh.
                                                       Assert.Equal({"O'Neil", "Smith, J"}, Rows(list.ListView1))
                                                       list.ListView1.Items(0).Selected = True
                                                       list.btnContact.PerformClick()
                                                       list.btnAdd.PerformClick()
                                                       list.btnRefresh.PerformClick()
                                                       Assert.Equal({"New Client", "O'Neil", "Smith, J"}, Rows(list.ListView1))
                                                       list.ListView1.Items(0).Selected = True
                                                       TestApp.MoveTimerFileAway()
                                                       ' This first delete is made while the timer file is
                                                       ' moved away. Its confirmation is followed by
                                                       ' "Delete Customer Error", and the row stays.
                                                       list.btnDelete.PerformClick()
                                                       TestApp.MoveTimerFileBack()
                                                       ' With the file back in place, the second delete
                                                       ' succeeds and brings up "Customer Deleted".
                                                       list.btnDelete.PerformClick()
                                                       Assert.Equal({"O'Neil", "Smith, J"}, Rows(list.ListView1))
                                                       list.btnClose.PerformClick()
                                                   End Sub)
                   ui.Answer("Customer (Read Only)", Sub(f)
                                                         Dim customer = CType(f, frmCustomer)
                                                         Assert.Equal({"O'Neil", "O'Neil Ltd"}, {customer.txtName.Text, customer.txtCompanyName.Text})
                                                         Assert.True(customer.txtCompanyName.ReadOnly)
                                                         customer.btnCancel.PerformClick()
                                                     End Sub)
                   ui.Answer("Add Customer", Sub(f)
                                                 Dim customer = CType(f, frmCustomer)
                                                 ' Clicking OK with an empty form is expected to
                                                 ' raise "Invalid Input" and leave the dialog open.
                                                 customer.btnOK.PerformClick()
                                                 customer.txtName.Focus()
                                                 customer.txtName.Text = "New Client"
                                                 ' Focus moves off txtName before the check that the
                                                 ' company name was filled in from the name.
                                                 customer.txtPhone1.Focus()
                                                 Assert.Equal("New Client", customer.txtCompanyName.Text)
                                                 customer.txtEmail.Text = "new@example.com"
                                                 TestApp.MoveTimerFileAway()
                                                 ' This save is made without the timer file and is
                                                 ' expected to raise the "Use Activity Error" dialog.
                                                 ' The save after the file is restored brings up
                                                 ' "Customer Added".
                                                 customer.btnOK.PerformClick()
                                                 TestApp.MoveTimerFileBack()
                                                 customer.btnOK.PerformClick()
                                             End Sub)
                   ' These titles are queued in the order the list and the add form produce them,
                   ' and repeated titles are matched one at a time.
                   ui.Answer("Invalid Input")
                   ui.Answer("Use Activity Error")
                   ui.Answer("Customer Added")
                   ui.Answer("Confirm Deletion", DialogResult.Yes)
                   ui.Answer("Delete Customer Error")
                   ui.Answer("Confirm Deletion", DialogResult.Yes)
                   ui.Answer("Customer Deleted")
                   main.CustomerJobListToolStripMenuItem.PerformClick()
                   ' The customer removed by the second delete must be gone from the CUST table as
                   ' well as from the list.
                   Assert.Equal(0, Query("SELECT * FROM CUST WHERE NAME='New Client'").Rows.Count)
               End Sub)
    End Sub

End Class
