' Builds a tab-separated .iif text export of timer activities from the SQLite timer database, and
' can then flag those activities as exported. The OK handler selects activities either by a
' cut-off date or by a pipe-separated ID list. It gathers the distinct customer, item, name,
' vendor and class IDs those activities use, and turns each referenced table into its own text
' section with a header row. Per-user registry flags decide which sections reach the file, and
' activity rows get their names through lookups on a second connection. The form-level
' connections, adapters and tables are shared by every section, so each section opens, fills,
' closes and clears them before the next one starts.
Imports System.Data.SQLite
Imports Microsoft.Win32

Public Class frmDatePicker

    'SQL Related Variables
    Dim sqlite_conn As New SQLiteConnection
    ''' <summary>
    ''' The second connection is used only for the per-activity name lookups inside the TIMEACT
    ''' loop, where it is opened and closed around each lookup. The first connection carries every
    ''' other query and the final UPDATE. Both point at the same database file.
    ''' </summary>
    Dim sqlite_conn2 As New SQLiteConnection
    Dim sqlite_cmd As SQLiteCommand
    Dim sqlite_cmd2 As SQLiteCommand
    ''' <summary>
    ''' One table is refilled by every section and cleared after it. Clear removes rows but keeps
    ''' columns, so columns from earlier queries pile up in it. Values are read by column name, so
    ''' the leftovers do not disturb later sections.
    ''' </summary>
    Dim sqlite_dt As New DataTable
    ''' <summary>
    ''' Holds the single-column NAME results of the lookups made for one activity; it is cleared
    ''' after each lookup so one activity's name cannot leak into the next.
    ''' </summary>
    Dim sqlite_dt2 As New DataTable
    Dim sqlite_da As New SQLiteDataAdapter
    Dim sqlite_da2 As New SQLiteDataAdapter

    ''' <summary>
    ''' Per-user settings key that holds the section exclusion flags; opened writable and created
    ''' when absent.
    ''' </summary>
    Dim regKey As RegistryKey

    ''' <summary>
    ''' Runs the whole export in one pass: build the activity filter, collect referenced IDs, build
    ''' each section's text, build the TIMEACT rows, confirm any re-export, widen the class list to
    ''' parent classes, assemble the file text by the registry flags, save, then optionally flag
    ''' rows. A failed early section is reported and skipped; a TIMEACT failure ends the handler
    ''' before any file is written.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The wait cursor is kept for the long query run; each message box below resets it to
        ' default first and sets it back afterwards so the user sees a normal pointer while
        ' answering.
        Me.Cursor = Cursors.WaitCursor

        ' Kept as a Date so the no-activities message can show the cut-off in the user's short
        ' date form, while strChosenDate carries the SQL form.
        Dim strChosenDateReadable As Date
        Dim strChosenDate, strExportWHERE As String
        Dim strExportText As String

        ' True means the section is left out of the file. TIMERHDR, CUST, EMP, VEND, CLASS and
        ' INVITEM default to excluded and TIMEACT to included.
        Dim boolExcludeTIMERHDR, boolExcludeCUST, boolExcludeEMP, boolExcludeVEND, boolExcludeCLASS, boolExcludeINVITEM, boolExcludeTIMEACT As Boolean

        ' Formatting to the short date string and parsing it back drops the time of day, so a
        ' picker value taken mid-afternoon becomes midnight of the same day before it is used as
        ' the cut-off.
        strChosenDateReadable = CDate(FormatDateTime(dtPicker.Value, DateFormat.ShortDate))
        ' A zero-padded year-month-day text compares in the same order as the dates it stands for,
        ' which the date-mode filter relies on when it compares USERDATE as text against this
        ' value.
        strChosenDate = strChosenDateReadable.ToString("yyyy-MM-dd")

        ' Opening with write access and creating the key when it is missing means regKey is never
        ' Nothing when GetValue runs below.
        Me.regKey = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
        If Me.regKey Is Nothing Then
            Me.regKey = Registry.CurrentUser.CreateSubKey("Software\QBTimer")
        End If

        'READ SETTINGS FROM REGISTRY
        boolExcludeTIMERHDR = CBool(regKey.GetValue("ExcludeTIMERHDR", True))
        ' GetValue returns the default passed to it when the named value is absent, and CBool
        ' converts whatever is stored, so a stored 0 or 1 works as well as True or False.
        boolExcludeCUST = CBool(regKey.GetValue("ExcludeCUST", True))
        boolExcludeEMP = CBool(regKey.GetValue("ExcludeEMP", True))
        boolExcludeVEND = CBool(regKey.GetValue("ExcludeVEND", True))
        boolExcludeCLASS = CBool(regKey.GetValue("ExcludeCLASS", True))
        boolExcludeINVITEM = CBool(regKey.GetValue("ExcludeINVITEM", True))
        ' With no stored settings at all, this is the one flag that is False, so the file holds
        ' only the !TIMEACT section.
        boolExcludeTIMEACT = CBool(regKey.GetValue("ExcludeTIMEACT", False))

        ' Starts empty; every path below either fills it or leaves the handler before any query
        ' uses it.
        strExportWHERE = ""

        'Create strExportWHERE
        If chkExportTypeSelected.Checked = True Then
            ' Selected mode: the ID text must hold something besides spaces, otherwise the handler
            ' stops with a message before the form closes or any query runs.
            If Len(Trim(txtExportIDs.Text)) = 0 Then
                Me.Cursor = Cursors.Default
                MessageBox.Show("No unexported activities were provided.", "Nothing Provided", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                'Remove trailing | from txtExportIDs.Text if necessary
                If Strings.Right(txtExportIDs.Text, 1) = "|" Then
                    ' Dropping one trailing pipe stops Split from yielding an empty last piece,
                    ' which would otherwise become an extra ACTIVITIES.ID=0 term.
                    txtExportIDs.Text = Strings.Left(txtExportIDs.Text, Len(txtExportIDs.Text) - 1)
                End If

                'Break apart txtExportIDs.Text to create individual WHERE clause items
                Dim arrTempText As Array = Split(txtExportIDs.Text, "|")

                'Check if the array has anything in it
                If UBound(arrTempText) < 0 Then
                    'Array is empty
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("No unexported activities were provided.", "Nothing Provided", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    'Array contains data to parse
                    strExportWHERE = "DURATION>0 AND ("
                    ' Val reads the leading number of each piece and gives 0 when there is none,
                    ' so each term holds a number. For example, "12|15" gives "DURATION>0 AND
                    ' (ACTIVITIES.ID=12 OR ACTIVITIES.ID=15 OR " before the trim below.
                    For i = LBound(arrTempText) To UBound(arrTempText)
                        strExportWHERE = strExportWHERE & "ACTIVITIES.ID=" & Val(arrTempText(i)) & " OR "
                    Next
                    ' Every term was followed by " OR ", so cutting the last four characters
                    ' leaves "ACTIVITIES.ID=12 OR ACTIVITIES.ID=15" and the closing parenthesis
                    ' completes the group.
                    If Strings.Right(strExportWHERE, 4) = " OR " Then strExportWHERE = Strings.Left(strExportWHERE, Len(strExportWHERE) - 4)
                    strExportWHERE = strExportWHERE & ")"

                End If
            End If
        Else
            ' Date mode: only unflagged activities with time recorded, dated on or before the
            ' cut-off. Because EXPORTED=0 is part of this filter, the already-exported count taken
            ' later stays zero in this mode.
            strExportWHERE = "EXPORTED=0 AND DURATION>0 AND USERDATE<='" & strChosenDate & "'"
        End If

        'close form
        Me.Hide()
        ' The form is hidden and closed before the queries start. Every control value needed later
        ' has been copied into locals above, and the rest of the handler keeps running after this
        ' call.
        Me.Close()

        'Export Activities
        'http://quickbooks.intuit.com/community/en_us/Accounting/How-to-import-and-export-time-activites-or-employee-timecards-or-paychecks

        Console.WriteLine("ACTIVITIES WHERE CLAUSE: " & strExportWHERE)

        ' Collects the sections in their output order. It stays empty until the registry flags are
        ' applied after every section is built.
        strExportText = ""

        ' Both connections use the same database path from currentTimerFile, so the name lookups
        ' see the same data as the outer queries.
        sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"
        sqlite_conn2.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"

        'CUSTs
        Dim strTempCustID As String = ""    'Used for any record with an ID
        ' Distinct customer IDs of the matched activities become an "ID=a OR ID=b" clause for the
        ' CUST query. This pass also checks whether any activity matched at all.
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT DISTINCT [CUSTJOB ID] FROM ACTIVITIES WHERE " & strExportWHERE & ";", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            ' No matching activity ends the export in both modes: connection closed, cursor
            ' restored, no file written and no flags changed.
            If sqlite_dt.Rows.Count = 0 Then
                sqlite_dt.Clear()
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
                Me.Cursor = Cursors.Default
                MessageBox.Show("No unexported activities with a duration greater than zero were found for activities on or before " & CStr(strChosenDateReadable) & ".", "No Activities Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
                Exit Sub
            Else
                For Each sqlite_row As DataRow In sqlite_dt.Rows
                    ' Rows holding customer IDs 3 and 7 give "ID=3 OR ID=7 OR ", which the trim on
                    ' the next statement reduces to "ID=3 OR ID=7".
                    strTempCustID = strTempCustID & "ID=" & sqlite_row.Item("CUSTJOB ID") & " OR "
                Next
            End If
            If Strings.Right(strTempCustID, 4) = " OR " Then strTempCustID = Strings.Left(strTempCustID, Len(strTempCustID) - 4)
            Console.WriteLine("CUST ID's: " & strTempCustID)
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            ' A failed section is reported and the export goes on with whatever text was built so
            ' far. The wait cursor is put back because more queries follow. The same pattern
            ' repeats in every section but TIMEACT, whose failure ends the export.
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities Get CUST ID's: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        ' The extra Clear after the Try also runs when the catch fired, so a partly filled table
        ' never feeds the next section.
        sqlite_dt.Clear()

        'INVITEMs
        Dim strTempInvitemID As String = ""
        ' Distinct service IDs become the ID clause for the INVITEM query. Unlike EMP and VEND,
        ' that query runs without an empty-list check.
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT DISTINCT [SERVICE ID] FROM ACTIVITIES WHERE " & strExportWHERE & ";", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            For Each sqlite_row As DataRow In sqlite_dt.Rows
                strTempInvitemID = strTempInvitemID & "ID=" & sqlite_row.Item("SERVICE ID") & " OR "
            Next
            If Strings.Right(strTempInvitemID, 4) = " OR " Then strTempInvitemID = Strings.Left(strTempInvitemID, Len(strTempInvitemID) - 4)
            Console.WriteLine("INVITEM ID's: " & strTempInvitemID)
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities Get INVITEM ID's: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()

        'NAMEs
        Dim strTempNameID As String = ""
        ' Distinct NAME IDs feed the EMP query. Zero is skipped so that activities without a name
        ' add no term.
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT DISTINCT [NAME ID] FROM ACTIVITIES WHERE " & strExportWHERE & ";", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            For Each sqlite_row As DataRow In sqlite_dt.Rows
                ' CInt lets the stored value be compared as a number; a value of zero or less adds
                ' nothing to the clause.
                If CInt(sqlite_row.Item("NAME ID")) > 0 Then
                    strTempNameID = strTempNameID & "ID=" & sqlite_row.Item("NAME ID") & " OR "
                End If
            Next
            If Strings.Right(strTempNameID, 4) = " OR " Then strTempNameID = Strings.Left(strTempNameID, Len(strTempNameID) - 4)
            Console.WriteLine("NAME ID's: " & strTempNameID)
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities Get NAME ID's: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()

        End Try
        sqlite_dt.Clear()

        'Vendor Check
        Dim strTempVendID As String = ""
        ' Set when any matched activity has a positive vendor ID. It later prefixes the
        ' save-success message with the vendor import warning.
        Dim boolVendActivities As Boolean = False
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT DISTINCT [VEND ID] FROM ACTIVITIES WHERE " & strExportWHERE & ";", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            For Each sqlite_row As DataRow In sqlite_dt.Rows
                ' Zero vendor IDs are skipped just as zero NAME IDs are, so strTempVendID stays
                ' empty when no activity has a vendor, and the VEND section is not queried.
                If CInt(sqlite_row.Item("VEND ID")) > 0 Then
                    boolVendActivities = True
                    strTempVendID = strTempVendID & "ID=" & sqlite_row.Item("VEND ID") & " OR "
                End If
            Next
            If Strings.Right(strTempVendID, 4) = " OR " Then strTempVendID = Strings.Left(strTempVendID, Len(strTempVendID) - 4)
            Console.WriteLine("VEND ID's: " & strTempVendID)
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities Get VEND ID's: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()

        'CLASSes
        Dim strTempClassID As String = ""
        ' Distinct class IDs become the ID part of the CLASS query run after TIMEACT, where parent
        ' class names are added to it by name.
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT DISTINCT [CLASS ID] FROM ACTIVITIES WHERE " & strExportWHERE & ";", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            For Each sqlite_row As DataRow In sqlite_dt.Rows
                strTempClassID = strTempClassID & "ID=" & sqlite_row.Item("CLASS ID") & " OR "
            Next
            If Strings.Right(strTempClassID, 4) = " OR " Then strTempClassID = Strings.Left(strTempClassID, Len(strTempClassID) - 4)
            Console.WriteLine("CLASS ID's: " & strTempClassID)
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities Get CLASS ID's: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()
        Console.WriteLine(strTempCustID)
        Console.WriteLine(strTempInvitemID)
        Console.WriteLine(strTempNameID)
        Console.WriteLine(strTempVendID)
        Console.WriteLine(strTempClassID)

        'TIMERHDR
        Dim strTimerhdr As String = ""
        ' The TIMERHDR table supplies the file's header section. All of its rows are read with no
        ' filter.
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT * FROM [TIMERHDR];", sqlite_conn)
            Console.WriteLine("SELECT * FROM [TIMERHDR];")
            sqlite_da.Fill(sqlite_dt)
            ' The header line is written before the row check, and an empty table resets the whole
            ' string to "", so there is never a header-only TIMERHDR section.
            strTimerhdr = strTimerhdr & "!TIMERHDR" & vbTab & "VER" & vbTab & "REL" & vbTab & "COMPANYNAME" & vbTab & "IMPORTEDBEFORE" & vbTab & "FROMTIMER" & vbTab & "COMPANYCREATETIME" & vbCrLf
            If sqlite_dt.Rows.Count = 0 Then
                strTimerhdr = ""
            Else
                For Each sqlite_row As DataRow In sqlite_dt.Rows
                    ' IMPORTEDBEFORE goes through IntToYN, while FROMTIMER is the literal "Y" for
                    ' every row. Column order must match the header line above.
                    strTimerhdr = strTimerhdr & sqlite_row.Item("TIMERHDR") & vbTab & sqlite_row.Item("VER") & vbTab & sqlite_row.Item("REL") & vbTab & sqlite_row.Item("COMPANYNAME") & vbTab & IntToYN(CInt(sqlite_row.Item("IMPORTEDBEFORE"))) & vbTab & "Y" & vbTab & sqlite_row.Item("COMPANYCREATETIME") & vbCrLf
                Next
            End If
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities TIMERHDR: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()

        'CUST
        Dim strCUSTs As String = ""
        ' Customer records named by the ID clause built earlier. This section is added to the file
        ' even when no row comes back, in which case it is the header line alone.
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            'Used for all CUST records
            sqlite_da = New SQLiteDataAdapter("SELECT * FROM [CUST] WHERE " & strTempCustID & ";", sqlite_conn)
            Console.WriteLine("SELECT * FROM [CUST] WHERE " & strTempCustID & ";")
            sqlite_da.Fill(sqlite_dt)
            ' Header and row lines must list the same columns in the same order. Adding or
            ' removing a field means editing both lines together.
            strCUSTs = strCUSTs & "!CUST" & vbTab & "NAME" & vbTab & "REFNUM" & vbTab & "TIMESTAMP" & vbTab & "BADDR1" & vbTab & "BADDR2" & vbTab & "BADDR3" & vbTab & "BADDR4" & vbTab & "BADDR5" & vbTab & "SADDR1" & vbTab & "SADDR2" & vbTab & "SADDR3" & vbTab & "SADDR4" & vbTab & "SADDR5" & vbTab & "PHONE1" & vbTab & "PHONE2" & vbTab & "FAXNUM" & vbTab & "CONT1" & vbTab & "CONT2" & vbTab & "CTYPE" & vbTab & "TERMS" & vbTab & "TAXABLE" & vbTab & "LIMIT" & vbTab & "RESALENUM" & vbTab & "REP" & vbTab & "TAXITEM" & vbTab & "NOTEPAD" & vbTab & "SALUTATION" & vbTab & "COMPANYNAME" & vbTab & "FIRSTNAME" & vbTab & "MIDINIT" & vbTab & "LASTNAME" & vbTab & "CUSTFLD1" & vbTab & "CUSTFLD2" & vbTab & "CUSTFLD3" & vbTab & "CUSTFLD4" & vbTab & "CUSTFLD5" & vbTab & "CUSTFLD6" & vbTab & "CUSTFLD7" & vbTab & "CUSTFLD8" & vbTab & "CUSTFLD9" & vbTab & "CUSTFLD10" & vbTab & "CUSTFLD11" & vbTab & "CUSTFLD12" & vbTab & "CUSTFLD13" & vbTab & "CUSTFLD14" & vbTab & "CUSTFLD15" & vbTab & "JOBDESC" & vbTab & "JOBTYPE" & vbTab & "JOBSTATUS" & vbTab & "JOBSTART" & vbTab & "JOBPROJEND" & vbTab & "JOBEND" & vbTab & "HIDDEN" & vbTab & "DELCOUNT" & vbCrLf
            For Each sqlite_row As DataRow In sqlite_dt.Rows
                ' TAXABLE and HIDDEN pass through IntToYN; every other column is written as
                ' stored.
                strCUSTs = strCUSTs & sqlite_row.Item("CUST") & vbTab & sqlite_row.Item("NAME") & vbTab & sqlite_row.Item("REFNUM") & vbTab & sqlite_row.Item("TIMESTAMP") & vbTab & sqlite_row.Item("BADDR1") & vbTab & sqlite_row.Item("BADDR2") & vbTab & sqlite_row.Item("BADDR3") & vbTab & sqlite_row.Item("BADDR4") & vbTab & sqlite_row.Item("BADDR5") & vbTab & sqlite_row.Item("SADDR1") & vbTab & sqlite_row.Item("SADDR2") & vbTab & sqlite_row.Item("SADDR3") & vbTab & sqlite_row.Item("SADDR4") & vbTab & sqlite_row.Item("SADDR5") & vbTab & sqlite_row.Item("PHONE1") & vbTab & sqlite_row.Item("PHONE2") & vbTab & sqlite_row.Item("FAXNUM") & vbTab & sqlite_row.Item("CONT1") & vbTab & sqlite_row.Item("CONT2") & vbTab & sqlite_row.Item("CTYPE") & vbTab & sqlite_row.Item("TERMS") & vbTab & IntToYN(CInt(sqlite_row.Item("TAXABLE"))) & vbTab & sqlite_row.Item("LIMIT") & vbTab & sqlite_row.Item("RESALENUM") & vbTab & sqlite_row.Item("REP") & vbTab & sqlite_row.Item("TAXITEM") & vbTab & sqlite_row.Item("NOTEPAD") & vbTab & sqlite_row.Item("SALUTATION") & vbTab & sqlite_row.Item("COMPANYNAME") & vbTab & sqlite_row.Item("FIRSTNAME") & vbTab & sqlite_row.Item("MIDINIT") & vbTab & sqlite_row.Item("LASTNAME") & vbTab & sqlite_row.Item("CUSTFLD1") & vbTab & sqlite_row.Item("CUSTFLD2") & vbTab & sqlite_row.Item("CUSTFLD3") & vbTab & sqlite_row.Item("CUSTFLD4") & vbTab & sqlite_row.Item("CUSTFLD5") & vbTab & sqlite_row.Item("CUSTFLD6") & vbTab & sqlite_row.Item("CUSTFLD7") & vbTab & sqlite_row.Item("CUSTFLD8") & vbTab & sqlite_row.Item("CUSTFLD9") & vbTab & sqlite_row.Item("CUSTFLD10") & vbTab & sqlite_row.Item("CUSTFLD11") & vbTab & sqlite_row.Item("CUSTFLD12") & vbTab & sqlite_row.Item("CUSTFLD13") & vbTab & sqlite_row.Item("CUSTFLD14") & vbTab & sqlite_row.Item("CUSTFLD15") & vbTab & sqlite_row.Item("JOBDESC") & vbTab & sqlite_row.Item("JOBTYPE") & vbTab & sqlite_row.Item("JOBSTATUS") & vbTab & sqlite_row.Item("JOBSTART") & vbTab & sqlite_row.Item("JOBPROJEND") & vbTab & sqlite_row.Item("JOBEND") & vbTab & IntToYN(CInt(sqlite_row.Item("HIDDEN"))) & vbTab & sqlite_row.Item("DELCOUNT") & vbCrLf
            Next
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities CUST:  " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()

        'EMP
        Dim strEMPs As String = ""
        Dim intEMPs As Integer = 0
        ' The query runs only when at least one positive NAME ID was found, because an empty list
        ' would leave nothing after WHERE. Otherwise intEMPs stays 0 and the section is left out.
        If strTempNameID <> "" Then
            Try
                sqlite_conn.Open()
                sqlite_cmd = sqlite_conn.CreateCommand
                sqlite_cmd.CommandType = CommandType.Text
                sqlite_da = New SQLiteDataAdapter("SELECT * FROM [EMP] WHERE " & strTempNameID & ";", sqlite_conn)
                Console.WriteLine("SELECT * FROM [EMP] WHERE " & strTempNameID & ";")
                sqlite_da.Fill(sqlite_dt)
                ' The row count decides later whether strEMPs is added, so an EMP query that
                ' returns nothing adds no header-only section.
                intEMPs = sqlite_dt.Rows.Count
                Console.WriteLine("CUST RECORD COUNT: " & sqlite_dt.Rows.Count)
                strEMPs = strEMPs & "!EMP" & vbTab & "NAME" & vbTab & "REFNUM" & vbTab & "TIMESTAMP" & vbTab & "INIT" & vbTab & "ADDR1" & vbTab & "ADDR2" & vbTab & "ADDR3" & vbTab & "ADDR4" & vbTab & "ADDR5" & vbTab & "SSNO" & vbTab & "PHONE1" & vbTab & "PHONE2" & vbTab & "NOTEPAD" & vbTab & "FIRSTNAME" & vbTab & "MIDINIT" & vbTab & "LASTNAME" & vbTab & "SALUTATION" & vbTab & "CUSTFLD1" & vbTab & "CUSTFLD2" & vbTab & "CUSTFLD3" & vbTab & "CUSTFLD4" & vbTab & "CUSTFLD5" & vbTab & "CUSTFLD6" & vbTab & "CUSTFLD7" & vbTab & "CUSTFLD8" & vbTab & "CUSTFLD9" & vbTab & "CUSTFLD10" & vbTab & "CUSTFLD11" & vbTab & "CUSTFLD12" & vbTab & "CUSTFLD13" & vbTab & "CUSTFLD14" & vbTab & "CUSTFLD15" & vbTab & "HIDDEN" & vbTab & "DELCOUNT" & vbCrLf
                For Each sqlite_row As DataRow In sqlite_dt.Rows
                    strEMPs = strEMPs & sqlite_row.Item("EMP") & vbTab & sqlite_row.Item("NAME") & vbTab & sqlite_row.Item("REFNUM") & vbTab & sqlite_row.Item("TIMESTAMP") & vbTab & sqlite_row.Item("INIT") & vbTab & sqlite_row.Item("ADDR1") & vbTab & sqlite_row.Item("ADDR2") & vbTab & sqlite_row.Item("ADDR3") & vbTab & sqlite_row.Item("ADDR4") & vbTab & sqlite_row.Item("ADDR5") & vbTab & sqlite_row.Item("SSNO") & vbTab & sqlite_row.Item("PHONE1") & vbTab & sqlite_row.Item("PHONE2") & vbTab & sqlite_row.Item("NOTEPAD") & vbTab & sqlite_row.Item("FIRSTNAME") & vbTab & sqlite_row.Item("MIDINIT") & vbTab & sqlite_row.Item("LASTNAME") & vbTab & sqlite_row.Item("SALUTATION") & vbTab & sqlite_row.Item("CUSTFLD1") & vbTab & sqlite_row.Item("CUSTFLD2") & vbTab & sqlite_row.Item("CUSTFLD3") & vbTab & sqlite_row.Item("CUSTFLD4") & vbTab & sqlite_row.Item("CUSTFLD5") & vbTab & sqlite_row.Item("CUSTFLD6") & vbTab & sqlite_row.Item("CUSTFLD7") & vbTab & sqlite_row.Item("CUSTFLD8") & vbTab & sqlite_row.Item("CUSTFLD9") & vbTab & sqlite_row.Item("CUSTFLD10") & vbTab & sqlite_row.Item("CUSTFLD11") & vbTab & sqlite_row.Item("CUSTFLD12") & vbTab & sqlite_row.Item("CUSTFLD13") & vbTab & sqlite_row.Item("CUSTFLD14") & vbTab & sqlite_row.Item("CUSTFLD15") & vbTab & IntToYN(CInt(sqlite_row.Item("HIDDEN"))) & vbTab & sqlite_row.Item("DELCOUNT") & vbCrLf
                Next
                If sqlite_conn.State = ConnectionState.Open Then
                    sqlite_conn.Close()
                End If
                sqlite_dt.Clear()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show("ExportTimeActivities EMP: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.WaitCursor
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
            End Try
            sqlite_dt.Clear()
        Else
            intEMPs = 0
        End If

        'VEND
        Dim strVENDs As String = ""
        Dim intVENDs As Integer = 0
        ' Same guard as EMP: without a positive vendor ID, no VEND query runs and intVENDs stays
        ' 0.
        If strTempVendID <> "" Then
            Try
                sqlite_conn.Open()
                sqlite_cmd = sqlite_conn.CreateCommand
                sqlite_cmd.CommandType = CommandType.Text
                Console.WriteLine("LOC1 SELECT * FROM [VEND] WHERE " & strTempVendID & ";")
                sqlite_da = New SQLiteDataAdapter("SELECT * FROM [VEND] WHERE " & strTempVendID & ";", sqlite_conn)
                sqlite_da.Fill(sqlite_dt)
                intVENDs = sqlite_dt.Rows.Count
                Console.WriteLine("VEND RECORD COUNT: " & sqlite_dt.Rows.Count)
                strVENDs = strVENDs & "!VEND" & vbTab & "NAME" & vbTab & "REFNUM" & vbTab & "TIMESTAMP" & vbTab & "PRINTAS" & vbTab & "ADDR1" & vbTab & "ADDR2" & vbTab & "ADDR3" & vbTab & "ADDR4" & vbTab & "ADDR5" & vbTab & "VTYPE" & vbTab & "CONT1" & vbTab & "CONT2" & vbTab & "PHONE1" & vbTab & "PHONE2" & vbTab & "FAXNUM" & vbTab & "NOTE" & vbTab & "TAXID" & vbTab & "LIMIT" & vbTab & "TERMS" & vbTab & "NOTEPAD" & vbTab & "SALUTATION" & vbTab & "COMPANYNAME" & vbTab & "FIRSTNAME" & vbTab & "MIDINIT" & vbTab & "LASTNAME" & vbTab & "CUSTFLD1" & vbTab & "CUSTFLD2" & vbTab & "CUSTFLD3" & vbTab & "CUSTFLD4" & vbTab & "CUSTFLD5" & vbTab & "CUSTFLD6" & vbTab & "CUSTFLD7" & vbTab & "CUSTFLD8" & vbTab & "CUSTFLD9" & vbTab & "CUSTFLD10" & vbTab & "CUSTFLD11" & vbTab & "CUSTFLD12" & vbTab & "CUSTFLD13" & vbTab & "CUSTFLD14" & vbTab & "CUSTFLD15" & vbTab & "1099" & vbTab & "HIDDEN" & vbTab & "DELCOUNT" & vbCrLf
                For Each sqlite_row As DataRow In sqlite_dt.Rows
                    ' Both the 1099 flag and HIDDEN pass through IntToYN. Column order matches the
                    ' !VEND header line above.
                    strVENDs = strVENDs & sqlite_row.Item("VEND") & vbTab & sqlite_row.Item("NAME") & vbTab & sqlite_row.Item("REFNUM") & vbTab & sqlite_row.Item("TIMESTAMP") & vbTab & sqlite_row.Item("PRINTAS") & vbTab & sqlite_row.Item("ADDR1") & vbTab & sqlite_row.Item("ADDR2") & vbTab & sqlite_row.Item("ADDR3") & vbTab & sqlite_row.Item("ADDR4") & vbTab & sqlite_row.Item("ADDR5") & vbTab & sqlite_row.Item("VTYPE") & vbTab & sqlite_row.Item("CONT1") & vbTab & sqlite_row.Item("CONT2") & vbTab & sqlite_row.Item("PHONE1") & vbTab & sqlite_row.Item("PHONE2") & vbTab & sqlite_row.Item("FAXNUM") & vbTab & sqlite_row.Item("NOTE") & vbTab & sqlite_row.Item("TAXID") & vbTab & sqlite_row.Item("LIMIT") & vbTab & sqlite_row.Item("TERMS") & vbTab & sqlite_row.Item("NOTEPAD") & vbTab & sqlite_row.Item("SALUTATION") & vbTab & sqlite_row.Item("COMPANYNAME") & vbTab & sqlite_row.Item("FIRSTNAME") & vbTab & sqlite_row.Item("MIDINIT") & vbTab & sqlite_row.Item("LASTNAME") & vbTab & sqlite_row.Item("CUSTFLD1") & vbTab & sqlite_row.Item("CUSTFLD2") & vbTab & sqlite_row.Item("CUSTFLD3") & vbTab & sqlite_row.Item("CUSTFLD4") & vbTab & sqlite_row.Item("CUSTFLD5") & vbTab & sqlite_row.Item("CUSTFLD6") & vbTab & sqlite_row.Item("CUSTFLD7") & vbTab & sqlite_row.Item("CUSTFLD8") & vbTab & sqlite_row.Item("CUSTFLD9") & vbTab & sqlite_row.Item("CUSTFLD10") & vbTab & sqlite_row.Item("CUSTFLD11") & vbTab & sqlite_row.Item("CUSTFLD12") & vbTab & sqlite_row.Item("CUSTFLD13") & vbTab & sqlite_row.Item("CUSTFLD14") & vbTab & sqlite_row.Item("CUSTFLD15") & vbTab & IntToYN(CInt(sqlite_row.Item("1099"))) & vbTab & IntToYN(CInt(sqlite_row.Item("HIDDEN"))) & vbTab & sqlite_row.Item("DELCOUNT") & vbCrLf
                Next
                If sqlite_conn.State = ConnectionState.Open Then
                    sqlite_conn.Close()
                End If
                sqlite_dt.Clear()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show("ExportTimeActivities VEND: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.WaitCursor
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
            End Try
            sqlite_dt.Clear()
        Else
            intVENDs = 0
        End If

        'INVITEM
        Dim strInvitems As String = ""
        ' Item records for the distinct service IDs gathered earlier, appended to the file only
        ' when INVITEM is not excluded.
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT * FROM [INVITEM] WHERE " & strTempInvitemID & ";", sqlite_conn)
            Console.WriteLine("SELECT * FROM [INVITEM] WHERE " & strTempInvitemID & ";")
            sqlite_da.Fill(sqlite_dt)
            strInvitems = strInvitems & "!INVITEM" & vbTab & "NAME" & vbTab & "REFNUM" & vbTab & "TIMESTAMP" & vbTab & "INVITEMTYPE" & vbTab & "DESC" & vbTab & "PURCHASEDESC" & vbTab & "ACCNT" & vbTab & "ASSETACCNT" & vbTab & "COGSACCNT" & vbTab & "QNTY" & vbTab & "VALUE" & vbTab & "PRICE" & vbTab & "COST" & vbTab & "TAXABLE" & vbTab & "PAYMETH" & vbTab & "TAXVEND" & vbTab & "PREFVEND" & vbTab & "REORDERPOINT" & vbTab & "EXTRA" & vbTab & "CUSTFLD1" & vbTab & "CUSTFLD2" & vbTab & "CUSTFLD3" & vbTab & "CUSTFLD4" & vbTab & "CUSTFLD5" & vbTab & "DEP_TYPE" & vbTab & "ISPASSEDTHRU" & vbTab & "HIDDEN" & vbTab & "DELCOUNT" & vbTab & "USEID" & vbCrLf
            For Each sqlite_row As DataRow In sqlite_dt.Rows
                ' TAXABLE, ISPASSEDTHRU and HIDDEN pass through IntToYN. The remaining fields are
                ' copied in header order.
                strInvitems = strInvitems & sqlite_row.Item("INVITEM") & vbTab & sqlite_row.Item("NAME") & vbTab & sqlite_row.Item("REFNUM") & vbTab & sqlite_row.Item("TIMESTAMP") & vbTab & sqlite_row.Item("INVITEMTYPE") & vbTab & sqlite_row.Item("DESC") & vbTab & sqlite_row.Item("PURCHASEDESC") & vbTab & sqlite_row.Item("ACCNT") & vbTab & sqlite_row.Item("ASSETACCNT") & vbTab & sqlite_row.Item("COGSACCNT") & vbTab & sqlite_row.Item("QNTY") & vbTab & sqlite_row.Item("VALUE") & vbTab & sqlite_row.Item("PRICE") & vbTab & sqlite_row.Item("COST") & vbTab & IntToYN(CInt(sqlite_row.Item("TAXABLE"))) & vbTab & sqlite_row.Item("PAYMETH") & vbTab & sqlite_row.Item("TAXVEND") & vbTab & sqlite_row.Item("PREFVEND") & vbTab & sqlite_row.Item("REORDERPOINT") & vbTab & sqlite_row.Item("EXTRA") & vbTab & sqlite_row.Item("CUSTFLD1") & vbTab & sqlite_row.Item("CUSTFLD2") & vbTab & sqlite_row.Item("CUSTFLD3") & vbTab & sqlite_row.Item("CUSTFLD4") & vbTab & sqlite_row.Item("CUSTFLD5") & vbTab & sqlite_row.Item("DEP_TYPE") & vbTab & IntToYN(CInt(sqlite_row.Item("ISPASSEDTHRU"))) & vbTab & IntToYN(CInt(sqlite_row.Item("HIDDEN"))) & vbTab & sqlite_row.Item("DELCOUNT") & vbTab & sqlite_row.Item("USEID") & vbCrLf
            Next
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities INVITEM: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()

        'TIMEACT
        Dim strTimeact, strProjs As String
        strTimeact = ""
        strProjs = ""
        ' Counts matched rows already flagged as exported. Since the date filter requires
        ' EXPORTED=0, only the selected-ID mode can make this non-zero.
        Dim intExportedCheck As Integer = 0
        ' The highest ID written, so that rows added later are not flagged exported.
        Dim lngLastID As Long = 0
        ' The row's fields are copied into these before the name lookups, so the final row line
        ' reads only locals.
        Dim strTEMPDATE, strTEMPNOTE, strTEMPDURATION, strTEMPBILLIABLE, strTEMPExported As String
        strTEMPDATE = ""
        strTEMPNOTE = ""
        strTEMPDURATION = ""
        strTEMPBILLIABLE = ""
        strTEMPExported = ""
        Dim intTEMPCust, intTEMPSvc, intTEMPEmp As Integer
        intTEMPCust = 0
        intTEMPSvc = 0
        intTEMPEmp = 0
        Dim intTEMPVend As Integer
        intTEMPVend = 0
        Dim intTEMPClass As Integer
        intTEMPClass = 0
        Dim strCustName, strEmpName, strSvcName, strClassName As String
        strCustName = ""
        strEmpName = ""
        strSvcName = ""
        strClassName = ""

        ' Builds one TIMEACT line per matched activity. Names for customer, employee or vendor,
        ' item and class are fetched one at a time through the second connection while iterating
        ' the already-filled first table.
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            ' Uses the same filter as the ID passes, so every ID referenced here was already
            ' collected for the related sections.
            sqlite_da = New SQLiteDataAdapter("SELECT ID, USERDATE, NOTE, DURATION, [BILLABLE STATUS], EXPORTED, [CUSTJOB ID], [SERVICE ID], [NAME ID], [VEND ID], [CLASS ID] FROM ACTIVITIES WHERE " & strExportWHERE & ";", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            strTimeact = strTimeact & "!TIMEACT" & vbTab & "DATE" & vbTab & "JOB" & vbTab & "EMP" & vbTab & "ITEM" & vbTab & "PITEM" & vbTab & "DURATION" & vbTab & "PROJ" & vbTab & "NOTE" & vbTab & "XFERTOPAYROLL" & vbTab & "BILLINGSTATUS" & vbCrLf

            For Each sqlite_row As DataRow In sqlite_dt.Rows
                Console.WriteLine("Location 3")

                ' Activities chosen by ID may already carry the flag; their number is shown later
                ' in the confirmation prompt.
                If sqlite_row.Item("EXPORTED") = 1 Then
                    intExportedCheck = intExportedCheck + 1
                End If
                ' Tracks the largest ID read. If IDs 5, 12 and 8 are read, lngLastID ends at 12,
                ' and the flag UPDATE then covers nothing above 12.
                If sqlite_row.Item("ID") > lngLastID Then lngLastID = sqlite_row.Item("ID")

                ' A name that this row does not have stays empty.
                strCustName = ""
                strEmpName = ""
                strSvcName = ""
                strClassName = ""

                strTEMPDATE = sqlite_row.Item("USERDATE")
                strTEMPNOTE = sqlite_row.Item("NOTE")
                strTEMPDURATION = sqlite_row.Item("DURATION")
                strTEMPBILLIABLE = sqlite_row.Item("BILLABLE STATUS")
                strTEMPExported = sqlite_row.Item("EXPORTED")
                intTEMPCust = sqlite_row.Item("CUSTJOB ID")
                intTEMPSvc = sqlite_row.Item("SERVICE ID")
                intTEMPEmp = sqlite_row.Item("NAME ID")
                intTEMPVend = sqlite_row.Item("VEND ID")
                intTEMPClass = sqlite_row.Item("CLASS ID")

                'get customer name
                sqlite_conn2.Open()
                Try
                    If sqlite_conn2.State = ConnectionState.Closed Then
                        sqlite_conn2.Open()
                    End If
                    sqlite_cmd2 = sqlite_conn2.CreateCommand
                    sqlite_cmd2.CommandType = CommandType.Text
                    ' The customer lookup runs for every row, including ID 0; when no CUST row has
                    ' that ID, no row comes back and the JOB column stays empty.
                    sqlite_da2 = New SQLiteDataAdapter("SELECT [NAME] FROM [CUST] WHERE ID=" & intTEMPCust & ";", sqlite_conn2)
                    sqlite_da2.Fill(sqlite_dt2)
                    ' If several rows share the ID, the last one read supplies the name.
                    For Each sqlite_row2 As DataRow In sqlite_dt2.Rows
                        strCustName = sqlite_row2.Item("NAME")
                    Next
                    If sqlite_conn2.State = ConnectionState.Open Then
                        sqlite_conn2.Close()
                    End If
                    sqlite_dt2.Clear()
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(ex.Message, "SQL Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Cursor = Cursors.WaitCursor
                    If sqlite_conn2.State = ConnectionState.Open Then sqlite_conn2.Close()
                End Try
                sqlite_dt2.Clear()

                'get employee name
                If intTEMPEmp > 0 Then
                    ' The employee lookup is skipped for a zero NAME ID, which leaves strEmpName
                    ' empty from the reset at the top of the row.
                    Try
                        If sqlite_conn2.State = ConnectionState.Closed Then
                            sqlite_conn2.Open()
                        End If
                        sqlite_cmd2 = sqlite_conn2.CreateCommand
                        sqlite_cmd2.CommandType = CommandType.Text
                        sqlite_da2 = New SQLiteDataAdapter("SELECT [NAME] FROM [EMP] WHERE ID=" & intTEMPEmp & ";", sqlite_conn2)
                        sqlite_da2.Fill(sqlite_dt2)
                        For Each sqlite_row2 As DataRow In sqlite_dt2.Rows
                            strEmpName = sqlite_row2.Item("NAME")
                        Next
                        If sqlite_conn2.State = ConnectionState.Open Then
                            sqlite_conn2.Close()
                        End If
                        sqlite_dt2.Clear()
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MessageBox.Show(ex.Message, "SQL Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Cursor = Cursors.WaitCursor
                        If sqlite_conn2.State = ConnectionState.Open Then sqlite_conn2.Close()
                    End Try
                    sqlite_dt2.Clear()
                End If

                'get vendor name
                If intTEMPVend > 0 Then
                    ' The vendor lookup runs after the employee lookup for positive VEND IDs.
                    Try
                        If sqlite_conn2.State = ConnectionState.Closed Then
                            sqlite_conn2.Open()
                        End If
                        sqlite_cmd2 = sqlite_conn2.CreateCommand
                        sqlite_cmd2.CommandType = CommandType.Text
                        sqlite_da2 = New SQLiteDataAdapter("SELECT [NAME] FROM [VEND] WHERE ID=" & intTEMPVend & ";", sqlite_conn2)
                        sqlite_da2.Fill(sqlite_dt2)
                        For Each sqlite_row2 As DataRow In sqlite_dt2.Rows
                            ' The vendor name is stored in strEmpName, so it fills the EMP column.
                            ' When a row has both a positive NAME ID and VEND ID, this later
                            ' lookup's vendor name is the one written.
                            strEmpName = sqlite_row2.Item("NAME")
                        Next
                        If sqlite_conn2.State = ConnectionState.Open Then
                            sqlite_conn2.Close()
                        End If
                        sqlite_dt2.Clear()
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MessageBox.Show(ex.Message, "SQL Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Cursor = Cursors.WaitCursor
                        If sqlite_conn2.State = ConnectionState.Open Then sqlite_conn2.Close()
                    End Try
                    sqlite_dt2.Clear()
                End If

                'get service name
                Try
                    If sqlite_conn2.State = ConnectionState.Closed Then
                        sqlite_conn2.Open()
                    End If
                    sqlite_cmd2 = sqlite_conn2.CreateCommand
                    sqlite_cmd2.CommandType = CommandType.Text
                    ' The service lookup has no zero check; an ID with no INVITEM row leaves the
                    ' ITEM column empty.
                    sqlite_da2 = New SQLiteDataAdapter("SELECT [NAME] FROM [INVITEM] WHERE ID=" & intTEMPSvc & ";", sqlite_conn2)
                    sqlite_da2.Fill(sqlite_dt2)
                    For Each sqlite_row2 As DataRow In sqlite_dt2.Rows
                        strSvcName = sqlite_row2.Item("NAME")
                    Next
                    If sqlite_conn2.State = ConnectionState.Open Then
                        sqlite_conn2.Close()
                    End If
                    sqlite_dt2.Clear()
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(ex.Message, "SQL Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Cursor = Cursors.WaitCursor
                    If sqlite_conn2.State = ConnectionState.Open Then sqlite_conn2.Close()
                End Try
                sqlite_dt2.Clear()

                'get class name
                Try
                    If sqlite_conn2.State = ConnectionState.Closed Then
                        sqlite_conn2.Open()
                    End If
                    sqlite_cmd2 = sqlite_conn2.CreateCommand
                    sqlite_cmd2.CommandType = CommandType.Text
                    Console.WriteLine("SELECT [NAME] FROM [CLASS] WHERE ID=" & intTEMPClass & ";")
                    ' Besides filling the PROJ column, each class name found is appended to
                    ' strProjs, one per line, so a class used by three activities appears three
                    ' times there.
                    sqlite_da2 = New SQLiteDataAdapter("SELECT [NAME] FROM [CLASS] WHERE ID=" & intTEMPClass & ";", sqlite_conn2)
                    sqlite_da2.Fill(sqlite_dt2)
                    For Each sqlite_row2 As DataRow In sqlite_dt2.Rows
                        strClassName = sqlite_row2("NAME")
                        ' strProjs drives the parent-class expansion after the loop; duplicates
                        ' only produce repeated name conditions in the CLASS query.
                        strProjs = strProjs & sqlite_row2("NAME") & vbCrLf
                        Console.WriteLine(">>> MAKE strPROJs: " & strProjs)
                    Next
                    If sqlite_conn2.State = ConnectionState.Open Then
                        sqlite_conn2.Close()
                    End If
                    sqlite_dt2.Clear()
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(ex.Message, "SQL Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Cursor = Cursors.WaitCursor
                    If sqlite_conn2.State = ConnectionState.Open Then sqlite_conn2.Close()
                End Try
                sqlite_dt2.Clear()

                ' Leaves the lookup connection closed before the next activity, whichever lookup
                ' paths ran.
                If sqlite_conn2.State = ConnectionState.Open Then sqlite_conn2.Close()
                ' Field order: DATE as month/day/four-digit year without leading zeros, JOB, EMP,
                ' ITEM, an empty PITEM, DURATION via ToFormattedHour, PROJ, NOTE, XFERTOPAYROLL
                ' fixed at "N", and billable status through CBool then BoolToInt.
                strTimeact = strTimeact & "TIMEACT" & vbTab & CDate(strTEMPDATE).ToString("M/d/yyyy") & vbTab & strCustName & vbTab & strEmpName & vbTab & strSvcName & vbTab & vbTab & ToFormattedHour(CLng(strTEMPDURATION), False) & vbTab & strClassName & vbTab & strTEMPNOTE & vbTab & "N" & vbTab & BoolToInt(CBool(strTEMPBILLIABLE)) & vbCrLf
            Next
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities TIMEACT:  " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
            ' Without all its activities no file is written.
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        sqlite_dt.Clear()

        'Confirm export of previously exported activities
        If intExportedCheck > 0 Then
            ' Reached only when some selected activities already carry the exported flag. Yes
            ' continues with the wait cursor; No and Cancel both leave before any file dialog,
            ' with nothing written.
            Me.Cursor = Cursors.Default
            Select Case MessageBox.Show(intExportedCheck & " of the selected activities have previosly been exported." & vbCrLf & vbCrLf & "Are you sure you want to continue with the export?", "Already Exported Confirmation", MessageBoxButtons.YesNoCancel)
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
                Case Windows.Forms.DialogResult.Yes
                    Me.Cursor = Cursors.WaitCursor
                Case Windows.Forms.DialogResult.No
                    Exit Sub
            End Select
        End If

        'Create strFilterClasses
        Console.WriteLine(">>> strPROJs: " & strProjs)
        Dim strFilterClasses As String = ""
        ' The last name ends with a line break, so Split yields a trailing empty element; the
        ' length check skips it and any other blank entry.
        Dim arrTempProjs() As String = Split(strProjs, vbCrLf)
        ' Each class name is a colon-separated path. The full path is added first, then every
        ' leading part of it, so "Proj:Phase:Task" yields "Proj:Phase:Task", "Proj" and
        ' "Proj:Phase".
        For p = LBound(arrTempProjs) To UBound(arrTempProjs)
            Console.WriteLine(">>> p: " & p)
            If Len(arrTempProjs(p)) > 0 Then
                'ADD CURRENT
                strFilterClasses = strFilterClasses & arrTempProjs(p) & vbCrLf
                'PROCESS SUBCLASSES
                Dim arrTempSub() As String = Split(arrTempProjs(p), ":")
                ' UBound of the split is the number of colons. A name without colons needs nothing
                ' beyond the line already added, and names with more than five colons match no
                ' case, so only their full path is added.
                Select Case UBound(arrTempSub)
                    Case 0
                        'already taken care of
                    Case 1
                        'Sub1 Only
                        strFilterClasses = strFilterClasses & arrTempSub(0) & vbCrLf
                    Case 2
                        'Sub1 Only
                        strFilterClasses = strFilterClasses & arrTempSub(0) & vbCrLf
                        'Sub1+2
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & vbCrLf
                    Case 3
                        'Sub1 Only
                        strFilterClasses = strFilterClasses & arrTempSub(0) & vbCrLf
                        'Sub1+2
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & vbCrLf
                        'Sub1+2+3
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & ":" & arrTempSub(2) & vbCrLf
                    Case 4
                        'Sub1 Only
                        strFilterClasses = strFilterClasses & arrTempSub(0) & vbCrLf
                        'Sub1+2
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & vbCrLf
                        'Sub1+2+3
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & ":" & arrTempSub(2) & vbCrLf
                        'Sub1+2+3+4
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & ":" & arrTempSub(2) & ":" & arrTempSub(3) & vbCrLf
                    ' Five colons is the deepest case handled; it adds the five shorter paths,
                    ' from the first part alone up to the first five parts joined.
                    Case 5
                        'Sub1 Only
                        strFilterClasses = strFilterClasses & arrTempSub(0) & vbCrLf
                        'Sub1+2
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & vbCrLf
                        'Sub1+2+3
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & ":" & arrTempSub(2) & vbCrLf
                        'Sub1+2+3+4
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & ":" & arrTempSub(2) & ":" & arrTempSub(3) & vbCrLf
                        'Sub1+2+3+4+5
                        strFilterClasses = strFilterClasses & arrTempSub(0) & ":" & arrTempSub(1) & ":" & arrTempSub(2) & ":" & arrTempSub(3) & ":" & arrTempSub(4) & vbCrLf
                End Select
            End If
        Next
        Console.WriteLine(">>> strFilterClasses: " & strFilterClasses)
        ' Each expanded name becomes a bound parameter rather than SQL text, so colons or quotes
        ' inside a class name reach SQLite only as values.
        Dim strClassesWHERE As String = ""
        Dim lstClassNames As New List(Of String)
        Dim arrFilterClasses() As String = Split(strFilterClasses, vbCrLf)
        Console.WriteLine(">>> UBOUND arrFilterClasses: " & UBound(arrFilterClasses))
        For c = LBound(arrFilterClasses) To UBound(arrFilterClasses)
            If Len(arrFilterClasses(c)) > 0 Then
                ' The parameter index is the list count taken before the name is added, so the
                ' clause number always equals the name's list position; two names give
                ' "CLASS.NAME=@classname0 OR CLASS.NAME=@classname1".
                strClassesWHERE = strClassesWHERE & "CLASS.NAME=@classname" & lstClassNames.Count & " OR "
                lstClassNames.Add(arrFilterClasses(c))
            End If
        Next
        ' Drops the final " OR ", leaving the clause empty when no class name was found.
        If Strings.Right(strClassesWHERE, 4) = " OR " Then strClassesWHERE = Strings.Left(strClassesWHERE, Len(strClassesWHERE) - 4)
        Console.WriteLine("CLASSES WHERE: " & strClassesWHERE)

        'Export CLASSes
        Dim strClasses As String = ""
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            ' The ID clause from the class pass is combined with the name clause, so parent
            ' classes come back alongside the classes the activities use. The If() adds " OR "
            ' only when name conditions exist.
            sqlite_da = New SQLiteDataAdapter("SELECT * FROM [CLASS] WHERE " & strTempClassID & If(strClassesWHERE = "", "", " OR " & strClassesWHERE) & ";", sqlite_conn)
            For k = 0 To lstClassNames.Count - 1
                ' Binds each name to the parameter with the matching index on the adapter's SELECT
                ' command, before Fill runs.
                sqlite_da.SelectCommand.Parameters.AddWithValue("@classname" & k, lstClassNames(k))
            Next
            Console.WriteLine("DEBUG 1")
            Console.WriteLine("SELECT * FROM [CLASS] WHERE " & strTempClassID & " OR " & strClassesWHERE & ";")
            Console.WriteLine("DEBUG 2")
            sqlite_da.Fill(sqlite_dt)
            strClasses = strClasses & "!CLASS" & vbTab & "NAME" & vbTab & "REFNUM" & vbTab & "TIMESTAMP" & vbTab & "HIDDEN" & vbTab & "DELCOUNT" & vbCrLf
            For Each sqlite_row As DataRow In sqlite_dt.Rows
                ' HIDDEN passes through IntToYN. The column order matches the !CLASS header line.
                strClasses = strClasses & sqlite_row.Item("CLASS") & vbTab & sqlite_row.Item("NAME") & vbTab & sqlite_row.Item("REFNUM") & vbTab & sqlite_row.Item("TIMESTAMP") & vbTab & IntToYN(CInt(sqlite_row.Item("HIDDEN"))) & vbTab & sqlite_row.Item("DELCOUNT") & vbCrLf
            Next
            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ExportTimeActivities CLASS: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()

        'Prepare strExportText
        If boolExcludeTIMERHDR = False Then
            'Add if there is a record
            If Len(Trim(strTimerhdr)) > 0 Then
                ' The header section is added only when it holds text, since an empty TIMERHDR
                ' table reset it to "".
                strExportText = strTimerhdr
            End If
        End If
        If boolExcludeCUST = False Then
            ' Appended order is TIMERHDR, CUST, EMP, VEND, CLASS, INVITEM, TIMEACT, whichever of
            ' them are included; reordering these blocks changes section order in the file.
            strExportText = strExportText & strCUSTs
        End If
        ' EMP and VEND also need at least one row, so an included but empty section adds nothing.
        If Not boolExcludeEMP AndAlso intEMPs > 0 Then
            strExportText = strExportText & strEMPs
        End If
        If Not boolExcludeVEND AndAlso intVENDs > 0 Then
            strExportText = strExportText & strVENDs
        End If
        If boolExcludeCLASS = False Then
            strExportText = strExportText & strClasses
        End If
        If boolExcludeINVITEM = False Then
            strExportText = strExportText & strInvitems
        End If
        ' Without TIMEACT the file holds only the reference sections, but the flag UPDATE offered
        ' below still covers the matched activities.
        If boolExcludeTIMEACT = False Then
            strExportText = strExportText & strTimeact
        End If

        If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        Me.Cursor = Cursors.Default

        'Prompt for file save location
        Dim objDialog As New OpenFileDialog
        ' A file-open dialog is used to choose the save target. The filter offers .iif first and
        ' all files second.
        objDialog.Filter = "Intuit Interchange Format (*.iif)|*.iif|All files (*.*)|*.*"
        ' Turning off the existence check lets the user type the name of a new file; whether it
        ' already exists is asked separately below.
        objDialog.CheckFileExists = False
        ' When the user types a name with no extension, the dialog appends .iif.
        objDialog.DefaultExt = ".iif"
        objDialog.Title = "Export Time Activities To IIF"
        If objDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'User Has Selected a Save Location
            Dim strSaveFileLocation As String = objDialog.FileName

            'Create Vendor Warning Message if necessary
            Dim strVendWarning As String = ""
            ' The vendor warning text is later placed ahead of the success message, so users with
            ' vendor activities read it before deciding on the flags.
            If boolVendActivities = True Then
                strVendWarning = "IMPORTANT: This Timer export includes vendor activities." & _
            vbCrLf & vbCrLf & _
            "When importing timer files that contain vendor data into QuickBooks, you should choose the Option:" & _
            vbCrLf & vbCrLf & _
            """Import without review (not recommended)"" – ""Import it for me. I'll fix it later"" instead of ""Import IIF""." & _
            vbCrLf & vbCrLf & _
            "This recommendation Is due to QuickBooks' import rules and is beyond our control. The activities should still import correctly." & _
            vbCrLf & vbCrLf & "---" & vbCrLf & vbCrLf
            End If

            'Check If file exists
            If System.IO.File.Exists(strSaveFileLocation) = True Then
                'Ask the user if they want to overwrite
                Select Case MessageBox.Show("The file " & strSaveFileLocation & " already exists! Overwrite?", "Overwrite Warning", MessageBoxButtons.YesNoCancel)
                    ' Cancel and No both leave without writing. The activities keep their current
                    ' exported flags, and the cursor is already back to default.
                    Case Windows.Forms.DialogResult.Cancel
                        Exit Sub
                    Case Windows.Forms.DialogResult.No
                        Exit Sub
                    Case Windows.Forms.DialogResult.Yes
                        'Write/overwrite file
                        Try
                            ' Append is False, so the existing file's contents are replaced by
                            ' strExportText.
                            My.Computer.FileSystem.WriteAllText(strSaveFileLocation, strExportText, False)

                            'Ask user if the export activites should be flagged as exported
                            Select Case MessageBox.Show(strVendWarning & "Time activities exported successfully to " & strSaveFileLocation & "." & vbCrLf & vbCrLf & _
                            "To import the activities into QuickBooks, open the ""File"" menu in QuickBooks. Choose ""Utilities"", then ""Import"", and then ""Timer Activities""." & vbCrLf & vbCrLf & _
                            "Would you like to set the exported activities as exported?", "Update Exported Flags?", MessageBoxButtons.YesNo)
                                ' Flags are set only after the file was written and the user
                                ' agrees; a failed write jumps to the outer catch, and this prompt
                                ' is not shown.
                                Case System.Windows.Forms.DialogResult.Yes
                                    Me.Cursor = Cursors.WaitCursor
                                    Try
                                        sqlite_conn.Open()
                                        sqlite_cmd = sqlite_conn.CreateCommand
                                        sqlite_cmd.CommandType = CommandType.Text
                                        ' This UPDATE runs the same filter again, up to the highest
                                        ' ID written, so activities added since are left out. In
                                        ' date mode it marks the unexported activities through the
                                        ' chosen date. In selected mode it marks the chosen IDs
                                        ' that have a duration above zero.
                                        sqlite_cmd.CommandText = "UPDATE ACTIVITIES SET EXPORTED=1 WHERE " & strExportWHERE & " AND ACTIVITIES.ID<=@lastID;"
                                        ' lngLastID is bound as a parameter while the filter text
                                        ' is reused as built, so the UPDATE matches the rows read
                                        ' in the TIMEACT pass, minus any newer IDs.
                                        sqlite_cmd.Parameters.AddWithValue("@lastID", lngLastID)
                                        sqlite_cmd.ExecuteNonQuery()
                                        sqlite_conn.Close()
                                        Me.Cursor = Cursors.Default
                                        MessageBox.Show("Exported flags updated successfully.", "Exported Flags Updated", MessageBoxButtons.OK, MessageBoxIcon.Information)

                                    Catch ex As Exception
                                        Me.Cursor = Cursors.Default
                                        MessageBox.Show(ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
                                    End Try
                                ' No leaves every activity as it was, so the same activities are
                                ' picked again by the next date-mode export.
                                Case Windows.Forms.DialogResult.No
                                    'Do nothing
                            End Select

                        Catch ex As Exception
                            Me.Cursor = Cursors.Default
                            MessageBox.Show("ExportTimeActivities Save File Error: " & ex.Message, "Save File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                End Select
            Else
                'Write File If it Never Existed to begin with
                Try
                    ' The new-file branch repeats the overwrite branch: write, announce success
                    ' with any vendor warning, then offer to set the flags.
                    My.Computer.FileSystem.WriteAllText(strSaveFileLocation, strExportText, False)

                    'Ask user if the export activites should be flagged as exported
                    Select Case MessageBox.Show(strVendWarning & "Time activities exported successfully to " & strSaveFileLocation & "." & vbCrLf & vbCrLf & _
                                "To import the activities into QuickBooks, open the ""File"" menu In QuickBooks. Choose ""Utilities"", Then ""Import"", And Then ""Timer Activities""." & vbCrLf & vbCrLf & _
                                "Would you Like To Set the exported activities As exported?", "Update Exported Flags?", MessageBoxButtons.YesNo)
                        ' Same flag step as the overwrite branch, using the same filter text and
                        ' the same lngLastID bound.
                        Case System.Windows.Forms.DialogResult.Yes
                            Me.Cursor = Cursors.WaitCursor
                            Try
                                sqlite_conn.Open()
                                sqlite_cmd = sqlite_conn.CreateCommand
                                sqlite_cmd.CommandType = CommandType.Text
                                ' This is the same filter run again as in the overwrite branch, so
                                ' no activity added since the file was written is marked.
                                sqlite_cmd.CommandText = "UPDATE ACTIVITIES Set EXPORTED=1 WHERE " & strExportWHERE & " AND ACTIVITIES.ID<=@lastID;"
                                sqlite_cmd.Parameters.AddWithValue("@lastID", lngLastID)
                                sqlite_cmd.ExecuteNonQuery()
                                sqlite_conn.Close()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("Exported flags updated successfully.", "Exported Flags Updated", MessageBoxButtons.OK, MessageBoxIcon.Information)

                            Catch ex As Exception
                                Me.Cursor = Cursors.Default
                                MessageBox.Show(ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
                            End Try
                        Case Windows.Forms.DialogResult.No
                            'Do nothing
                    End Select
                Catch ex As Exception
                    ' A write failure here is reported and the handler ends with no flags changed.
                    MessageBox.Show("ExportTimeActivities Save File Error: " & ex.Message, "Save File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If

        ' Every path that reaches the end closes the form again and restores the default cursor.
        Me.Close()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Closes the form without reading settings, querying or writing anything.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on any change to the Checked state, checking or unchecking alike, so the picker's
    ''' enabled state follows whichever export-type control changed last. Selected mode does not use
    ''' the date.
    ''' </summary>
    Private Sub chkExportTypeSelected_CheckedChanged(sender As Object, e As EventArgs) Handles chkExportTypeSelected.CheckedChanged
        dtPicker.Enabled = False
    End Sub

    ''' <summary>
    ''' Re-enables the date picker for date mode. Like its partner, it fires on both checking and
    ''' unchecking.
    ''' </summary>
    Private Sub chkExportTypeDate_CheckedChanged(sender As Object, e As EventArgs) Handles chkExportTypeDate.CheckedChanged
        dtPicker.Enabled = True
    End Sub
End Class
