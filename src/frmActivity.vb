' Dialog that creates or edits one row of the ACTIVITIES table in the SQLite timer database. Load
' picks the mode from the form caption. "New Activity" means an insert that starts from the
' current user's registry defaults; any other caption means editing the row whose ID the caller
' placed in txtActivityID, along with the related IDs in txtCustomerJobID, txtServiceItemID,
' txtClassID, txtNameID and txtVendID. Load then fills four combo boxes from the EMP, VEND, CUST,
' INVITEM and CLASS tables and preselects the matching entries; btnOK validates them, runs an
' INSERT or UPDATE, refreshes frmMain's activity list and closes. The duration is held twice, as
' hh:mm text and as seconds, and the LostFocus handlers keep the two in step, while the DrawItem
' handlers indent colon-separated names by depth.
Imports System.Data.SQLite
Imports Microsoft.Win32
Imports System.Text.RegularExpressions

Public Class frmActivity
    ''' <summary>
    ''' One connection serves every query in the form; each block opens it and closes it on both its
    ''' success and error paths before the next block calls Open again.
    ''' </summary>
    Dim sqlite_conn As New SQLiteConnection()
    Dim sqlite_conn2 As New SQLiteConnection()
    Dim sqlite_cmd As SQLiteCommand
    Dim sqlite_cmd2 As SQLiteCommand
    ''' <summary>
    ''' Result table reused by every query in Load; it is cleared after each fill because Fill adds
    ''' rows to whatever the table already holds.
    ''' </summary>
    Dim sqlite_dt As New DataTable()
    Dim sqlite_dt2 As New DataTable()
    Dim sqlite_da As New SQLiteDataAdapter
    Dim sqlite_da2 As New SQLiteDataAdapter

    ''' <summary>
    ''' Writable handle to the application's subkey under HKEY_CURRENT_USER, holding the default
    ''' name, its type and the default billable flag.
    ''' </summary>
    Dim regKey As Microsoft.Win32.RegistryKey

    ''' <summary>
    ''' Converts "hh:mm" text to seconds by splitting on colons; anything after a second colon is
    ''' ignored, and text without a colon throws because element 1 does not exist. Example: "01:30"
    ''' gives 30*60 + 1*3600 = 5400.
    ''' </summary>
    Function TimespanToSeconds(theTimespan As String) As Integer
        Dim tmpArray
        tmpArray = Split(theTimespan, ":", , vbBinaryCompare)
        Return CInt(tmpArray(1)) * 60 + CInt(tmpArray(0)) * 60 * 60
    End Function

    ''' <summary>
    ''' Closes without writing anything, so unsaved edits are dropped.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Validates the form and then writes it: an INSERT when the caption is "New Activity",
    ''' otherwise an UPDATE of the row in txtActivityID. Each combo box's placeholder entry has
    ''' value 0, so a zero value means nothing was chosen.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Only emptiness is checked here; text that is not a date fails at the DateTime conversion
        ' inside the Try below, and that error is reported in the database error box.
        If Len(Trim(txtDate.Text)) = 0 Then
            MessageBox.Show("You must enter a valid Date in the Date field.", "Date Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Employee values carry an "E" or "V" prefix, so both letters are removed before the
        ' numeric check; "E12" becomes 12, while the placeholder's 0 stays 0 and is rejected.
        If CInt(Replace(Replace(cboEmployee.SelectedItem.Value, "E", ""), "V", "")) = 0 Then
            MessageBox.Show("You must select an option for the Your Name field.", "Your Name Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If CInt(cboCustomerJob.SelectedItem.Value) = 0 Then
            MessageBox.Show("You must select an option for the Customer Job field.", "Customer Job Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If CInt(cboServiceItem.SelectedItem.Value) = 0 Then
            MessageBox.Show("You must select an option for the Service Item field.", "Service Item Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If CInt(cboClass.SelectedItem.Value) = 0 Then
            MessageBox.Show("You must select an option for the Class field.", "Class Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Console.WriteLine("cboEmployee.SelectedItem.Key:" & cboEmployee.SelectedItem.Key)
        Console.WriteLine("cboEmployee.SelectedItem.Value:" & cboEmployee.SelectedItem.Value)

        Dim EmployeeSelected As String
        Dim VendorSelected As String

        ' The prefix decides which column receives the ID, and the other column is stored as 0.
        ' Example: "V7" gives employee 0 and vendor 7.
        If Strings.Left(cboEmployee.SelectedItem.Value, 1) = "E" Then
            EmployeeSelected = Replace(Replace(cboEmployee.SelectedItem.Value, "E", ""), "V", "")
            VendorSelected = 0
            Console.WriteLine("EmployeeID: " & EmployeeSelected)
            Console.WriteLine("VendorID: " & VendorSelected)
        Else
            EmployeeSelected = 0
            VendorSelected = Replace(Replace(cboEmployee.SelectedItem.Value, "E", ""), "V", "")
            Console.WriteLine("EmployeeID: " & EmployeeSelected)
            Console.WriteLine("VendorID: " & VendorSelected)
        End If

        If Me.Text = "New Activity" Then


            ' CREATETIME is stamped only in this statement, so later edits keep the original
            ' creation time; the payroll item and old ID columns get fixed values.
            Dim sqlStatement As String = "INSERT INTO ACTIVITIES ([CREATETIME], [USERDATE], [CUSTJOB ID], [SERVICE ID], [PAYROLL ITEM ID], [DURATION], [NAME ID], [VEND ID], [NOTE], [CLASS ID], [BILLABLE STATUS], [EXPORTED], [OLD ID]) " &
                                        "VALUES (@CREATETIME, @USERDATE, @CUSTJOBID, @SERVICEID, 2, @DURATION, @NAMEID, @VENDID, @NOTE, @CLASSID, @BILLABLE, @EXPORTED, 0);"
            Try
                sqlite_conn.Open() 'Open connection
                sqlite_cmd = sqlite_conn.CreateCommand() 'Create new object
                sqlite_cmd.CommandType = CommandType.Text
                sqlite_cmd.CommandText = sqlStatement 'Insert data
                ' Both timestamps are written as text, yyyy-MM-dd for the user date and with a
                ' 24-hour time added for CREATETIME.
                sqlite_cmd.Parameters.AddWithValue("@CREATETIME", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                sqlite_cmd.Parameters.AddWithValue("@USERDATE", CType(txtDate.Text, DateTime).ToString("yyyy-MM-dd"))
                sqlite_cmd.Parameters.AddWithValue("@CUSTJOBID", cboCustomerJob.SelectedItem.Value)
                sqlite_cmd.Parameters.AddWithValue("@SERVICEID", cboServiceItem.SelectedItem.Value)
                ' Duration comes from the seconds box, which the LostFocus handlers keep in step
                ' with the hh:mm text.
                sqlite_cmd.Parameters.AddWithValue("@DURATION", CLng(txtDurationSeconds.Text))
                sqlite_cmd.Parameters.AddWithValue("@NAMEID", CLng(EmployeeSelected))
                sqlite_cmd.Parameters.AddWithValue("@VENDID", CLng(VendorSelected))
                sqlite_cmd.Parameters.AddWithValue("@NOTE", Trim(txtNotes.Text))
                sqlite_cmd.Parameters.AddWithValue("@CLASSID", cboClass.SelectedItem.Value)
                ' BoolToInt turns the check box states into integers; Load treats a stored 1 as
                ' billable.
                sqlite_cmd.Parameters.AddWithValue("@BILLABLE", BoolToInt(chkBillable.Checked))
                sqlite_cmd.Parameters.AddWithValue("@EXPORTED", BoolToInt(chkExported.Checked))
                sqlite_cmd.ExecuteNonQuery() 'Execute commands
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close() 'Close connection
                Me.Cursor = System.Windows.Forms.Cursors.Default
                ' The main window's list is refreshed before this dialog closes, so the written
                ' row is shown there straight away.
                frmMain.UpdateActivitiesList()
                Me.Close()
            Catch ex As Exception
                ' On failure the dialog stays open with the user's input intact, so it can be
                ' corrected and OK pressed again.
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MessageBox.Show(ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Else 'else if we are editing an activity
            ' Every column from USERDATE through BILLABLE STATUS is overwritten from the form,
            ' while CREATETIME is left as it was.
            Dim sqlStatement As String = "UPDATE ACTIVITIES SET [USERDATE]=@USERDATE, " &
                                                                 "[CUSTJOB ID]=@CUSTJOBID, " &
                                                                 "[SERVICE ID]=@SERVICEID, " &
                                                                 "[PAYROLL ITEM ID]=2, " &
                                                                 "[DURATION]=@DURATION, " &
                                                                 "[NAME ID]=@NAMEID, " &
                                                                 "[VEND ID]=@VENDID, " &
                                                                 "[NOTE]=@NOTE, " &
                                                                 "[CLASS ID]=@CLASSID, " &
                                                                 "[EXPORTED]=@EXPORTED, " &
                                                                 "[BILLABLE STATUS]=@BILLABLE " &
                                                                 "WHERE ID=@ID;"
            Try
                sqlite_conn.Open() 'Open connection
                sqlite_cmd = sqlite_conn.CreateCommand() 'Create new object
                sqlite_cmd.CommandType = CommandType.Text
                sqlite_cmd.CommandText = sqlStatement 'Insert data
                sqlite_cmd.Parameters.AddWithValue("@USERDATE", CType(txtDate.Text, DateTime).ToString("yyyy-MM-dd"))
                sqlite_cmd.Parameters.AddWithValue("@CUSTJOBID", cboCustomerJob.SelectedItem.Value)
                sqlite_cmd.Parameters.AddWithValue("@SERVICEID", cboServiceItem.SelectedItem.Value)
                sqlite_cmd.Parameters.AddWithValue("@DURATION", CLng(txtDurationSeconds.Text))
                sqlite_cmd.Parameters.AddWithValue("@NAMEID", CLng(EmployeeSelected))
                sqlite_cmd.Parameters.AddWithValue("@VENDID", CLng(VendorSelected))
                sqlite_cmd.Parameters.AddWithValue("@NOTE", Trim(txtNotes.Text))
                sqlite_cmd.Parameters.AddWithValue("@CLASSID", cboClass.SelectedItem.Value)
                sqlite_cmd.Parameters.AddWithValue("@EXPORTED", BoolToInt(chkExported.Checked))
                sqlite_cmd.Parameters.AddWithValue("@BILLABLE", BoolToInt(chkBillable.Checked))
                ' The row to update is the one whose ID the caller placed in txtActivityID before
                ' showing the form.
                sqlite_cmd.Parameters.AddWithValue("@ID", CInt(txtActivityID.Text))
                sqlite_cmd.ExecuteNonQuery() 'Execute commands
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close() 'Close connection
                Me.Cursor = System.Windows.Forms.Cursors.Default
                frmMain.UpdateActivitiesList()
                Me.Close()

            Catch ex As Exception
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MessageBox.Show(ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        ' Runs after either branch, including after a failed write.
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Prepares the form in this order: registry defaults, then the activity row when editing, then
    ''' each combo box in turn. The lists are filled after the row is read because their
    ''' preselection compares each row against the IDs gathered first.
    ''' </summary>
    Private Sub frmActivity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim defaultUser As Integer = 0
        Dim defaultUserType As String = "EMP"

        Dim ActivityCustomerJobID As Integer = 0
        Dim ActivityServiceItemID As Integer = 0
        Dim ActivityClassID As Integer = 0

        Dim SelectMe As Integer = 0
        Dim RowCount As Integer = 0
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Opened writable and created when missing, so the GetValue calls below have a key to
        ' read; absent values fall back to the defaults given there.
        regKey = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
        If regKey Is Nothing Then
            regKey = Registry.CurrentUser.CreateSubKey("Software\QBTimer")
        End If

        defaultUser = regKey.GetValue("DefaultEmployee", 0)
        ' The two code paths compare this against "EMP" and "VEND" to decide which list
        ' DefaultEmployee refers to.
        defaultUserType = regKey.GetValue("DefaultEmployeeType", "EMP")

        ' currentTimerFile holds the path of the database file that every query on this form uses.
        sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"

        'Determine if we are adding a new activity here, or we are editing an existing one
        Dim CreateMode As Boolean
        ' btnOK uses the same caption test, so the caption set by the caller decides the mode for
        ' both loading and saving.
        If Me.Text = "New Activity" Then
            'New Activity
            CreateMode = True

            ' New activities start with ID 0, today's date, zero duration and not exported, and
            ' are billable according to the DefaultBillable registry value, which is true when
            ' that value is absent.
            txtActivityID.Text = 0
            txtDate.Text = DateTime.Today
            ActivityCustomerJobID = 0
            chkBillable.Checked = regKey.GetValue("DefaultBillable", True)
            chkExported.Checked = False
            ActivityServiceItemID = 0
            txtDuration.Text = "00:00"
            txtDurationSeconds.Text = 0
            ActivityClassID = 0
            txtNotes.Text = ""

        Else
            'Existing Activity
            CreateMode = False

            ' In edit mode the caller supplies these IDs, and they decide which combo entries are
            ' preselected below.
            ActivityCustomerJobID = txtCustomerJobID.Text
            ActivityServiceItemID = txtServiceItemID.Text
            ActivityClassID = txtClassID.Text

            Try
                sqlite_conn.Open() 'Open connection
                sqlite_cmd = sqlite_conn.CreateCommand() 'Create new object
                sqlite_cmd.CommandType = CommandType.Text
                ' The query is parameterised on the activity ID. The loop below runs once per
                ' matching row, and if no row matches, the fields keep what they held before.
                sqlite_da = New SQLiteDataAdapter("SELECT * FROM [ACTIVITIES] WHERE ID=@ID;", sqlite_conn)
                sqlite_da.SelectCommand.Parameters.AddWithValue("@ID", txtActivityID.Text)
                sqlite_da.Fill(sqlite_dt)
                RowCount = 0
                For Each dr As DataRow In sqlite_dt.Rows
                    txtDate.Text = CDate(dr("USERDATE")).ToShortDateString()
                    txtNotes.Text = dr("NOTE")

                    ' DURATION is in seconds; the text box shows it formatted by ToFormattedHour,
                    ' while the seconds box keeps the raw value that btnOK saves.
                    txtDuration.Text = ToFormattedHour(dr("DURATION"), False)
                    txtDurationSeconds.Text = dr("DURATION")

                    chkExported.Checked = dr("EXPORTED")

                    ' Only a stored 1 counts as billable; any other value clears the box.
                    If dr("BILLABLE STATUS") = 1 Then
                        chkBillable.Checked = True
                    Else
                        chkBillable.Checked = False
                    End If


                Next

                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close() 'Close connection

                sqlite_dt.Clear()
            Catch ex As Exception
                ' The cursor is reset so the message box is usable, then set back to waiting
                ' because loading continues with the combo boxes.
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MessageBox.Show("TABLE ACTIVITIES: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
            End Try


            sqlite_dt.Clear()

        End If

        'Set the current selection index to 0
        SelectMe = 0
        ' RowCount is reset once here and not between the employee and vendor loops, because both
        ' loops feed the same combo box and its index must keep counting through the vendors.
        RowCount = 0

        'Load the list of Employees and Vendors
        cboEmployee.Items.Clear()
        ' Items are DictionaryEntry pairs, with Key as the shown text and Value as the stored ID.
        ' Index 0 is the placeholder, so the first real row gets index 1.
        cboEmployee.DisplayMember = "Key"
        cboEmployee.ValueMember = "Value"
        cboEmployee.Items.Add(New DictionaryEntry("--- Please Select ---", 0))

        'Employees
        Try
            sqlite_conn.Open() 'Open connection
            sqlite_cmd = sqlite_conn.CreateCommand() 'Create new object
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT [ID], [NAME] FROM [EMP] ORDER BY NAME;", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            For Each dr As DataRow In sqlite_dt.Rows
                ' Names for which CheckTextAgainstFilters returns True are left out of the list
                ' before they are counted, so RowCount stays the index in the list.
                If CheckTextAgainstFilters("EMP", dr("NAME")) Then Continue For
                RowCount += 1
                'Default Username selector
                If Me.Text = "New Activity" Then
                    ' For a new activity the registry default is preselected; both the ID and its
                    ' type must match, because an employee and a vendor can share an ID number.
                    If defaultUser = dr("ID") And defaultUserType = "EMP" Then
                        SelectMe = RowCount
                    End If
                Else
                    ' When editing, the stored employee ID in txtNameID is compared with each
                    ' row's ID to pick the entry.
                    If txtNameID.Text = dr("ID") Then
                        SelectMe = RowCount
                    End If
                End If

                ' The value is prefixed with E so btnOK can tell employees from vendors; ID 12
                ' becomes "E12".
                cboEmployee.Items.Add(New DictionaryEntry(dr("NAME") & " (Employee)", "E" & dr("ID")))

            Next
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close() 'Close connection

            sqlite_dt.Clear()

        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show("TABLE EMP: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try

        sqlite_dt.Clear()

        'Vendors
        Try
            sqlite_conn.Open() 'Open connection
            sqlite_cmd = sqlite_conn.CreateCommand() 'Create new object
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT [ID], [NAME] FROM [VEND] ORDER BY NAME;", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            For Each dr As DataRow In sqlite_dt.Rows
                ' Vendors follow the same filtering and counting rules, continuing the index where
                ' the employee list ended. With 3 listed employees, the first vendor is at index
                ' 4.
                If CheckTextAgainstFilters("VEND", dr("NAME")) Then Continue For
                RowCount += 1
                'Default Username selector
                If Me.Text = "New Activity" Then
                    If defaultUser = dr("ID") And defaultUserType = "VEND" Then
                        SelectMe = RowCount
                    End If
                Else
                    ' In edit mode the vendor ID is also checked; if both IDs match rows, the
                    ' later vendor match overwrites SelectMe.
                    If txtVendID.Text = dr("ID") Then
                        SelectMe = RowCount
                    End If
                End If

                cboEmployee.Items.Add(New DictionaryEntry(dr("NAME") & " (Vendor)", "V" & dr("ID")))

            Next
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close() 'Close connection

            sqlite_dt.Clear()

        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show("TABLE EMP: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try

        ' When no row matched, SelectMe is still 0 and the placeholder is shown, which btnOK
        ' rejects until a name is chosen.
        sqlite_dt.Clear()
        'Select the item in the cboEmployee combobox that appears in this record
        cboEmployee.SelectedIndex = SelectMe
        'Set the current selection index to 0
        SelectMe = 0


        'Load the list of Customers: Jobs
        cboCustomerJob.Items.Clear()
        cboCustomerJob.DisplayMember = "Key"
        cboCustomerJob.ValueMember = "Value"
        cboCustomerJob.Items.Add(New DictionaryEntry("--- Please Select ---", 0))

        Try
            ' Clearing before Open drops any rows left from an earlier fill whose own clear was
            ' skipped.
            sqlite_dt.Clear()
            sqlite_conn.Open() 'Open connection
            sqlite_cmd = sqlite_conn.CreateCommand() 'Create new object
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT * FROM [CUST] ORDER BY NAME;", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            ' RowCount restarts for this list because each combo box has its own index space.
            RowCount = 0
            For Each dr As DataRow In sqlite_dt.Rows
                If CheckTextAgainstFilters("CUST", dr("NAME")) Then Continue For
                RowCount += 1
                ' In create mode every pass resets SelectMe, so the placeholder stays selected and
                ' the user must choose an entry.
                If CreateMode Then
                    'When creating a new activity, ignore the actual user record and fill this cboCustomerJob combobox
                    SelectMe = 0
                Else
                    ' Only rows that pass the filter are counted, so RowCount matches the entry's
                    ' index in the combo box when the stored ID is found.
                    If ActivityCustomerJobID = dr("ID") Then
                        SelectMe = RowCount
                    End If
                End If
                ' Names may contain colons, which the DrawItem handler uses to indent sub-entries.
                cboCustomerJob.Items.Add(New DictionaryEntry(dr("NAME"), dr("ID")))
            Next
            'Select the item in the cboCustomerJob combobox that appears in this record
            cboCustomerJob.SelectedIndex = SelectMe
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close() 'Close connection
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show("TABLE CUST: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()
        'Set the current selection index to 0
        SelectMe = 0


        'Load the list of Service Items
        cboServiceItem.Items.Clear()
        cboServiceItem.DisplayMember = "Key"
        cboServiceItem.ValueMember = "Value"
        cboServiceItem.Items.Add(New DictionaryEntry("--- Please Select ---", 0))

        Try
            sqlite_dt.Clear()
            sqlite_conn.Open() 'Open connection
            sqlite_cmd = sqlite_conn.CreateCommand() 'Create new object
            sqlite_cmd.CommandType = CommandType.Text
            ' Service items follow the same fill, filter and preselect pattern as customers, with
            ' their own index count.
            sqlite_da = New SQLiteDataAdapter("SELECT * FROM [INVITEM] ORDER BY NAME;", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            RowCount = 0
            For Each dr As DataRow In sqlite_dt.Rows
                If CheckTextAgainstFilters("INVITEM", dr("NAME")) Then Continue For
                RowCount += 1
                If CreateMode Then
                    'When creating a new activity, ignore the actual user record and fill this cboServiceItem combobox
                    SelectMe = 0
                Else
                    If ActivityServiceItemID = dr("ID") Then
                        SelectMe = RowCount
                    End If
                End If
                cboServiceItem.Items.Add(New DictionaryEntry(dr("NAME"), dr("ID")))
            Next
            'Select the item in the cboServiceItem combobox that appears in this record
            cboServiceItem.SelectedIndex = SelectMe
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close() 'Close connection
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show("TABLE INVITEM: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()
        'Set the current selection index to 0
        SelectMe = 0




        'Load the list of Classes
        cboClass.Items.Clear()
        cboClass.DisplayMember = "Key"
        cboClass.ValueMember = "Value"
        cboClass.Items.Add(New DictionaryEntry("--- Please Select ---", 0))

        ' classString holds the name before it becomes the entry's Key.
        Dim classString As String = ""
        Try
            sqlite_dt.Clear()
            sqlite_conn.Open() 'Open connection
            sqlite_cmd = sqlite_conn.CreateCommand() 'Create new object
            sqlite_cmd.CommandType = CommandType.Text
            ' Classes follow the same fill, filter and preselect pattern as customers and service
            ' items.
            sqlite_da = New SQLiteDataAdapter("SELECT * FROM [CLASS] ORDER BY NAME;", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            RowCount = 0
            For Each dr As DataRow In sqlite_dt.Rows
                If CheckTextAgainstFilters("CLASS", dr("NAME")) Then Continue For
                RowCount += 1
                If CreateMode Then
                    'When creating a new activity, ignore the actual user record and fill this cboClass combobox
                    SelectMe = 0
                Else
                    If ActivityClassID = dr("ID") Then
                        SelectMe = RowCount
                    End If
                End If
                classString = dr("NAME")
                cboClass.Items.Add(New DictionaryEntry(classString, dr("ID")))
            Next
            'Select the item in the cboClass combobox that appears in this record
            cboClass.SelectedIndex = SelectMe
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close() 'Close connection
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show("TABLE CLASS: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()


        ' Leaves the connection closed before the form is shown, whichever path the blocks above
        ' took.
        If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Checks the date when the box loses focus and does nothing when it is a valid date. Yes
    ''' replaces the text with today, and No returns focus to the box so the date can be corrected.
    ''' </summary>
    Private Sub txtDate_LostFocus(sender As Object, e As EventArgs) Handles txtDate.LostFocus
        If IsDate(txtDate.Text) = False Then
            Select Case MessageBox.Show("Please enter a valid date." & vbCrLf & vbCrLf & "Would you like to set the date to today?", "Invalid Date", MessageBoxButtons.YesNo)
                Case DialogResult.Yes
                    txtDate.Text = DateTime.Today
                Case DialogResult.No
                    txtDate.Select()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Fills in today's date in place of whatever was typed.
    ''' </summary>
    Private Sub btnToday_Click(sender As Object, e As EventArgs) Handles btnToday.Click
        txtDate.Text = DateTime.Today
    End Sub

    ''' <summary>
    ''' Accepts either plain minutes or hh:mm and updates the seconds box from it. Plain minutes are
    ''' reformatted first: "90" gives 5400 seconds, ToFormattedHour turns that into hh:mm text, and
    ''' TimespanToSeconds reads it back as 5400.
    ''' </summary>
    Private Sub txtDuration_LostFocus(sender As Object, e As EventArgs) Handles txtDuration.LostFocus
        Try
            ' Allows digits and colons only; empty text fails this test because the pattern needs
            ' at least one character.
            If Regex.IsMatch(txtDuration.Text, "^[0-9:]+$") Then
                Dim theSeconds As Integer
                If InStr(txtDuration.Text, ":", CompareMethod.Text) = 0 Then
                    theSeconds = CInt(txtDuration.Text) * 60
                    txtDuration.Text = ToFormattedHour(theSeconds, False)
                End If
                If CInt(txtActivityID.Text) = 0 Then
                    txtDurationSeconds.Text = TimespanToSeconds(txtDuration.Text)
                Else
                    txtDurationSeconds.Text = TimespanToSeconds(txtDuration.Text)
                End If
            Else
                MessageBox.Show("Only numbers and the : character are allowed in this field." & vbCrLf & vbCrLf & "You can enter numeric minutes, such as 90, 120, etc, or you can enter in the format of 00:00, where the first 00 are the number of hours and the second 00 are the number of minutes. For example: 01:30 is 1 hour and 30 minutes. 00:15 is 15 minutes.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Conversion errors, such as the empty part in "1:" or a number too large for Integer,
            ' end up here and are shown to the user, and the seconds box keeps its previous value.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Works in the reverse direction: editing the seconds directly rewrites the hh:mm text.
    ''' </summary>
    Private Sub txtDurationSeconds_LostFocus(sender As Object, e As EventArgs) Handles txtDurationSeconds.LostFocus
        txtDuration.Text = ToFormattedHour(txtDurationSeconds.Text, False)
    End Sub

    Private Sub txtNotes_GotFocus(sender As Object, e As EventArgs) Handles txtNotes.GotFocus
        ' Selects all text on focus, so typing replaces the old note.
        txtNotes.SelectAll()
    End Sub

    Private Sub txtDuration_GotFocus(sender As Object, e As EventArgs) Handles txtDuration.GotFocus
        ' Selects all text on focus, so a new duration can be typed without deleting the old one.
        txtDuration.SelectAll()
    End Sub

    Private Sub cboClass_DropDownClosed(sender As Object, e As EventArgs) Handles cboClass.DropDownClosed
    End Sub

    ''' <summary>
    ''' Owner-draw handler, raised only when the combo box's DrawMode is an owner-draw mode. Each
    ''' item's Key is split on colons: the number of colons gives the depth, each level indents the
    ''' text by 20 pixels, and only the last segment is drawn. Example: "Smith:Kitchen:Phase 2" has
    ''' depth 2, is indented 40 pixels and shows "Phase 2".
    ''' </summary>
    Private Sub cboClass_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboClass.DrawItem

        ' Draws the background of the drop-down according to the OS.
        e.DrawBackground()

        ' Index is -1 when there is no item to draw, and then only the background and focus
        ' rectangle are painted.
        If e.Index >= 0 Then

            ' Obtain the item that needs to be drawn
            Dim itemFormattedName As String = cboClass.Items(e.Index).Key.ToString()

            Dim heirarchyLevel As Integer = 0
            Dim lastString As String = ""
            Dim stringArray
            stringArray = Split(itemFormattedName, ":", , vbBinaryCompare)

            ' Depths 0 to 4 are handled; a name with five or more colons matches no case and is
            ' drawn unindented with empty text.
            Select Case UBound(stringArray)
                Case 0
                    heirarchyLevel = 0
                    lastString = stringArray(0)
                Case 1
                    heirarchyLevel = 1
                    lastString = stringArray(1)
                Case 2
                    heirarchyLevel = 2
                    lastString = stringArray(2)
                Case 3
                    heirarchyLevel = 3
                    lastString = stringArray(3)
                Case 4
                    heirarchyLevel = 4
                    lastString = stringArray(4)
            End Select


            Dim leftPadding As Integer = heirarchyLevel * 20

            ' The text rectangle starts after the indent and is narrowed by the same amount, so it
            ' stays within the item's bounds.
            Dim layoutRectangle = New Rectangle(e.Bounds.Left + leftPadding, e.Bounds.Top, e.Bounds.Width - leftPadding, e.Bounds.Height)

            ' Draw the string
            Using textBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(lastString, e.Font, textBrush, layoutRectangle, StringFormat.GenericDefault)
            End Using

        End If

        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Draws customer and job names with the same depth-based indenting as cboClass.
    ''' </summary>
    Private Sub cboCustomerJob_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboCustomerJob.DrawItem

        ' Draws the background of the drop-down according to the OS.
        e.DrawBackground()

        If e.Index >= 0 Then

            Dim itemFormattedName As String = cboCustomerJob.Items(e.Index).Key.ToString()

            Dim heirarchyLevel As Integer = 0
            Dim lastString As String = ""
            Dim stringArray
            stringArray = Split(itemFormattedName, ":", , vbBinaryCompare)

            Select Case UBound(stringArray)
                Case 0
                    heirarchyLevel = 0
                    lastString = stringArray(0)
                Case 1
                    heirarchyLevel = 1
                    lastString = stringArray(1)
                Case 2
                    heirarchyLevel = 2
                    lastString = stringArray(2)
                Case 3
                    heirarchyLevel = 3
                    lastString = stringArray(3)
                Case 4
                    heirarchyLevel = 4
                    lastString = stringArray(4)
            End Select

            Dim leftPadding As Integer = heirarchyLevel * 20

            Dim layoutRectangle = New Rectangle(e.Bounds.Left + leftPadding, e.Bounds.Top, e.Bounds.Width - leftPadding, e.Bounds.Height)

            Using textBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(lastString, e.Font, textBrush, layoutRectangle, StringFormat.GenericDefault)
            End Using


        End If

        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Draws service item names with the same depth-based indenting as cboClass.
    ''' </summary>
    Private Sub cboServiceItem_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboServiceItem.DrawItem

        ' Draws the background of the drop-down according to the OS.
        e.DrawBackground()

        If e.Index >= 0 Then

            Dim itemFormattedName As String = cboServiceItem.Items(e.Index).Key.ToString()

            Dim heirarchyLevel As Integer = 0
            Dim lastString As String = ""
            Dim stringArray
            stringArray = Split(itemFormattedName, ":", , vbBinaryCompare)

            Select Case UBound(stringArray)
                Case 0
                    heirarchyLevel = 0
                    lastString = stringArray(0)
                Case 1
                    heirarchyLevel = 1
                    lastString = stringArray(1)
                Case 2
                    heirarchyLevel = 2
                    lastString = stringArray(2)
                Case 3
                    heirarchyLevel = 3
                    lastString = stringArray(3)
                Case 4
                    heirarchyLevel = 4
                    lastString = stringArray(4)
            End Select

            Dim leftPadding As Integer = heirarchyLevel * 20

            Dim layoutRectangle = New Rectangle(e.Bounds.Left + leftPadding, e.Bounds.Top, e.Bounds.Width - leftPadding, e.Bounds.Height)

            Using textBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(lastString, e.Font, textBrush, layoutRectangle, StringFormat.GenericDefault)
            End Using


        End If

        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Employee and vendor names are drawn the same way, so a colon inside a name would indent it
    ''' like a sub-entry.
    ''' </summary>
    Private Sub cboEmployee_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboEmployee.DrawItem

        ' Draws the background of the drop-down according to the OS.
        e.DrawBackground()

        If e.Index >= 0 Then

            Dim itemFormattedName As String = cboEmployee.Items(e.Index).Key.ToString()

            Dim heirarchyLevel As Integer = 0
            Dim lastString As String = ""
            Dim stringArray
            stringArray = Split(itemFormattedName, ":", , vbBinaryCompare)

            Select Case UBound(stringArray)
                Case 0
                    heirarchyLevel = 0
                    lastString = stringArray(0)
                Case 1
                    heirarchyLevel = 1
                    lastString = stringArray(1)
                Case 2
                    heirarchyLevel = 2
                    lastString = stringArray(2)
                Case 3
                    heirarchyLevel = 3
                    lastString = stringArray(3)
                Case 4
                    heirarchyLevel = 4
                    lastString = stringArray(4)
            End Select

            Dim leftPadding As Integer = heirarchyLevel * 20

            Dim layoutRectangle = New Rectangle(e.Bounds.Left + leftPadding, e.Bounds.Top, e.Bounds.Width - leftPadding, e.Bounds.Height)

            Using textBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(lastString, e.Font, textBrush, layoutRectangle, StringFormat.GenericDefault)
            End Using


        End If

        e.DrawFocusRectangle()
    End Sub
End Class
