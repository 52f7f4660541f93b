' Lists time activities from the SQLite timer file named by GlobalVariables.currentTimerFile,
' limited to the date range in dpFrom and dpTo, and shows their summed duration. RefreshList is
' the only method that fills the list. The date pickers, the preset range combo and the New, Edit,
' Delete and Use Activity handlers all call it after they act. Each list item stores its
' ACTIVITIES.ID in ImageIndex, and the handlers read it back to address the database row. The
' handlers share one connection and a set of adapters and DataTables, which are cleared after each
' read. Button availability follows the selection count.
Imports System.Data.SQLite
Imports Microsoft.Win32
Public Class frmTimeActivityLog
    ''' <summary>
    ''' Shared by RefreshList, Delete and Use Activity, and passed to the adapters in Edit and
    ''' Contact Info. Each handler that opens it closes it again, both on success and in its Catch
    ''' block, so the next handler finds it closed.
    ''' </summary>
    Dim sqlite_conn As New SQLiteConnection()
    Dim sqlite_conn2 As New SQLiteConnection()
    Dim sqlite_cmd As SQLiteCommand
    Dim sqlite_cmd2 As SQLiteCommand
    ''' <summary>
    ''' Reused by every RefreshList pass. Fill appends rows rather than replacing them, so the table
    ''' must be emptied after each pass or earlier results would show up again.
    ''' </summary>
    Dim sqlite_dt As New DataTable
    ''' <summary>
    ''' Holds the single-row lookups done by Edit and Contact Info. It is cleared after each lookup
    ''' for the same reason as sqlite_dt.
    ''' </summary>
    Dim sqlite_dt2 As New DataTable
    Dim sqlite_da As New SQLiteDataAdapter
    Dim sqlite_da2 As New SQLiteDataAdapter
    Dim regKey As RegistryKey

    ''' <summary>
    ''' Rebuilds the list from scratch. It removes the items and columns, adds seven columns, reads
    ''' the matching activities newest first by CREATETIME, adds one item per row and writes the
    ''' total duration to txtTotalTime. The selection buttons are disabled first because clearing
    ''' the list drops any selection.
    ''' </summary>
    Private Sub RefreshList()
        Console.WriteLine("RefreshList")
        Dim strExported As String
        Dim strBillable As String
        Dim strQuery As String
        Me.Cursor = Cursors.WaitCursor
        btnEdit.Enabled = False
        btnDelete.Enabled = False
        btnUseActivity.Enabled = False
        btnContactInfo.Enabled = False
        Dim totalDuration As Long = 0
        ' The connection string is built again on every refresh, so a change of timer file takes
        ' effect on the next refresh. Use Activity and the Edit and Contact Info adapters rely on
        ' the string set here.
        sqlite_conn.ConnectionString = "Data Source=" & GlobalVariables.currentTimerFile & ";Version=3;"
        ListView1.Clear()

        Dim numberOfColumns As Integer = 2
        ' The five fixed columns take 74+124+59+84+84 = 425 pixels, and the rest is split between
        ' Customer Job and Class. For example, a width of 830 gives (830-430)/2 = 200, so each
        ' flexible column is 199 wide.
        Dim columnWidth As Integer = CInt(((ListView1.Width - 430) / numberOfColumns))
        Console.WriteLine("columnWidth=" & columnWidth)
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.Columns.Add("Date", 74, HorizontalAlignment.Right)
        ListView1.Columns.Add("Customer Job", columnWidth - 1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Service", 124, HorizontalAlignment.Left)
        ListView1.Columns.Add("Duration", 59, HorizontalAlignment.Right)
        ListView1.Columns.Add("Billable Status", 84, HorizontalAlignment.Left)
        ListView1.Columns.Add("Export Status", 84, HorizontalAlignment.Left)
        ListView1.Columns.Add("Class", columnWidth - 1, HorizontalAlignment.Left)

        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand()
            sqlite_cmd.CommandType = CommandType.Text
            ' Inner joins drop any activity that has no matching CUST, INVITEM or Class row, so
            ' such rows appear neither in the list nor in the total. Both bounds are written as
            ' yyyy-MM-dd text and BETWEEN includes both ends, so equal From and To dates select
            ' that single day.
            strQuery = "SELECT ACTIVITIES.ID AS ACTIVITIESID, " _
            & "ACTIVITIES.CREATETIME, " _
            & "ACTIVITIES.USERDATE, " _
            & "ACTIVITIES.[CUSTJOB ID], " _
            & "ACTIVITIES.[SERVICE ID], " _
            & "ACTIVITIES.[PAYROLL ITEM ID], " _
            & "ACTIVITIES.DURATION, " _
            & "ACTIVITIES.[NAME ID], " _
            & "ACTIVITIES.[VEND ID], " _
            & "ACTIVITIES.NOTE, " _
            & "ACTIVITIES.[CLASS ID], " _
            & "ACTIVITIES.[BILLABLE STATUS], " _
            & "ACTIVITIES.EXPORTED, " _
            & "ACTIVITIES.[RUNNING], " _
            & "ACTIVITIES.[OLD ID], " _
            & "CUST.ID, " _
            & "CUST.NAME AS CUSTNAME, " _
            & "INVITEM.ID, " _
            & "INVITEM.NAME AS INVITEMNAME, " _
            & "CLASS.ID, " _
            & "CLASS.NAME AS CLASSNAME " _
            & "FROM (((CUST " _
            & "INNER JOIN " _
            & "ACTIVITIES " _
            & "On CUST.ID = ACTIVITIES.[CUSTJOB ID]) " _
            & "INNER JOIN " _
            & "INVITEM " _
            & "On ACTIVITIES.[SERVICE ID] = INVITEM.ID) " _
            & "INNER JOIN " _
            & "Class " _
            & "On ACTIVITIES.[CLASS ID] = Class.ID) " _
            & "WHERE USERDATE BETWEEN '" & dpFrom.Value.ToString("yyyy-MM-dd") & "' AND '" & dpTo.Value.ToString("yyyy-MM-dd") & "' " _
            & "ORDER BY ACTIVITIES.CREATETIME DESC;"
            Console.WriteLine(strQuery)
            sqlite_da = New SQLiteDataAdapter(strQuery, sqlite_conn)
            sqlite_da.Fill(sqlite_dt)

            strExported = ""
            strBillable = ""

            ' A DBNull or unconvertible value in any column stops the loop and jumps to the Catch
            ' block. Items added before the failure stay in the list and in the total.
            For Each dRow As DataRow In sqlite_dt.Rows
                ' The total counts only the rows that passed the joins and the date filter, which
                ' are exactly the rows shown.
                totalDuration += dRow("DURATION")
                Dim sDate As String = CType(dRow("USERDATE"), Date).ToString("M/d/yyyy")
                Dim ListViewItem As New ListViewItem(sDate)
                ListViewItem.SubItems.Add(dRow("CUSTNAME"))
                ListViewItem.SubItems.Add(dRow("INVITEMNAME"))
                ListViewItem.SubItems.Add(QBTimerClass.ToFormattedHour(dRow("DURATION"), False))
                ' Only a stored value of exactly 1 counts as exported or billable. Any other
                ' value, including 2, gets the "Not" label.
                If dRow("EXPORTED") = 1 Then
                    strExported = "Exported"
                Else
                    strExported = "Not Exported"
                End If
                If dRow("BILLABLE STATUS") = 1 Then
                    strBillable = "Billable"
                Else
                    strBillable = "Not Billable"
                End If
                ListViewItem.SubItems.Add(strBillable)
                ListViewItem.SubItems.Add(strExported)
                ListViewItem.SubItems.Add((dRow("CLASSNAME")))
                ' ImageIndex holds the activity's database ID rather than an image position.
                ' Delete, Edit, Use Activity, Contact Info and Export all read it back to build
                ' their WHERE clauses or ID lists.
                ListViewItem.ImageIndex = dRow("ACTIVITIESID")

                ListView1.Items.Add(ListViewItem)

            Next

            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            ' Emptied straight after use so the next refresh starts from no rows.
            sqlite_dt.Clear()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("RefreshList: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
        End Try
        ' Cleared again outside the Try block, so the error path also leaves the shared table
        ' empty.
        sqlite_dt.Clear()

        ' With more than 29 items, the Service column (index 2) is narrowed from 124 to 110
        ' pixels.
        If ListView1.Items.Count > 29 Then
            ListView1.Columns(2).Width = 110
        End If
        Console.WriteLine(ListView1.Items.Count)
        If sqlite_conn.State = ConnectionState.Open Then
            sqlite_conn.Close()
        End If
        ' Shows the sum of whatever rows were added, so after a mid-loop failure it reflects only
        ' the partial list.
        txtTotalTime.Text = QBTimerClass.ToFormattedHour(totalDuration, False)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex to 0 raises cboDates_SelectedIndexChanged for "Today", which sets both
    ''' pickers and refreshes. Changes to the picker values can trigger further refreshes. The
    ''' explicit RefreshList at the end builds the list even if none of those events changed
    ''' anything.
    ''' </summary>
    Private Sub frmTimeActivityLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cboDates.Items.Add("Today")
        cboDates.Items.Add("This Week")
        cboDates.Items.Add("This Month")
        cboDates.Items.Add("This Quarter")
        cboDates.Items.Add("Yesterday")
        cboDates.Items.Add("Last Week")
        cboDates.Items.Add("Last Month")
        cboDates.Items.Add("Last Quarter")
        cboDates.SelectedIndex = 0
        txtTotalTime.Text = "00:00"
        dpFrom.Value = Date.Today
        dpTo.Value = Date.Today

        btnEdit.Enabled = False
        btnDelete.Enabled = False
        btnUseActivity.Enabled = False
        btnContactInfo.Enabled = False
        RefreshList()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any change to a picker re-runs the query immediately, whether the user made it or a preset
    ''' in the date combo assigned it.
    ''' </summary>
    Private Sub dpTo_ValueChanged(sender As Object, e As EventArgs) Handles dpTo.ValueChanged
        Console.WriteLine("ValueChanged")
        RefreshList()
    End Sub

    Private Sub dpFrom_ValueChanged(sender As Object, e As EventArgs) Handles dpFrom.ValueChanged
        Console.WriteLine("ValueChanged")
        RefreshList()
    End Sub

    ''' <summary>
    ''' Deletes every selected activity after one Yes/No confirmation that states the count.
    ''' Choosing No returns without touching the list.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim indexSelected As Integer
        Dim selectionCount As Integer
        Dim dioRet As DialogResult

        sqlite_conn.ConnectionString = "Data Source=" & GlobalVariables.currentTimerFile & ";Version=3;"
        If ListView1.SelectedItems.Count > 0 Then
            selectionCount = ListView1.SelectedItems.Count
            dioRet = MessageBox.Show("Are you sure you want to delete the " & selectionCount & " selected activities?",
                                     "Confirm Deletion",
                                     MessageBoxButtons.YesNo)

            If dioRet = DialogResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                ' The connection is opened and closed once per item. If one ID fails, the error is
                ' shown and the loop moves on to the remaining selected items.
                For indexSelected = 0 To ListView1.SelectedItems.Count - 1
                    Try
                        sqlite_conn.Open()
                        sqlite_cmd = sqlite_conn.CreateCommand()
                        sqlite_cmd.CommandType = CommandType.Text
                        ' The ID comes from the ImageIndex that RefreshList stored. Only
                        ' ACTIVITIES rows are removed.
                        sqlite_cmd.CommandText = "DELETE FROM ACTIVITIES WHERE ID=" & ListView1.SelectedItems.Item(indexSelected).ImageIndex & ";"
                        sqlite_cmd.ExecuteNonQuery()
                        sqlite_conn.Close()
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MessageBox.Show(ex.Message, "Delete Activities Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
                    End Try

                Next
                Me.Cursor = Cursors.Default
                ' Runs once after all deletions, so the list and total drop every removed row
                ' together.
                RefreshList()
            Else
                Exit Sub
            End If

        Else
            MessageBox.Show("You did not select an activity to delete.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Loads the single selected activity into frmActivity and opens it modally. More than one
    ''' selected item is refused before any database work.
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If ListView1.SelectedItems.Count > 1 Then
            MessageBox.Show("You have selected " & ListView1.SelectedItems.Count & " items in the list. To edit an activity please select a single item.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        frmActivity.Text = "Edit Activity"
        sqlite_conn2.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & GlobalVariables.currentTimerFile
        If ListView1.Items.Count > 0 Then
            Try
                sqlite_conn2.Open()
                sqlite_cmd2 = sqlite_conn2.CreateCommand()
                sqlite_cmd2.CommandType = CommandType.Text
                ' The adapter uses sqlite_conn, whose connection string RefreshList set. Fill
                ' opens a closed connection for the read and closes it again.
                sqlite_da2 = New SQLiteDataAdapter("SELECT * FROM [ACTIVITIES] WHERE ID=" & ListView1.SelectedItems.Item(0).ImageIndex & ";", sqlite_conn)
                sqlite_da2.Fill(sqlite_dt2)
                ' The ID should match at most one row. For that row, the form's ID fields are
                ' filled from the foreign-key columns, and its Previous and Next buttons are
                ' hidden.
                For Each drow As DataRow In sqlite_dt2.Rows
                    frmActivity.txtActivityID.Text = drow("ID")
                    frmActivity.txtCustomerJobID.Text = drow("CUSTJOB ID")
                    frmActivity.txtServiceItemID.Text = drow("SERVICE ID")
                    frmActivity.txtNameID.Text = drow("NAME ID")
                    frmActivity.txtVendID.Text = drow("VEND ID")
                    frmActivity.txtClassID.Text = drow("CLASS ID")
                    ' The checkbox is set only for a stored value of exactly 1. The notice below,
                    ' however, appears for any nonzero EXPORTED value.
                    If drow("EXPORTED") = 1 Then
                        frmActivity.chkExported.Checked = True
                    Else
                        frmActivity.chkExported.Checked = False
                    End If
                    frmActivity.btnPrevious.Visible = False
                    frmActivity.btnNext.Visible = False
                    If drow("EXPORTED") Then
                        MessageBox.Show("This activity has already been exported. You can change the status to unexported if you like by unchecking ""Exported"" and clicking ""Save"".", "Edit Exported Activity", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Cursor = Cursors.Default
                        Me.Cursor = Cursors.Default
                    End If
                    ' ShowDialog blocks until frmActivity closes, so the following RefreshList
                    ' shows any changes saved there.
                    frmActivity.ShowDialog()
                    RefreshList()
                Next
                If sqlite_conn2.State = ConnectionState.Open Then
                    sqlite_conn2.Close()
                End If
                sqlite_dt2.Clear()

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show("Edit Activity Error: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If sqlite_conn2.State = ConnectionState.Open Then
                    sqlite_conn2.Close()
                End If
            End Try
            sqlite_dt2.Clear()
        End If
        If sqlite_conn2.State = ConnectionState.Open Then
            sqlite_conn2.Close()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies the selected activity as a template after confirmation. The copy shows only after the
    ''' refresh that follows a successful insert.
    ''' </summary>
    Private Sub btnUseActivity_Click(sender As Object, e As EventArgs) Handles btnUseActivity.Click
        Dim strQuery As String
        Dim dioRet As DialogResult

        If ListView1.Items.Count > 0 Then

            If ListView1.SelectedItems.Count > 1 Then
                MessageBox.Show("You have selected " & ListView1.SelectedItems.Count & " items in the list. Please select a single item.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            dioRet = MessageBox.Show("The ""Use Activity"" button creates a new time activity by making a copy of the selected activity." & vbCrLf _
                                     & vbCrLf & "In the activity copy, the duration is reset to 00:00, the date set to today's date and the notes are set to blank. This allows you to create an activity using a historical activity as a template." & vbCrLf & vbCrLf & "Would you like to continue?",
                                     "Use Activity",
                                     MessageBoxButtons.YesNo)

            If dioRet = DialogResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                ' INSERT ... SELECT copies the customer, service, payroll item, name, vendor,
                ' class and billable columns from the source row. CREATETIME is set to now,
                ' USERDATE to today, DURATION to 0, NOTE to empty, and EXPORTED and OLD ID to 0.
                ' ID and RUNNING are not listed, so they take whatever the table definition
                ' supplies.
                strQuery = "INSERT INTO ACTIVITIES " _
                    & "([CREATETIME], " _
                    & "[USERDATE], " _
                    & "[CUSTJOB ID], " _
                    & "[SERVICE ID], " _
                    & "[PAYROLL ITEM ID], " _
                    & "[DURATION], " _
                    & "[NAME ID], " _
                    & "[VEND ID], " _
                    & "[NOTE], " _
                    & "[CLASS ID], " _
                    & "[BILLABLE STATUS], " _
                    & "[EXPORTED], " _
                    & "[OLD ID]) " _
                    & "SELECT '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', " _
                    & "'" & Date.Today.ToString("yyyy-MM-dd") & "', " _
                    & "[CUSTJOB ID], " _
                    & "[SERVICE ID], " _
                    & "[PAYROLL ITEM ID], " _
                    & "0, " _
                    & "[NAME ID], " _
                    & "[VEND ID], " _
                    & "'', " _
                    & "[CLASS ID], " _
                    & "[BILLABLE STATUS], " _
                    & "0, " _
                    & "0 FROM ACTIVITIES WHERE [ID] = " & ListView1.SelectedItems.Item(0).ImageIndex & ";"
                Try

                    sqlite_conn.Open()
                    sqlite_cmd = sqlite_conn.CreateCommand()
                    sqlite_cmd.CommandType = CommandType.Text
                    sqlite_cmd.CommandText = strQuery
                    ' If the source ID no longer exists, the SELECT yields no rows and nothing is
                    ' inserted, and no exception is raised.
                    sqlite_cmd.ExecuteNonQuery()
                    sqlite_conn.Close()
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(ex.Message, "Use Activity Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
                    ' On failure the handler leaves here, skipping both the success message and
                    ' the refresh.
                    Exit Sub
                End Try

                Me.Cursor = Cursors.Default
                MessageBox.Show("The new activity has been created sucessfully.", "Activity Copied", MessageBoxButtons.OK, MessageBoxIcon.Information)
                RefreshList()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Looks up the customer/job ID of the single selected activity and opens frmCustomer modally
    ''' for that customer. chkLock is checked and the buttons are relabelled OK and Close to present
    ''' the form as read-only.
    ''' </summary>
    Private Sub btnContactInfo_Click(sender As Object, e As EventArgs) Handles btnContactInfo.Click
        If ListView1.SelectedItems.Count > 1 Then
            MessageBox.Show("You have selected " & ListView1.SelectedItems.Count & " items in the list. To view Contact Info please select a single item.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        sqlite_conn2.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & GlobalVariables.currentTimerFile
        If ListView1.Items.Count > 0 Then
            Try
                sqlite_conn2.Open()
                sqlite_cmd2 = sqlite_conn2.CreateCommand()
                sqlite_cmd2.CommandType = CommandType.Text
                ' Only the [CUSTJOB ID] column is read. It goes into frmCustomer.txtCustID, the
                ' only record data this handler passes to the form.
                sqlite_da2 = New SQLiteDataAdapter("SELECT [CUSTJOB ID] FROM [ACTIVITIES] WHERE ID=" & ListView1.SelectedItems.Item(0).ImageIndex & ";", sqlite_conn)
                sqlite_da2.Fill(sqlite_dt2)
                For Each drow As DataRow In sqlite_dt2.Rows
                    frmCustomer.Text = "Customer (Read Only)"
                    frmCustomer.chkLock.Checked = True
                    frmCustomer.txtCustID.Text = drow("CUSTJOB ID")
                    frmCustomer.btnOK.Text = "&OK"
                    frmCustomer.btnCancel.Text = "&Close"
                    frmCustomer.ShowDialog()

                Next
                If sqlite_conn2.State = ConnectionState.Open Then
                    sqlite_conn2.Close()
                End If
                sqlite_dt2.Clear()

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show("Contact Info Error: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If sqlite_conn2.State = ConnectionState.Open Then
                    sqlite_conn2.Close()
                End If
            End Try
            sqlite_dt2.Clear()
        End If
        If sqlite_conn2.State = ConnectionState.Open Then
            sqlite_conn2.Close()
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens frmActivity for a new entry with Previous and Next hidden, then refreshes once the
    ''' modal dialog closes.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        frmActivity.Text = "New Activity"
        frmActivity.btnPrevious.Visible = False
        frmActivity.btnNext.Visible = False
        frmActivity.ShowDialog()
        RefreshList()
    End Sub

    ''' <summary>
    ''' Selecting items one at a time raises SelectedIndexChanged for each. With two or more items,
    ''' the final state leaves only Delete enabled.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        Dim indexSelected As Integer
        If ListView1.Items.Count > 0 Then
            For indexSelected = 0 To ListView1.Items.Count - 1
                ListView1.Items.Item(indexSelected).Selected = True
            Next
        End If

    End Sub

    ''' <summary>
    ''' Edit, Use Activity and Contact Info need exactly one selected item, while Delete accepts one
    ''' or more. Export is not toggled here because its handler checks the selection itself.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Select Case ListView1.SelectedItems.Count
            Case 0
                btnEdit.Enabled = False
                btnDelete.Enabled = False
                btnUseActivity.Enabled = False
                btnContactInfo.Enabled = False
            Case 1
                btnEdit.Enabled = True
                btnDelete.Enabled = True
                btnUseActivity.Enabled = True
                btnContactInfo.Enabled = True
            Case Is > 1
                btnEdit.Enabled = False
                btnDelete.Enabled = True
                btnUseActivity.Enabled = False
                btnContactInfo.Enabled = False
        End Select
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshList()
    End Sub

    ''' <summary>
    ''' Each preset sets dpFrom and then dpTo, and each assignment that changes a value raises
    ''' ValueChanged and runs RefreshList. A refresh can therefore run between the two assignments
    ''' with the new From and the old To. The explicit RefreshList at the end of each case runs on
    ''' the final pair.
    ''' </summary>
    Private Sub cboDates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDates.SelectedIndexChanged
        Dim dStartDate As Date
        Dim dEndDate As Date
        Select Case cboDates.SelectedItem.ToString
            Case "Today"
                dpFrom.Value = Date.Today
                dpTo.Value = Date.Today
                RefreshList()
            Case "This Week"
                ' This is a rolling seven days starting today, not a calendar week: from day D to
                ' day D+6. The AddSeconds(1) is lost when the value goes through
                ' ToShortDateString, so the result is midnight.
                dStartDate = CDate(Date.Today.AddDays(0).ToShortDateString)
                dEndDate = CDate(Date.Today.AddDays(6).AddSeconds(1).ToShortDateString)
                dpFrom.Value = dStartDate
                dpTo.Value = dEndDate
                RefreshList()

            Case "This Month"
                ' Runs from day 1 to the month's last day. DaysInMonth gives, for example, 28 or
                ' 29 for month 2 depending on the year.
                Dim daysInMonth As Integer = System.DateTime.DaysInMonth(Date.Today.Year, Date.Today.Month)
                dpFrom.Value = New Date(Date.Today.Year, Date.Today.Month, 1)
                dpTo.Value = New Date(Date.Today.Year, Date.Today.Month, daysInMonth)
                RefreshList()
            Case "This Quarter"
                Dim currentDate As Date = Date.Now
                ' Integer division maps months to quarter start months. For month 8, ((8-1)\3)*3+1
                ' = 7, so the quarter runs from month 7 day 1 to month 9 day DaysInMonth(year, 9)
                ' = 30.
                Dim startMonthOfCurrentQuarter As Integer = ((currentDate.Month - 1) \ 3) * 3 + 1

                Dim startOfQuarter = New Date(currentDate.Year, startMonthOfCurrentQuarter, 1)

                Dim endOfQuarter = New Date(currentDate.Year, startMonthOfCurrentQuarter + 2, System.DateTime.DaysInMonth(currentDate.Year, startMonthOfCurrentQuarter + 2))

                dpFrom.Value = (CDate(startOfQuarter.ToShortDateString))
                dpTo.Value = (CDate(endOfQuarter.ToShortDateString))
                RefreshList()

            Case "Yesterday"
                ' A short-date String is assigned to Value and relies on implicit conversion back
                ' to Date in the current culture.
                dpFrom.Value = Date.Today.AddDays(-1).ToShortDateString
                dpTo.Value = Date.Today.AddDays(-1).ToShortDateString
                RefreshList()
            Case "Last Week"
                ' Covers the seven days from D-7 through yesterday. The added second disappears in
                ' the short-date round trip.
                dStartDate = CDate(Date.Today.AddDays(-7).ToShortDateString)
                dEndDate = CDate(Date.Today.AddDays(-1).AddSeconds(1).ToShortDateString)

                dpFrom.Value = dStartDate
                dpTo.Value = dEndDate
                RefreshList()
            Case "Last Month"
                ' DateAdd handles the year rollover. In month 1 this gives month 12 of the
                ' previous year, whose first and last days become the range.
                Dim lastMonth As Date = DateAdd("m", -1, Date.Today)
                Dim daysInMonth As Integer = System.DateTime.DaysInMonth(lastMonth.Year, lastMonth.Month)
                dpFrom.Value = New Date(lastMonth.Year, lastMonth.Month, 1)
                dpTo.Value = New Date(lastMonth.Year, lastMonth.Month, daysInMonth)
                RefreshList()

            Case "Last Quarter"
                ' Get the current time
                Dim currentDate = Date.Now

                ' Subtract three months from the current date.
                Dim previousThreeMonths = currentDate.AddMonths(-3)

                ' Determine the quarter of the three months previous.
                Dim previousQuarter As Integer = ((previousThreeMonths.Month - 1) \ 3) + 1

                ' First day of the previous calendar Quarter
                Dim firstDateOfPreviousQuarter = (New DateTime(previousThreeMonths.Year, (previousQuarter - 1) * 3 + 1, 1))

                ' Calculate the last day of the previous calendar Quarter
                Dim dateInTermsOfPreviousQuarter = firstDateOfPreviousQuarter.AddMonths(3)
                ' Worked example: in month 2, going back three months gives month 11 of the
                ' previous year, which is quarter ((11-1)\3)+1 = 4. The quarter starts on month 10
                ' day 1, three months later is month 1 day 1 of the current year, and one day
                ' earlier is month 12 day 31.
                Dim lastDayOfPreviousQuarter = dateInTermsOfPreviousQuarter.AddDays(-1)

                ' The round trip through ToShortDateString and CDate drops any time of day, so the
                ' pickers hold midnight values.
                dpFrom.Value = (CDate(firstDateOfPreviousQuarter.ToShortDateString))
                dpTo.Value = (CDate(lastDayOfPreviousQuarter.ToShortDateString))
                RefreshList()
        End Select
    End Sub

    ''' <summary>
    ''' Double-clicking a row goes through the same single-selection checks and edit flow as the
    ''' Edit button.
    ''' </summary>
    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        btnEdit_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Passes the selected activity IDs to frmDatePicker and opens it modally, with its
    ''' selected-items export option shown and checked.
    ''' </summary>
    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Dim indexSelected As Integer
        Dim exportString As String

        If ListView1.SelectedItems.Count > 0 Then
            exportString = ""
            For indexSelected = 0 To ListView1.SelectedItems.Count - 1
                ' Each ID is followed by a pipe, so selecting IDs 12 and 15 produces "12|15|" with
                ' a trailing separator.
                exportString = exportString & ListView1.SelectedItems.Item(indexSelected).ImageIndex & "|"
            Next
            frmDatePicker.chkExportTypeSelected.Visible = True
            frmDatePicker.txtExportIDs.Text = exportString
            frmDatePicker.chkExportTypeSelected.Checked = True
            frmDatePicker.ShowDialog()
        Else
            MessageBox.Show("You did not select an activity to export.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
