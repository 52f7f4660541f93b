' Main window of a desktop time tracker that stores its data in one SQLite timer file per company,
' remembered in the current user's registry key. On load it reads or seeds license values in that
' key and checks their expiry. It then enables or disables the UI for the remembered file and
' fills ListView1 through UpdateActivitiesList. Timer files get a fixed table set from
' CreateSQLiteDB and are filled by a tab-separated IIF import, which calls ResetSQLiteDB first
' when activities already exist. Selecting a row copies its IDs into form text boxes that Edit and
' Start read, and Timer2 then counts seconds into that activity's DURATION. The shared
' sqlite_conn, sqlite_cmd, sqlite_da and sqlite_dt fields are reused by almost every method, so
' each method opens, fills, clears and closes them before the next one runs.
Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.Security
Imports System.Console

Imports System.Data.SQLite
Imports System.Data.SqlClient

Public Class frmMain

#Region "Declarations"

    ''' <summary>
    ''' Shared connection for almost all database work. Most methods assign its ConnectionString
    ''' from currentTimerFile just before opening it, but Timer2_Tick does not, so it relies on the
    ''' string set on load, open or restore. ADO.NET refuses to Open an already open connection,
    ''' which is why every path closes it again before returning.
    ''' </summary>
    Dim sqlite_conn As New SQLiteConnection
    ''' <summary>
    ''' Second connection, used only by ListView1_SelectedIndexChanged while it loads the selected
    ''' activity.
    ''' </summary>
    Dim sqlite_conn2 As New SQLiteConnection
    Dim sqlite_cmd As SQLiteCommand
    Dim sqlite_cmd2 As SQLiteCommand
    ''' <summary>
    ''' Shared result table. Fill appends rows to it, so callers Clear it after reading to keep one
    ''' query's rows out of the next. Clear removes rows only, so columns from earlier queries stay
    ''' and lookups go by column name.
    ''' </summary>
    Dim sqlite_dt As New DataTable
    Dim sqlite_dt2 As New DataTable
    Dim sqlite_da As New SQLiteDataAdapter
    Dim sqlite_da2 As New SQLiteDataAdapter

    ''' <summary>
    ''' Writable handle to the application's subkey under HKEY_CURRENT_USER\Software. Load and the
    ''' open handler re-open it, or create it when it is missing, before reading values; the other
    ''' handlers write through whatever handle was last opened.
    ''' </summary>
    Dim regKey As RegistryKey

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Creates a timer file in appProgramDataFolder and builds its tables. The path is plain
    ''' concatenation, so the folder value must end with a separator; the default read on load adds
    ''' "\". If the file exists, the user chooses Yes (delete and recreate), or No or Cancel (leave
    ''' without changes). The method returns nothing, so callers cannot tell whether a file was
    ''' created.
    ''' </summary>
    Public Sub CreateSQLiteDB(newFileName As String)

        Me.Cursor = Cursors.WaitCursor

        ' ---------------------------------------------
        ' Create a new database file with tables
        ' ---------------------------------------------

        Dim dbFilePath As String = appProgramDataFolder & newFileName

        ' Version=3 selects the SQLite 3 file format; this local connection is separate from the
        ' shared sqlite_conn field.
        Dim connectionString As String = "Data Source=" & dbFilePath & ";Version=3;"
        Dim connection As SQLiteConnection = New SQLiteConnection(connectionString)
        ' One command object is reused for every CREATE TABLE; only its CommandText changes per
        ' statement.
        Dim connectionCommand As SQLiteCommand = New SQLiteCommand("", connection)

        Dim message As String

        If My.Computer.FileSystem.FileExists(dbFilePath) = False Then
            Try
                ' CreateFile makes an empty database file; the tables are added by the loop below.
                SQLiteConnection.CreateFile(dbFilePath)
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                message = "CreateSQLiteDB Error: " & ex.Message
                MessageBox.Show(message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        Else
            ' ---------------------------------------------
            ' File already exists - delete?
            ' ---------------------------------------------
            Me.Cursor = Cursors.Default
            ' Only Yes continues. If the delete or recreate then fails, the error is shown and
            ' execution still falls through to table creation against whatever file is at that
            ' path.
            Select Case MessageBox.Show("The database file " & dbFilePath & " already exists! Overwrite?", "Overwrite Existing File?", MessageBoxButtons.YesNoCancel)
                Case DialogResult.Yes
                    Me.Cursor = Cursors.WaitCursor
                    Try
                        My.Computer.FileSystem.DeleteFile(dbFilePath)
                        SQLiteConnection.CreateFile(dbFilePath)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        message = ex.Message
                        MessageBox.Show(message, "Delete File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Cursor = Cursors.WaitCursor
                    End Try
                Case DialogResult.Cancel, DialogResult.No
                    Me.Cursor = Cursors.Default
                    Exit Sub
            End Select

        End If

        ' Statements run in list order, so ACTIVITIES is created first.
        Dim sqlList As List(Of String) = New List(Of String)()
        Dim sqlListTables As New List(Of String)

        sqlListTables.Add("ACTIVITIES")
        ' ACTIVITIES holds the recorded time. DURATION is in seconds (Timer2_Tick adds 5 every
        ' fifth second), EXPORTED=0 marks rows UpdateActivitiesList shows, and RUNNING sets the
        ' row's Running/Idle text. The *ID columns hold IDs of CUST, INVITEM and CLASS rows, which
        ' the list query joins on.
        sqlList.Add("CREATE TABLE [ACTIVITIES] ([ID] INTEGER DEFAULT 0, [CREATETIME] TEXT, [USERDATE] TEXT, [CUSTJOB ID] INTEGER DEFAULT 0, [SERVICE ID] INTEGER DEFAULT 0, [PAYROLL ITEM ID] INTEGER DEFAULT 0, [DURATION]	INTEGER DEFAULT 0, [NAME ID] INTEGER DEFAULT 0, [VEND ID] INTEGER DEFAULT 0, [NOTE]	TEXT, [CLASS ID]	INTEGER DEFAULT 0, [BILLABLE STATUS]	INTEGER DEFAULT 0, [EXPORTED]	INTEGER DEFAULT 0, [OLD ID] INTEGER DEFAULT 0, [RUNNING] INTEGER DEFAULT 0, PRIMARY KEY([ID] AUTOINCREMENT) );")

        sqlListTables.Add("CLASS")
        ' Each list table has a column named after the table itself. The import puts the IIF
        ' record-type field (for example "CLASS" from a "!CLASS" header) into it, and the DEFAULT
        ' supplies the same marker when it is missing.
        sqlList.Add("CREATE TABLE [CLASS] ([ID] INTEGER DEFAULT 0, [CLASS] TEXT DEFAULT 'CLASS', [NAME]	TEXT, [REFNUM] INTEGER DEFAULT 0, [TIMESTAMP] INTEGER, [HIDDEN] TEXT, [DELCOUNT]	INTEGER DEFAULT 0, PRIMARY KEY([ID] AUTOINCREMENT) );")

        sqlListTables.Add("CUST")
        ' CUST column names match IIF header names because the import maps header fields straight
        ' onto columns. Any header the table lacks is added as TEXT during import.
        sqlList.Add("CREATE TABLE [CUST] ([ID] INTEGER, [CUST]	TEXT DEFAULT 'CUST', [NAME]	TEXT, [REFNUM] TEXT, [TIMESTAMP] TEXT, [BADDR1] TEXT, [BADDR2] TEXT, [BADDR3] TEXT, [BADDR4] TEXT, [BADDR5] TEXT, [SADDR1] TEXT, [SADDR2] TEXT, [SADDR3] TEXT, [SADDR4] TEXT, [SADDR5] TEXT, [PHONE1] TEXT, [PHONE2] TEXT, [FAXNUM] TEXT, [EMAIL] TEXT, [NOTE] TEXT, [CONT1] TEXT, [CONT2] TEXT, [CTYPE]	TEXT, [TERMS] TEXT, [TAXABLE] INTEGER, [SALESTAXCODE] TEXT, [LIMIT] TEXT, [RESALENUM] TEXT, [REP] TEXT, [TAXITEM] TEXT, [NOTEPAD] TEXT, [SALUTATION] TEXT, [COMPANYNAME] TEXT, [FIRSTNAME] TEXT, [MIDINIT] TEXT, [LASTNAME] TEXT, [CUSTFLD1]	TEXT, [CUSTFLD2]	TEXT, [CUSTFLD3]	TEXT, [CUSTFLD4]	TEXT, [CUSTFLD5]	TEXT, [CUSTFLD6]	TEXT, [CUSTFLD7]	TEXT, [CUSTFLD8]	TEXT, [CUSTFLD9]	TEXT, [CUSTFLD10] TEXT, [CUSTFLD11] TEXT, [CUSTFLD12] TEXT, [CUSTFLD13] TEXT, [CUSTFLD14] TEXT, [CUSTFLD15] TEXT, [JOBDESC] TEXT, [JOBTYPE] TEXT, [JOBSTATUS] TEXT DEFAULT '0/0/0', [JOBSTART] TEXT DEFAULT '0/0/0', [JOBPROJEND] TEXT DEFAULT '0/0/0', [JOBEND] TEXT, [HIDDEN] TEXT DEFAULT '', [DELCOUNT] TEXT, [PRICELEVEL] TEXT, PRIMARY KEY(ID AUTOINCREMENT) );")

        sqlListTables.Add("EMP")
        sqlList.Add("CREATE TABLE [EMP] ([ID]	INTEGER DEFAULT 0, [EMP]	TEXT DEFAULT 'EMP', [NAME]	TEXT, [REFNUM]	TEXT DEFAULT 0, [TIMESTAMP]	TEXT, [INIT]	TEXT, [ADDR1]	TEXT, [ADDR2]	TEXT, [ADDR3]	TEXT, [ADDR4]	TEXT, [ADDR5]	TEXT, [CITY]	TEXT, [STATE]	TEXT, [ZIP]	TEXT, [SSNO]	TEXT, [PHONE1]	TEXT, [PHONE2]	TEXT, [EMAIL]	TEXT, [NOTE]	TEXT, [NOTEPAD]	TEXT, [FIRSTNAME]	TEXT, [MIDINIT]	TEXT, [LASTNAME]	TEXT, [SALUTATION]	TEXT, [CUSTFLD1]	TEXT, [CUSTFLD2]	TEXT, [CUSTFLD3]	TEXT, [CUSTFLD4]	TEXT, [CUSTFLD5]	TEXT, [CUSTFLD6]	TEXT, [CUSTFLD7]	TEXT, [CUSTFLD8]	TEXT, [CUSTFLD9]	TEXT, [CUSTFLD10]	TEXT, [CUSTFLD11]	TEXT, [CUSTFLD12]	TEXT, [CUSTFLD13]	TEXT, [CUSTFLD14]	TEXT, [CUSTFLD15]	TEXT, [HIDDEN]	TEXT, [DELCOUNT]	TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        sqlListTables.Add("HDR")
        sqlList.Add("CREATE TABLE [HDR] ([ID]	Integer Default 0, [HDR]	TEXT DEFAULT 'HDR', [PROD] TEXT, [VER]	TEXT, [REL]	TEXT, [IIFVER]	TEXT, [DATE]	TEXT, [TIME]	TEXT, [ACCNTNT]	TEXT, [ACCNTNTSPLITTIME]	TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        sqlListTables.Add("INVITEM")
        sqlList.Add("CREATE TABLE [INVITEM] ([ID]	INTEGER, [INVITEM] TEXT DEFAULT 'INVITEM', [NAME]	TEXT, [REFNUM]	TEXT, [TIMESTAMP]	TEXT, [INVITEMTYPE]	TEXT, [DESC]	TEXT, [PURCHASEDESC]	TEXT, [ACCNT]	TEXT, [ASSETACCNT]	TEXT, [COGSACCNT]	TEXT, [QNTY]	TEXT, [VALUE]	TEXT, [PRICE]	TEXT, [COST] TEXT, [TAXABLE]	TEXT, [SALESTAXCODE]	TEXT, [PAYMETH]	TEXT, [TAXVEND]	TEXT, [PREFVEND]	TEXT, [REORDERPOINT]	TEXT, [EXTRA]	TEXT, [CUSTFLD1]	TEXT, [CUSTFLD2]	TEXT, [CUSTFLD3]	TEXT, [CUSTFLD4]	TEXT, [CUSTFLD5]	TEXT, [DEP_TYPE]	TEXT, [ISPASSEDTHRU]	TEXT, [HIDDEN]	TEXT, [DELCOUNT]	TEXT, [USEID]	TEXT, [ISNEW]	TEXT, [PO_NUM]	TEXT, [SERIALNUM]	TEXT, [WARRANTY]	TEXT, [LOCATION]	TEXT, [VENDOR]	TEXT, [ASSETDESC]	TEXT, [SALEDATE]	TEXT, [SALEEXPENSE]	TEXT, [NOTES]	TEXT, [ASSETNUM]	TEXT, [COSTBASIS]	TEXT, [ACCUMDEPR]	TEXT, [UNRECBASIS]	TEXT, [PURCHASEDATE]	TEXT, [TOPRINT]	TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        sqlListTables.Add("TIMERHDR")
        ' TIMERHDR.COMPANYNAME is what hasTimerFile shows in the window title.
        sqlList.Add("CREATE TABLE [TIMERHDR] ([ID]	Integer, [TIMERHDR] TEXT DEFAULT 'TIMERHDR', [VER] TEXT, [REL] TEXT, [COMPANYNAME] TEXT, [IMPORTEDBEFORE]	TEXT, [FROMTIMER] TEXT, [COMPANYCREATETIME] TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        sqlListTables.Add("VEND")
        ' [1099] must stay bracketed because an identifier that starts with a digit is not valid
        ' unquoted SQL.
        sqlList.Add("CREATE TABLE [VEND] ([ID]	Integer, [VEND]	TEXT DEFAULT 'VEND', [NAME]	TEXT, [REFNUM]	TEXT, [TIMESTAMP]	TEXT, [PRINTAS]	TEXT, [ADDR1]	TEXT, [ADDR2]	TEXT, [ADDR3]	TEXT, [ADDR4]	TEXT, [ADDR5]	TEXT, [VTYPE]	TEXT, [CONT1]	TEXT, [CONT2]	TEXT, [PHONE1]	TEXT, [PHONE2]	TEXT, [FAXNUM]	TEXT, [EMAIL]	TEXT, [NOTE]	TEXT, [TAXID]	TEXT, [LIMIT]	TEXT, [TERMS]	TEXT, [NOTEPAD]	TEXT, [SALUTATION]	TEXT, [COMPANYNAME]	TEXT, [FIRSTNAME]	TEXT, [MIDINIT]	TEXT, [LASTNAME]	TEXT, [CUSTFLD1]	TEXT, [CUSTFLD2]	TEXT, [CUSTFLD3]	TEXT, [CUSTFLD4]	TEXT, [CUSTFLD5]	TEXT, [CUSTFLD6]	TEXT, [CUSTFLD7]	TEXT, [CUSTFLD8]	TEXT, [CUSTFLD9]	TEXT, [CUSTFLD10]	TEXT, [CUSTFLD11]	TEXT, [CUSTFLD12]	TEXT, [CUSTFLD13]	TEXT, [CUSTFLD14]	TEXT, [CUSTFLD15]	TEXT, [1099]	TEXT, [HIDDEN]	TEXT, [DELCOUNT]	TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        ' The connection is opened and closed once per statement, so each CREATE TABLE commits on
        ' its own. A failing statement is reported with its SQL text and the loop moves on to the
        ' next table.
        For Each sqlCommand As String In sqlList
            connection.Open()
            If connection.State = ConnectionState.Open Then
                Try
                    connectionCommand.CommandText = sqlCommand
                    connectionCommand.ExecuteNonQuery()
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    message = "Error: " & ex.Message & vbCrLf & vbCrLf & sqlCommand
                    MessageBox.Show(message, "SQL Create Table Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Cursor = Cursors.WaitCursor
                End Try
            Else
                Me.Cursor = Cursors.Default
                message = "The connection was not opened."
                MessageBox.Show(message, "Database Disconnect", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Leaves the remaining tables uncreated; the cursor was already reset above.
                Exit Sub
            End If
            If connection.State = ConnectionState.Open Then connection.Close()
        Next
        If connection.State = ConnectionState.Open Then connection.Close()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Drops and recreates the seven list tables in currentTimerFile while leaving ACTIVITIES and
    ''' its rows untouched. The list tables then start from ID 1 again, so stored activity IDs may
    ''' match different records after re-import, as the import prompt warns. Its CUST definition
    ''' puts the '0/0/0' default on JOBEND rather than JOBSTATUS, so a reset file's defaults differ
    ''' from a newly created one.
    ''' </summary>
    Public Sub ResetSQLiteDB()

        Me.Cursor = Cursors.WaitCursor

        ' ---------------------------------------------
        ' Create a new database file with tables
        ' ---------------------------------------------

        Dim sqlList As List(Of String) = New List(Of String)()
        ' The table names drive the DROP loop and the CREATE statements drive the rebuild; both
        ' lists follow the same order.
        Dim sqlListTables As New List(Of String)

        sqlListTables.Add("CLASS")
        sqlList.Add("CREATE TABLE [CLASS] ([ID] INTEGER DEFAULT 0, [CLASS] TEXT DEFAULT 'CLASS', [NAME]	TEXT, [REFNUM] INTEGER DEFAULT 0, [TIMESTAMP] INTEGER, [HIDDEN] TEXT, [DELCOUNT]	INTEGER DEFAULT 0, PRIMARY KEY([ID] AUTOINCREMENT) );")

        sqlListTables.Add("CUST")
        sqlList.Add("CREATE TABLE [CUST] ([ID] INTEGER, [CUST]	TEXT DEFAULT 'CUST', [NAME]	TEXT, [REFNUM] TEXT, [TIMESTAMP] TEXT, [BADDR1] TEXT, [BADDR2] TEXT, [BADDR3] TEXT, [BADDR4] TEXT, [BADDR5] TEXT, [SADDR1] TEXT, [SADDR2] TEXT, [SADDR3] TEXT, [SADDR4] TEXT, [SADDR5] TEXT, [PHONE1] TEXT, [PHONE2] TEXT, [FAXNUM] TEXT, [EMAIL] TEXT, [NOTE] TEXT, [CONT1] TEXT, [CONT2] TEXT, [CTYPE]	TEXT, [TERMS] TEXT, [TAXABLE] INTEGER, [SALESTAXCODE] TEXT, [LIMIT] TEXT, [RESALENUM] TEXT, [REP] TEXT, [TAXITEM] TEXT, [NOTEPAD] TEXT, [SALUTATION] TEXT, [COMPANYNAME] TEXT, [FIRSTNAME] TEXT, [MIDINIT] TEXT, [LASTNAME] TEXT, [CUSTFLD1]	TEXT, [CUSTFLD2]	TEXT, [CUSTFLD3]	TEXT, [CUSTFLD4]	TEXT, [CUSTFLD5]	TEXT, [CUSTFLD6]	TEXT, [CUSTFLD7]	TEXT, [CUSTFLD8]	TEXT, [CUSTFLD9]	TEXT, [CUSTFLD10] TEXT, [CUSTFLD11] TEXT, [CUSTFLD12] TEXT, [CUSTFLD13] TEXT, [CUSTFLD14] TEXT, [CUSTFLD15] TEXT, [JOBDESC] TEXT, [JOBTYPE] TEXT, [JOBSTATUS] TEXT, [JOBSTART] TEXT DEFAULT '0/0/0', [JOBPROJEND] TEXT DEFAULT '0/0/0', [JOBEND] TEXT DEFAULT '0/0/0', [HIDDEN] TEXT DEFAULT '', [DELCOUNT] TEXT, [PRICELEVEL] TEXT, PRIMARY KEY(ID AUTOINCREMENT) );")

        sqlListTables.Add("EMP")
        sqlList.Add("CREATE TABLE [EMP] ([ID]	INTEGER DEFAULT 0, [EMP]	TEXT DEFAULT 'EMP', [NAME]	TEXT, [REFNUM]	TEXT DEFAULT 0, [TIMESTAMP]	TEXT, [INIT]	TEXT, [ADDR1]	TEXT, [ADDR2]	TEXT, [ADDR3]	TEXT, [ADDR4]	TEXT, [ADDR5]	TEXT, [CITY]	TEXT, [STATE]	TEXT, [ZIP]	TEXT, [SSNO]	TEXT, [PHONE1]	TEXT, [PHONE2]	TEXT, [EMAIL]	TEXT, [NOTE]	TEXT, [NOTEPAD]	TEXT, [FIRSTNAME]	TEXT, [MIDINIT]	TEXT, [LASTNAME]	TEXT, [SALUTATION]	TEXT, [CUSTFLD1]	TEXT, [CUSTFLD2]	TEXT, [CUSTFLD3]	TEXT, [CUSTFLD4]	TEXT, [CUSTFLD5]	TEXT, [CUSTFLD6]	TEXT, [CUSTFLD7]	TEXT, [CUSTFLD8]	TEXT, [CUSTFLD9]	TEXT, [CUSTFLD10]	TEXT, [CUSTFLD11]	TEXT, [CUSTFLD12]	TEXT, [CUSTFLD13]	TEXT, [CUSTFLD14]	TEXT, [CUSTFLD15]	TEXT, [HIDDEN]	TEXT, [DELCOUNT]	TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        sqlListTables.Add("HDR")
        sqlList.Add("CREATE TABLE [HDR] ([ID]	Integer Default 0, [HDR]	TEXT DEFAULT 'HDR', [PROD] TEXT, [VER]	TEXT, [REL]	TEXT, [IIFVER]	TEXT, [DATE]	TEXT, [TIME]	TEXT, [ACCNTNT]	TEXT, [ACCNTNTSPLITTIME]	TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        sqlListTables.Add("INVITEM")
        sqlList.Add("CREATE TABLE [INVITEM] ([ID]	INTEGER, [INVITEM] TEXT DEFAULT 'INVITEM', [NAME]	TEXT, [REFNUM]	TEXT, [TIMESTAMP]	TEXT, [INVITEMTYPE]	TEXT, [DESC]	TEXT, [PURCHASEDESC]	TEXT, [ACCNT]	TEXT, [ASSETACCNT]	TEXT, [COGSACCNT]	TEXT, [QNTY]	TEXT, [VALUE]	TEXT, [PRICE]	TEXT, [COST] TEXT, [TAXABLE]	TEXT, [SALESTAXCODE]	TEXT, [PAYMETH]	TEXT, [TAXVEND]	TEXT, [PREFVEND]	TEXT, [REORDERPOINT]	TEXT, [EXTRA]	TEXT, [CUSTFLD1]	TEXT, [CUSTFLD2]	TEXT, [CUSTFLD3]	TEXT, [CUSTFLD4]	TEXT, [CUSTFLD5]	TEXT, [DEP_TYPE]	TEXT, [ISPASSEDTHRU]	TEXT, [HIDDEN]	TEXT, [DELCOUNT]	TEXT, [USEID]	TEXT, [ISNEW]	TEXT, [PO_NUM]	TEXT, [SERIALNUM]	TEXT, [WARRANTY]	TEXT, [LOCATION]	TEXT, [VENDOR]	TEXT, [ASSETDESC]	TEXT, [SALEDATE]	TEXT, [SALEEXPENSE]	TEXT, [NOTES]	TEXT, [ASSETNUM]	TEXT, [COSTBASIS]	TEXT, [ACCUMDEPR]	TEXT, [UNRECBASIS]	TEXT, [PURCHASEDATE]	TEXT, [TOPRINT]	TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        sqlListTables.Add("TIMERHDR")
        sqlList.Add("CREATE TABLE [TIMERHDR] ([ID]	Integer, [TIMERHDR] TEXT DEFAULT 'TIMERHDR', [VER] TEXT, [REL] TEXT, [COMPANYNAME] TEXT, [IMPORTEDBEFORE]	TEXT, [FROMTIMER] TEXT, [COMPANYCREATETIME] TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        sqlListTables.Add("VEND")
        sqlList.Add("CREATE TABLE [VEND] ([ID]	Integer, [VEND]	TEXT DEFAULT 'VEND', [NAME]	TEXT, [REFNUM]	TEXT, [TIMESTAMP]	TEXT, [PRINTAS]	TEXT, [ADDR1]	TEXT, [ADDR2]	TEXT, [ADDR3]	TEXT, [ADDR4]	TEXT, [ADDR5]	TEXT, [VTYPE]	TEXT, [CONT1]	TEXT, [CONT2]	TEXT, [PHONE1]	TEXT, [PHONE2]	TEXT, [FAXNUM]	TEXT, [EMAIL]	TEXT, [NOTE]	TEXT, [TAXID]	TEXT, [LIMIT]	TEXT, [TERMS]	TEXT, [NOTEPAD]	TEXT, [SALUTATION]	TEXT, [COMPANYNAME]	TEXT, [FIRSTNAME]	TEXT, [MIDINIT]	TEXT, [LASTNAME]	TEXT, [CUSTFLD1]	TEXT, [CUSTFLD2]	TEXT, [CUSTFLD3]	TEXT, [CUSTFLD4]	TEXT, [CUSTFLD5]	TEXT, [CUSTFLD6]	TEXT, [CUSTFLD7]	TEXT, [CUSTFLD8]	TEXT, [CUSTFLD9]	TEXT, [CUSTFLD10]	TEXT, [CUSTFLD11]	TEXT, [CUSTFLD12]	TEXT, [CUSTFLD13]	TEXT, [CUSTFLD14]	TEXT, [CUSTFLD15]	TEXT, [1099]	TEXT, [HIDDEN]	TEXT, [DELCOUNT]	TEXT, PRIMARY KEY([ID] AUTOINCREMENT));")

        ' Delete Tables
        sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"
        ' Open sits outside any Try here, so a failure to open goes to the caller instead of a
        ' message box.
        sqlite_conn.Open()
        For Each tableName As String In sqlListTables
            Try
                sqlite_cmd = sqlite_conn.CreateCommand
                sqlite_cmd.CommandType = CommandType.Text
                ' IF EXISTS keeps a missing table from being an error. Table names come only from
                ' the fixed list above, which is why plain concatenation is used.
                sqlite_cmd.CommandText = "DROP TABLE IF EXISTS [" & tableName & "];"
                sqlite_cmd.ExecuteNonQuery()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Dim message = "Error: " & ex.Message & vbCrLf & vbCrLf & tableName
                MessageBox.Show(message, "SQL Drop Table Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.WaitCursor
            End Try
            Try
                sqlite_cmd = sqlite_conn.CreateCommand
                sqlite_cmd.CommandType = CommandType.Text
                ' Removing the table's sqlite_sequence row resets its AUTOINCREMENT counter, so
                ' the recreated table numbers new rows from 1 again.
                sqlite_cmd.CommandText = "DELETE FROM sqlite_sequence WHERE name='" & tableName & "';"
                sqlite_cmd.ExecuteNonQuery()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Dim message = "Error: " & ex.Message & vbCrLf & vbCrLf & tableName
                MessageBox.Show(message, "SQL Reset Sequences Table Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.WaitCursor
            End Try
        Next

        ' Create Tables
        For Each sqlCommand As String In sqlList
            Try
                sqlite_cmd = sqlite_conn.CreateCommand
                sqlite_cmd.CommandType = CommandType.Text
                sqlite_cmd.CommandText = sqlCommand
                sqlite_cmd.ExecuteNonQuery()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Dim message As String = "Error: " & ex.Message & vbCrLf & vbCrLf & sqlCommand
                MessageBox.Show(message, "SQL Create Table Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.WaitCursor
            End Try
        Next
        Try
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            ' VACUUM rebuilds the file to release the space freed by the drops. SQLite requires it
            ' to run outside a transaction, which holds here because none is opened.
            sqlite_cmd.CommandText = "VACUUM;"
            sqlite_cmd.ExecuteNonQuery()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Dim message = "VACUUM Error: "
            MessageBox.Show(message, "SQL Drop Table Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
        End Try

        If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Puts the window into its no-file state: only New, Open and Restore stay usable, and every
    ''' command that needs an open database or a selected activity is disabled. The database fields
    ''' are left as they are.
    ''' </summary>
    Private Sub noTimerFile()

        lblCurrentTimer.Text = "00:00"

        ImportQuickbooksListsToolStripMenuItem.Enabled = False
        ExportTimeActivitiesToolStripMenuItem.Enabled = False

        NewTimerFileToolStripMenuItem.Enabled = True
        OpenTimerFileToolStripMenuItem.Enabled = True
        CloseTimerFileToolStripMenuItem.Enabled = False
        PreferencesToolStripMenuItem.Enabled = False
        BackupTimerFileToolStripMenuItem.Enabled = False
        RestoreTimerFileToolStripMenuItem.Enabled = True

        CreateNewToolStripMenuItem.Enabled = False
        EditCurrentTimeActivityToolStripMenuItem.Enabled = False
        StartTimingToolStripMenuItem.Enabled = False

        TimeActivityLogToolStripMenuItem.Enabled = False
        CustomerJobListToolStripMenuItem.Enabled = False

        btnNewActivity.Enabled = False
        btnEditActivity.Enabled = False
        lblCurrentTimer.Enabled = False
        btnStart.Enabled = False

        Me.Text = "QBTimer - No Timer File Open"

    End Sub

    ''' <summary>
    ''' Puts the window into its open-file state and titles it with the license, the file name and
    ''' the company name. btnStart stays disabled until ListView1_SelectedIndexChanged selects a row
    ''' with an ID.
    ''' </summary>
    Private Sub hasTimerFile()

        Me.Cursor = Cursors.WaitCursor

        lblCurrentTimer.Text = "00:00"

        ImportQuickbooksListsToolStripMenuItem.Enabled = True
        ExportTimeActivitiesToolStripMenuItem.Enabled = True

        NewTimerFileToolStripMenuItem.Enabled = True
        OpenTimerFileToolStripMenuItem.Enabled = True
        CloseTimerFileToolStripMenuItem.Enabled = True
        PreferencesToolStripMenuItem.Enabled = True
        BackupTimerFileToolStripMenuItem.Enabled = True
        RestoreTimerFileToolStripMenuItem.Enabled = True

        CreateNewToolStripMenuItem.Enabled = True
        EditCurrentTimeActivityToolStripMenuItem.Enabled = True
        StartTimingToolStripMenuItem.Enabled = True

        TimeActivityLogToolStripMenuItem.Enabled = True
        CustomerJobListToolStripMenuItem.Enabled = True

        btnNewActivity.Enabled = True
        btnEditActivity.Enabled = True
        lblCurrentTimer.Enabled = True
        btnStart.Enabled = False

        Dim companyName As String = ""

        ' Query DB
        sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            ' The adapter runs its own SELECT, so the sqlite_cmd created just above is not what
            ' executes here.
            sqlite_da = New SQLiteDataAdapter("SELECT COMPANYNAME FROM [TIMERHDR];", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)

            ' With several TIMERHDR rows the last one wins, and with none companyName stays empty.
            ' A NULL COMPANYNAME cannot convert to String and lands in the Catch.
            For Each rowDatum As DataRow In sqlite_dt.Rows
                companyName = rowDatum("COMPANYNAME")
            Next

            ' ---------------------------------
            ' Close the DB connection
            ' ---------------------------------
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("UpdateActivitiesList (Loc A): " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()


        ' Example: LicenseType "Registered" gives "Registered Expires ", the Replace drops
        ' "Registered ", and the title reads "Expires <RegistrationExpires> - Office - <company>"
        ' for Office.db3. "Trial" passes unchanged as "Trial Expires <TrialExpires>". The ".db3"
        ' Replace strips only that extension from the file name.
        If Len(companyName) > 0 Then
            If LicenseType = "Trial" Then
                Me.Text = "QBTimer - " & Replace(LicenseType & " Expires ", "Registered ", "") & TrialExpires & " - " & Replace(Path.GetFileName(currentTimerFile), ".db3", "") & " - " & companyName
            Else
                Me.Text = "QBTimer - " & Replace(LicenseType & " Expires ", "Registered ", "") & RegistrationExpires & " - " & Replace(Path.GetFileName(currentTimerFile), ".db3", "") & " - " & companyName
            End If
        Else
            If LicenseType = "Trial" Then
                Me.Text = "QBTimer - " & Replace(LicenseType & " Expires ", "Registered ", "") & TrialExpires & " - " & Replace(Path.GetFileName(currentTimerFile), ".db3", "")
            Else
                Me.Text = "QBTimer - " & Replace(LicenseType & " Expires ", "Registered ", "") & RegistrationExpires & " - " & Replace(Path.GetFileName(currentTimerFile), ".db3", "")
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Resets the status strip to "Idle" on each tick, so a status message lasts at most one
    ''' interval of Timer1.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ToolStripStatusLabel1.Text = "Idle"

    End Sub

    ''' <summary>
    ''' Runs once per second while an activity is being timed. txtSeconds holds the running total in
    ''' seconds, seeded from DURATION when the row was selected. The database gets +5 on every fifth
    ''' second rather than +1 each tick.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        Dim unixTime As Long = 0

        ' With a String on one side, VB's + adds numerically, so "41" + 1 gives 42, which is
        ' stored back as text.
        txtSeconds.Text += 1

        lblCurrentTimer.Text = ToFormattedHour(txtSeconds.Text, True)
        ' Column 3 of the row saved in txtSelectedIndex is the Duration column; it shows the live
        ' count while stored rows show DURATION.
        ListView1.Items.Item(CInt(txtSelectedIndex.Text)).SubItems.Item(3).Text = "Running " & lblCurrentTimer.Text

        ' --------------------------------------------------------------------------------
        ' Every 5 seconds update the duration field in DB on 0 and 5
        ' --------------------------------------------------------------------------------
        unixTime = CLng(txtSeconds.Text) Mod 60

        Console.WriteLine(unixTime)

        If unixTime = 0 Or unixTime = 5 Or unixTime = 10 Or unixTime = 15 Or unixTime = 20 Or unixTime = 25 Or unixTime = 30 Or unixTime = 35 Or unixTime = 40 Or unixTime = 45 Or unixTime = 50 Or unixTime = 55 Then
            Console.WriteLine("Update DB...")
            Try
                sqlite_conn.Open()
                ' A fresh command is created on every write, so AddWithValue never piles up
                ' duplicate @id parameters on one shared command.
                sqlite_cmd = sqlite_conn.CreateCommand
                sqlite_cmd.CommandType = CommandType.Text
                ' DURATION is incremented inside SQL rather than overwritten, so the stored value
                ' grows by 5 from whatever the file held when the write ran.
                sqlite_cmd.CommandText = "UPDATE ACTIVITIES SET DURATION=DURATION+5 WHERE ID=@id;"
                sqlite_cmd.Parameters.AddWithValue("@id", txtActivitiesID.Text)
                sqlite_cmd.ExecuteNonQuery()
                sqlite_conn.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Timer2_Tick Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
            End Try
        End If

    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click

        ' Asks for confirmation before ending the application; the File menu's Exit skips this
        ' prompt.
        Dim result As DialogResult = MessageBox.Show("Are you sure you want to exit " & Application.ProductName & "?", "Exit " & Application.ProductName & "?", MessageBoxButtons.YesNo)
        If result <> DialogResult.Yes Then Exit Sub

        Application.Exit()

    End Sub

    ''' <summary>
    ''' Rebuilds ListView1 from the unexported activities in currentTimerFile, newest first. Each
    ''' item's ImageIndex carries the activity ID, which the selection handler reads back to load
    ''' the full row. Edit is disabled because the rebuild clears the selection; with no file open,
    ''' only the column headers are shown.
    ''' </summary>
    Public Sub UpdateActivitiesList()

        Me.Cursor = Cursors.WaitCursor

        ' -----------------------------------------------------
        ' Populate ListView
        ' -----------------------------------------------------

        Dim statusText As String = ""

        ' Clear removes columns as well as items, which is why the four columns are added again on
        ' every call.
        ListView1.Clear()

        'create the columns
        Dim ave_columnsize As Integer = 2
        Dim total_width As Integer = ListView1.Width - 200
        ' Example: a width of 700 leaves 500 for the two name columns, 250 each. Minus 1 gives
        ' 249, so 73 + 249 + 249 + 123 = 694 pixels in all. The Integer / gives a Double that is
        ' rounded back into the Integer variable.
        Dim column_width As Integer = total_width / ave_columnsize

        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.Columns.Add("Date", 73, HorizontalAlignment.Right)
        ListView1.Columns.Add("Customer", column_width - 1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Item", column_width - 1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Duration", 123, HorizontalAlignment.Right)

        btnEditActivity.Enabled = False

        If currentTimerFile <> "" Then

            ' Query For Activities
            sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"

            Dim i As Integer = 0

            Try

                sqlite_conn.Open()
                sqlite_cmd = sqlite_conn.CreateCommand

                sqlite_cmd.CommandType = CommandType.Text
                ' INNER JOINs keep only activities whose customer, service item and class IDs all
                ' match existing rows. Any activity with a missing match, for example CLASS ID 0
                ' with no class row 0, is left out of the list. Sorting by CREATETIME compares its
                ' TEXT values.
                Dim getActivities As String = "SELECT ACTIVITIES.ID AS ACTIVITIESID, ACTIVITIES.CREATETIME, ACTIVITIES.USERDATE, ACTIVITIES.[CUSTJOB ID]," & _
                       " ACTIVITIES.[SERVICE ID], ACTIVITIES.[PAYROLL ITEM ID]," & _
                       " ACTIVITIES.DURATION, ACTIVITIES.[NAME ID], ACTIVITIES.[VEND ID], ACTIVITIES.NOTE, ACTIVITIES.[CLASS ID], ACTIVITIES.[BILLABLE STATUS]," & _
                       " ACTIVITIES.EXPORTED, ACTIVITIES.[RUNNING], ACTIVITIES.[OLD ID]," & _
                       " CUST.ID, CUST.NAME AS CUSTNAME," & _
                       " INVITEM.ID, INVITEM.NAME AS INVITEMNAME," & _
                       " CLASS.ID, CLASS.NAME AS CLASSNAME" & _
                       " FROM (((CUST" & _
                       " INNER JOIN ACTIVITIES On CUST.ID = ACTIVITIES.[CUSTJOB ID])" & _
                       " INNER JOIN INVITEM On ACTIVITIES.[SERVICE ID] = INVITEM.ID)" & _
                       " INNER JOIN Class On ACTIVITIES.[CLASS ID] = Class.ID)" & _
                       " WHERE ACTIVITIES.EXPORTED=0" & _
                       " ORDER BY ACTIVITIES.CREATETIME DESC;"
                sqlite_da = New SQLiteDataAdapter(getActivities, sqlite_conn)

                sqlite_da.Fill(sqlite_dt)

                statusText = "Idle"
                For Each rowDatum As DataRow In sqlite_dt.Rows
                    i += 1
                    ' USERDATE is stored as TEXT and converted to a DateTime by VB's culture-aware
                    ' conversion; a value that cannot parse lands in the Catch.
                    Dim usedate As DateTime = rowDatum("USERDATE")
                    Dim dateFormatted As String = usedate.ToString("M/d/yyyy")
                    Dim newActivity As ListViewItem = New ListViewItem(dateFormatted)
                    newActivity.SubItems.Add(rowDatum("CUSTNAME"))
                    newActivity.SubItems.Add(rowDatum("INVITEMNAME"))
                    ' RUNNING is an integer column; VB treats any nonzero value as True here.
                    If rowDatum("RUNNING") = True Then
                        statusText = "Running"
                    Else
                        statusText = "Idle"
                    End If
                    newActivity.SubItems.Add(statusText & " " & ToFormattedHour(rowDatum("DURATION"), False))

                    ' ImageIndex is repurposed to carry ACTIVITIES.ID because ListViewItem has no
                    ' spare integer field. The row needs no image list for this.
                    newActivity.ImageIndex = rowDatum("ACTIVITIESID")
                    ListView1.Items.Add(newActivity)
                Next

                ' ---------------------------------
                ' Close the DB connection
                ' ---------------------------------
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
                sqlite_dt.Clear()

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show("UpdateActivitiesList (Loc 1): " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.WaitCursor
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()

            End Try
            sqlite_dt.Clear()
            ' Once more than 14 rows are listed the Duration column shrinks from 123 to 109
            ' pixels; the next rebuild restores 123.
            If ListView1.Items.Count > 14 Then ListView1.Columns(3).Width = 109
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()

        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Wraps a name in double quotes and doubles any embedded quote, the SQL rule for quoted
    ''' identifiers. Example: ab"c becomes "ab""c". The import uses it for IIF header names in ALTER
    ''' TABLE and INSERT column lists, so names with spaces or symbols still work.
    ''' </summary>
    Private Function QuoteIdentifier(name As String) As String
        Return """" & Replace(name, """", """""") & """"
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Startup sequence: license check first, because an expired license closes the window before
    ''' anything else runs. It then starts the status timer, makes sure the default data folder
    ''' exists, and reads the data folder and current file from the registry. It ends by setting the
    ''' UI state and filling the list.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor

        ' -------------------------------------------
        ' Check Registration
        ' -------------------------------------------
        regKey = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
        If regKey Is Nothing Then regKey = Registry.CurrentUser.CreateSubKey("Software\QBTimer")

        ' Both the registry value names and their data go through Encrypt with the same key. A
        ' missing LicenseType value reads as "" and marks a first run, which seeds a trial.
        If regKey.GetValue(Encrypt("LicenseType", encryptionKeyRegistry), "") = "" Then

            LicenseType = "Trial"
            InstallDate = Date.Today.ToShortDateString
            ' The dates are stored as culture-formatted short date strings, and Date.Parse below
            ' reads them back with the same culture settings.
            TrialExpires = DateAdd("d", 30, Date.Today).ToShortDateString
            RegistrationExpires = ""

            regKey.SetValue(Encrypt("LicenseType", encryptionKeyRegistry), Encrypt(LicenseType, encryptionKeyRegistry))
            regKey.SetValue(Encrypt("InstallDate", encryptionKeyRegistry), Encrypt(InstallDate, encryptionKeyRegistry))
            regKey.SetValue(Encrypt("TrialExpires", encryptionKeyRegistry), Encrypt(TrialExpires, encryptionKeyRegistry))
            regKey.SetValue(Encrypt("RegistrationExpires", encryptionKeyRegistry), Encrypt(RegistrationExpires, encryptionKeyRegistry))

        Else

            LicenseType = Decrypt(regKey.GetValue(Encrypt("LicenseType", encryptionKeyRegistry), ""), encryptionKeyRegistry)
            InstallDate = Decrypt(regKey.GetValue(Encrypt("InstallDate", encryptionKeyRegistry), ""), encryptionKeyRegistry)
            TrialExpires = Decrypt(regKey.GetValue(Encrypt("TrialExpires", encryptionKeyRegistry), ""), encryptionKeyRegistry)
            RegistrationExpires = Decrypt(regKey.GetValue(Encrypt("RegistrationExpires", encryptionKeyRegistry), ""), encryptionKeyRegistry)

        End If

        If LicenseType = "Trial" Then

            Dim iDate As Date = Date.Parse(TrialExpires)
            Dim oDate As Date = Date.Today
            ' DateDiff counts whole days from today to the expiry date. Example: expiry three days
            ' away gives 3, which is above 0 and within 1 to 5, so the warning shows. Expiry today
            ' gives 0 and falls to the expired branch.
            Dim DateDifferenceDates As Long = DateDiff(DateInterval.Day, oDate, iDate)

            If DateDifferenceDates > 0 Then
                If DateDifferenceDates >= 1 And DateDifferenceDates <= 5 Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Your 30 day trial will expired in " & DateDifferenceDates & " day(s)." & vbCrLf & vbCrLf & "To register see the Help menu and then Registration.", "Trial Expiring Soon", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                Me.Cursor = Cursors.Default
                MessageBox.Show("Your 30 day trial has expired. We truly hope that you've found the software beneficial. The Registration screen will now load.", "Trial Expired", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' chkExitAppOnClose tells the registration form to end the application when it
                ' closes. Me.Close and Exit Sub then skip the remaining setup.
                frmRegistration.chkExitAppOnClose.Checked = True
                frmRegistration.ShowDialog()
                Me.Close()
                Exit Sub
            End If

        Else

            ' Every license type other than "Trial" is checked against RegistrationExpires with
            ' the same day rules as the trial branch.
            Dim iDate As Date = Date.Parse(RegistrationExpires)
            Dim oDate As Date = Date.Today
            Dim DateDifferenceDates As Long = DateDiff(DateInterval.Day, oDate, iDate)

            If DateDifferenceDates > 0 Then
                If DateDifferenceDates >= 1 And DateDifferenceDates <= 5 Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Your registration will expired in " & DateDifferenceDates & " day(s)." & vbCrLf & vbCrLf & "To register for another year see the Help menu and then Registration.", "Registration Expiring Soon", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                Me.Cursor = Cursors.Default
                MessageBox.Show("Your registration has expired. The Registration screen will now load.", "Registration Expired", MessageBoxButtons.OK, MessageBoxIcon.Information)
                frmRegistration.chkExitAppOnClose.Checked = True
                frmRegistration.ShowDialog()
                Me.Close()
                Exit Sub
            End If

        End If

        ' Set up the status timer to clear the status bar every 5 seconds
        Timer1.Enabled = True
        Timer1.Start()

        ' -------------------------------------------
        ' Check For Working Directory
        ' -------------------------------------------
        regKey = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
        If regKey Is Nothing Then regKey = Registry.CurrentUser.CreateSubKey("Software\QBTimer")

        ' The default folder under CommonApplicationData is created even when the registry points
        ' elsewhere, so the Preferences default and the open dialog's fallback location always
        ' exist.
        Dim appUserFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QBTimer")
        If (Not System.IO.Directory.Exists(appUserFolder)) Then
            System.IO.Directory.CreateDirectory(appUserFolder)
        End If

        ' The default keeps a trailing "\" because CreateSQLiteDB and the restore handler append
        ' file names to this value directly.
        appProgramDataFolder = regKey.GetValue("appProgramDataFolder", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QBTimer") & "\")
        currentTimerFile = regKey.GetValue("currentTimerFile", "")


        If currentTimerFile = "" Then
            noTimerFile()

            Me.Cursor = Cursors.Default
            MessageBox.Show("No timer file is currently open. Use the File menu to create, open or restore one.", "No Timer Open", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Cursor = Cursors.WaitCursor
        Else
            hasTimerFile()
            ' Setting the shared connection string here lets Timer2_Tick, which never sets it,
            ' write to the right file.
            sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"
        End If

        Me.Cursor = Cursors.Default

        ' Runs with or without a file; with none, it only rebuilds the empty columns.
        UpdateActivitiesList()

    End Sub

    ''' <summary>
    ''' Opens the activity dialog for a new record; unlike edit, it passes no IDs.
    ''' </summary>
    Private Sub btnNewActivity_Click(sender As Object, e As EventArgs) Handles btnNewActivity.Click

        ToolStripStatusLabel1.Text = "New Activity"

        frmActivity.Text = "New Activity"
        frmActivity.btnPrevious.Visible = False
        frmActivity.btnNext.Visible = False

        frmActivity.ShowDialog()

    End Sub

    ''' <summary>
    ''' Passes the IDs that ListView1_SelectedIndexChanged loaded into this form's text boxes, so a
    ''' row must have been selected first. Previous and Next are hidden in both dialog modes.
    ''' </summary>
    Private Sub btnEditActivity_Click(sender As Object, e As EventArgs) Handles btnEditActivity.Click

        ToolStripStatusLabel1.Text = "Edit Activity"

        frmActivity.Text = "Edit Activity"
        frmActivity.txtActivityID.Text = txtActivitiesID.Text
        frmActivity.txtCustomerJobID.Text = txtCustomerJobID.Text
        frmActivity.txtServiceItemID.Text = txtServiceItemID.Text
        frmActivity.txtNameID.Text = txtNameID.Text
        frmActivity.txtVendID.Text = txtVendID.Text
        frmActivity.txtClassID.Text = txtClassID.Text
        frmActivity.btnPrevious.Visible = False
        frmActivity.btnNext.Visible = False

        frmActivity.ShowDialog()

    End Sub

    ''' <summary>
    ''' Loads list records from an IIF file into the timer file's list tables. A "!TYPE" header row
    ''' names a table and its columns, and the data rows under it are inserted as text. The first
    ''' header of each table deletes that table's existing rows, and header names the table lacks
    ''' are added as TEXT columns. If activities already exist, the user must confirm and the list
    ''' tables are rebuilt first.
    ''' </summary>
    Private Sub ImportQuickbooksListsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportQuickbooksListsToolStripMenuItem.Click

        ' One flag per table keeps its DELETE to the first header of that type, so a file with two
        ' !CUST blocks keeps the rows of both.
        Dim importHashClassFound As Boolean = False
        Dim importHashCustFound As Boolean = False
        Dim importHashEmpFound As Boolean = False
        Dim importHashHDRFound As Boolean = False
        Dim importHashINVITEMFound As Boolean = False
        Dim importHashTIMERHDRFound As Boolean = False
        Dim importHashVendFound As Boolean = False

        Dim importHashAction As String = ""
        Dim sqlCommand As String = ""
        Dim insertHeaders As String = ""
        Dim insertValues As String = ""

        Dim activitiesCount = 0
        Dim importHashParts As Array
        ' Counts !INVITEM header rows. Data rows are inserted only while it is 1, so rows under a
        ' second !INVITEM header are skipped. Example: first header, count 1, rows inserted;
        ' second header, count 2, rows only written to the console.
        Dim importHashCountItem = 0

        Dim mSchemaClass = New List(Of TableColumns)()

        sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"

        ToolStripStatusLabel1.Text = "Import QuickBooks Lists"

        ' Count the number of activities in case they already exist
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            sqlCommand = "SELECT COUNT(*) AS THECOUNT FROM ACTIVITIES;"
            sqlite_da = New SQLiteDataAdapter(sqlCommand, sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            For Each rowDatum As DataRow In sqlite_dt.Rows
                activitiesCount = rowDatum("THECOUNT")
            Next
            ' ---------------------------------
            ' Close the DB connection
            ' ---------------------------------
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("ImportQuickBooks Error: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()
        ' The reset runs before the file is chosen, so cancelling the file dialog afterward still
        ' leaves the list tables rebuilt and empty.
        If activitiesCount > 0 Then
            Select Case MessageBox.Show("Activities already exist in this timer file. These could include both exported and unexported activities." & vbCrLf & vbCrLf & "If you Import QuickBooks data again and Customers, Employees, Service Items or Classes are added or deleted, there is the potential that database ID's for existing records could change and existing activities could then point to the incorrect records." & vbCrLf & vbCrLf & "If you must proceed, we suggest making a backup copy of this timer file first." & vbCrLf & vbCrLf & "Are you SURE you would like to continue?", "Activities Already Exist", MessageBoxButtons.YesNo)
                Case DialogResult.Yes
                    ResetSQLiteDB()
                Case DialogResult.No
                    Exit Sub
            End Select
        End If

        Dim openFileDialog1 As New OpenFileDialog

        openFileDialog1.Filter = "Intuit Interchange Format (*.iif)|*.iif|All files (*.*)|*.*"

        ToolStripStatusLabel1.Text = "Select IIF File to Import"
        If openFileDialog1.ShowDialog() = DialogResult.OK Then

            ' List of tables used to compare in the read loop
            Dim sqlListTables As New List(Of String)

            ' The names serve two checks: whether a header names a known table, and whether the
            ' current action may insert rows.
            sqlListTables.Add("CLASS")
            sqlListTables.Add("CUST")
            sqlListTables.Add("EMP")
            sqlListTables.Add("HDR")
            sqlListTables.Add("INVITEM")
            sqlListTables.Add("TIMERHDR")
            sqlListTables.Add("VEND")

            Try

                ' ---------------------------------
                ' Open the DB connection
                ' ---------------------------------
                Me.Cursor = Cursors.WaitCursor
                sqlite_conn.Open()
                sqlite_cmd = sqlite_conn.CreateCommand
                sqlite_cmd.CommandType = CommandType.Text

                ' ----------------------------------------------------------------------------
                ' Grab the columns of the tables into the mSchemaClass object
                ' ----------------------------------------------------------------------------
                For Each tableName As String In sqlListTables
                    Using sqlDBCommand As New SQLiteCommand("PRAGMA table_info('" & tableName & "');", sqlite_conn)
                        Using reader As SQLiteDataReader = sqlDBCommand.ExecuteReader()
                            If reader.HasRows Then
                                While reader.Read()
                                    Dim columnName As String = reader.GetString(reader.GetOrdinal("name"))
                                    Dim schema = New TableColumns(tableName, columnName)
                                    mSchemaClass.Add(schema)
                                End While
                            End If
                        End Using
                    End Using
                Next

                ' ---------------------------------
                ' Open the file to read from.
                ' ---------------------------------
                For Each importLine As String In File.ReadLines(openFileDialog1.FileName)

                    ' These are prefix checks on the whole line, so group and end markers, and any
                    ' other line that starts with these letters, are skipped.
                    If Microsoft.VisualBasic.Left(importLine, 7) = "!ENDGRP" Then
                        ' Do Nothing for now.
                    ElseIf Microsoft.VisualBasic.Left(importLine, 6) = "ENDGRP" Then
                        ' Do Nothing for now.
                    ElseIf Microsoft.VisualBasic.Left(importLine, 4) = "!END" Then
                        ' Do Nothing for now.
                    ElseIf Microsoft.VisualBasic.Left(importLine, 3) = "END" Then
                        ' Do Nothing for now.
                    Else

                        ' Split the line by tabs
                        importHashParts = importLine.Split(vbTab)
                        ' Header rows of a known table set the current action. A data row of a
                        ' known type keeps the current action, because the Select matches only "!"
                        ' forms. A row of any other type switches the action to "---", so the rows
                        ' that follow are not inserted until the next known header.
                        If (sqlListTables.Find(Function(p) p = Replace(importHashParts(0), "!", ""))) = Replace(importHashParts(0), "!", "") Then
                            ' Parse header rows for table names
                            Select Case importHashParts(0)
                                Case "!CLASS"
                                    ToolStripStatusLabel1.Text = "Processing CLASS..."
                                    importHashAction = "CLASS"
                                Case "!CUST"
                                    ToolStripStatusLabel1.Text = "Processing CUST..."
                                    importHashAction = "CUST"
                                Case "!EMP"
                                    ToolStripStatusLabel1.Text = "Processing EMP..."
                                    importHashAction = "EMP"
                                Case "!HDR"
                                    ToolStripStatusLabel1.Text = "Processing HDR..."
                                    importHashAction = "HDR"
                                Case "!INVITEM"
                                    ToolStripStatusLabel1.Text = "Processing INVITEM..."
                                    importHashAction = "INVITEM"
                                Case "!TIMERHDR"
                                    ToolStripStatusLabel1.Text = "Processing TIMERHDR..."
                                    importHashAction = "TIMERHDR"
                                Case "!VEND"
                                    ToolStripStatusLabel1.Text = "Processing VEND..."
                                    importHashAction = "VEND"
                            End Select
                        Else
                            importHashAction = "---"
                        End If

                        ' *************************************************************************************************************
                        ' Parse headers
                        ' *************************************************************************************************************
                        If Microsoft.VisualBasic.Left(importHashParts(0), 1) = "!" Then

                            ' The DELETE text is set every time, but the flag switch below runs it
                            ' only for the first header of each table.
                            If (sqlListTables.Find(Function(p) p = Replace(importHashParts(0), "!", ""))) = Replace(importHashParts(0), "!", "") Then

                                sqlite_cmd = sqlite_conn.CreateCommand
                                sqlite_cmd.CommandType = CommandType.Text

                                ToolStripStatusLabel1.Text = "Delete Existing " & importHashAction & "..."

                                sqlCommand = "DELETE FROM [" & importHashAction & "];"
                                sqlite_cmd.CommandText = sqlCommand


                                Select Case importHashAction
                                    Case "CLASS"
                                        If importHashClassFound = False Then
                                            sqlite_cmd.ExecuteNonQuery()
                                            importHashClassFound = True
                                        Else
                                            ' skip
                                        End If
                                    Case "CUST"
                                        If importHashCustFound = False Then
                                            sqlite_cmd.ExecuteNonQuery()
                                            importHashCustFound = True
                                        Else
                                            ' skip
                                        End If
                                    Case "EMP"
                                        If importHashEmpFound = False Then
                                            sqlite_cmd.ExecuteNonQuery()
                                            importHashEmpFound = True
                                        Else
                                            ' skip
                                        End If
                                    Case "HDR"
                                        If importHashHDRFound = False Then
                                            sqlite_cmd.ExecuteNonQuery()
                                            importHashHDRFound = True
                                        Else
                                            ' skip
                                        End If
                                    Case "INVITEM"
                                        ' Counted on every !INVITEM header, before the DELETE
                                        ' check.
                                        importHashCountItem += 1
                                        If importHashINVITEMFound = False Then
                                            sqlite_cmd.ExecuteNonQuery()
                                            importHashINVITEMFound = True
                                        Else
                                            ' skip
                                        End If
                                    Case "TIMERHDR"
                                        If importHashTIMERHDRFound = False Then
                                            sqlite_cmd.ExecuteNonQuery()
                                            importHashTIMERHDRFound = True
                                        Else
                                            ' skip
                                        End If
                                    Case "VEND"
                                        If importHashVendFound = False Then
                                            sqlite_cmd.ExecuteNonQuery()
                                            importHashVendFound = True
                                        Else
                                            ' skip
                                        End If
                                End Select


                                insertHeaders = ""
                                ' Field 0 is included, so "!CUST<tab>NAME<tab>REFNUM" gives
                                ' "CUST", "NAME", "REFNUM". The record-type marker goes into the
                                ' column named after the table.
                                For i As Integer = 0 To UBound(importHashParts)
                                    insertHeaders &= QuoteIdentifier(Replace(importHashParts(i), "!", "")) & ", "

                                    ' ensure columns exist
                                    Dim isMatched As Boolean = False
                                    For Each tableColumn As TableColumns In mSchemaClass
                                        If tableColumn.Table = importHashAction And tableColumn.Column = Replace(importHashParts(i), "!", "") Then
                                            isMatched = True
                                        End If
                                    Next

                                    ' If a column is not already in the table then add it
                                    If isMatched = False Then

                                        ' Missing header names become TEXT columns.
                                        ' QuoteIdentifier allows names with spaces or symbols, and
                                        ' a failed ALTER is reported without stopping the import.
                                        Dim sqlAlter As String = "ALTER TABLE [" & importHashAction & "] ADD " & QuoteIdentifier(Replace(importHashParts(i), "!", "")) & " TEXT;"
                                        Console.WriteLine(sqlAlter)
                                        Try
                                            sqlite_cmd.CommandText = sqlAlter
                                            sqlite_cmd.ExecuteNonQuery()

                                        Catch ex As Exception
                                            Me.Cursor = Cursors.Default
                                            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & sqlAlter, "SQL Alter Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Me.Cursor = Cursors.WaitCursor
                                        End Try

                                    End If

                                Next
                                ' Drops the final ", " left by the loop; the result stays in
                                ' insertHeaders for every data row until the next header.
                                If Microsoft.VisualBasic.Right(insertHeaders, 2) = ", " Then insertHeaders = Microsoft.VisualBasic.Left(insertHeaders, Len(insertHeaders) - 2)

                                Console.WriteLine("importHeaders: " & insertHeaders)
                            End If
                        End If

                        ' *************************************************************************************************************
                        ' Parse values
                        ' *************************************************************************************************************
                        If Microsoft.VisualBasic.Left(importHashParts(0), 1) <> "!" Then

                            ' Only rows under a recognised header are inserted; "---" is never in
                            ' the list.
                            If (sqlListTables.Find(Function(p) p = importHashAction) = importHashAction And importHashAction <> "---") Then

                                If importHashCountItem > 1 And importHashAction = "INVITEM" Then
                                    Console.WriteLine("SKIP INVITEMHeaderCount > 1: " & importHashParts(1))
                                Else

                                    ToolStripStatusLabel1.Text = "Importing data into " & importHashAction & "..."

                                    insertValues = ""
                                    ' Define Values Items
                                    For i As Integer = 0 To UBound(importHashParts)
                                        ' Whole-field Y and N become 1 and 0; partial matches such
                                        ' as "Yes" stay as they are.
                                        If importHashParts(i) = "N" Then importHashParts(i) = 0
                                        If importHashParts(i) = "Y" Then importHashParts(i) = 1
                                        ' One leading and one trailing double quote are stripped,
                                        ' so "Main St" in quotes becomes Main St.
                                        If Microsoft.VisualBasic.Left(importHashParts(i), 1) = """" Then importHashParts(i) = Microsoft.VisualBasic.Right(importHashParts(i), Len(importHashParts(i)) - 1)
                                        If Microsoft.VisualBasic.Right(importHashParts(i), 1) = """" Then importHashParts(i) = Microsoft.VisualBasic.Left(importHashParts(i), Len(importHashParts(i)) - 1)
                                        ' Every value is written as a quoted text literal with
                                        ' each single quote doubled, so it's becomes 'it''s'. Any
                                        ' "!" inside a value is removed as well.
                                        insertValues &= "'" & Replace(Replace(importHashParts(i), "!", ""), "'", "''") & "', "
                                    Next
                                    If Microsoft.VisualBasic.Right(insertValues, 2) = ", " Then insertValues = Microsoft.VisualBasic.Left(insertValues, Len(insertValues) - 2)

                                    ' Build insert into command!
                                    sqlCommand = "INSERT INTO " & importHashAction & " (" & insertHeaders & ") VALUES (" & insertValues & ");"

                                    Try
                                        sqlite_cmd.CommandText = sqlCommand
                                        sqlite_cmd.ExecuteNonQuery()
                                    Catch ex As Exception
                                        Me.Cursor = Cursors.Default
                                        MessageBox.Show(ex.Message & vbCrLf & vbCrLf & sqlCommand, "SQL Insert Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Me.Cursor = Cursors.WaitCursor
                                    End Try
                                End If
                            End If
                        End If
                    End If
                Next

                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()

                ' The success message appears even when single statements failed; those failures
                ' were reported one by one above.
                ToolStripStatusLabel1.Text = "Import Successful"

                Me.Cursor = Cursors.Default

                MessageBox.Show("Import of " & openFileDialog1.FileName & " completed successfully. You are now ready to record activities. Click ""New Activity"" to create an activity.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As Exception
                ToolStripStatusLabel1.Text = "IIF Import Error"
                Me.Cursor = Cursors.Default
                MessageBox.Show(ex.Message, "File Read/Parse Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
            End Try


        Else
            ToolStripStatusLabel1.Text = "No IIF File Selected"
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' Ends the application at once, without the confirmation that btnExit asks for.
        Application.Exit()
    End Sub

    Private Sub PreferencesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PreferencesToolStripMenuItem.Click

        ToolStripStatusLabel1.Text = "Preferences"

        ' Shows the built-in default folder alongside the current setting so the preferences form
        ' can offer both.
        frmDefaults.lblProgramDataDirectory.Text = "Default: " & Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QBTimer") & "\"
        frmDefaults.txtProgramDataDirectory.Text = appProgramDataFolder
        frmDefaults.ShowDialog()

    End Sub

    Private Sub ExportTimeActivitiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportTimeActivitiesToolStripMenuItem.Click

        ToolStripStatusLabel1.Text = "Export Time Activities"

        ' Sets a one-shot flag that frmMain_Activated uses to refresh the list once when this
        ' window is activated again after the export dialog.
        chkAutoRefresh.Checked = True

        frmDatePicker.chkExportTypeSelected.Visible = False
        frmDatePicker.dtPicker.Enabled = True
        frmDatePicker.chkExportTypeDate.Checked = True

        frmDatePicker.ShowDialog()

    End Sub

    ''' <summary>
    ''' Creates a timer file from a user-entered name in appProgramDataFolder and makes it the
    ''' current file, remembered in the registry for the next start.
    ''' </summary>
    Private Sub NewTimerFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewTimerFileToolStripMenuItem.Click

        Dim newFile As String

        ToolStripStatusLabel1.Text = "New Timer File"
        Me.Cursor = Cursors.WaitCursor

        newFile = InputBox("What name would you like to give this timer?", "Timer Name")

        newFile = Trim(newFile)

        ' Directory parts and any extension are dropped and ".db3" is added. Example: "Office" or
        ' "Office.db3" both give "Office.db3". A cancelled or empty InputBox gives ".db3", whose
        ' name without extension is "", so it takes the Else branch.
        newFile = Path.GetFileNameWithoutExtension(newFile) & ".db3"

        If Path.GetFileNameWithoutExtension(newFile) <> "" Then

            CreateSQLiteDB(newFile)

            ' This runs whether or not CreateSQLiteDB actually created the file, because that
            ' method reports no result.
            currentTimerFile = appProgramDataFolder & newFile
            regKey.SetValue("currentTimerFile", appProgramDataFolder & newFile)

            hasTimerFile()
            UpdateActivitiesList()

            MessageBox.Show("This is a new timer file. Before you can record activities, you must import your lists from QuickBooks via ""File"" and ""Import QuickBooks Lists"".", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Else
            ToolStripStatusLabel1.Text = "Cancelled"
            Me.Cursor = Cursors.Default
            MessageBox.Show("You did Not enter a name for the New timer.", "Nothing Specified", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub OpenTimerFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenTimerFileToolStripMenuItem.Click

        ToolStripStatusLabel1.Text = "Open Timer File"

        Dim openFileDialog1 As New OpenFileDialog

        ' ----------------------------------
        ' Check For A Working Directory
        ' ----------------------------------
        regKey = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
        If regKey Is Nothing Then regKey = Registry.CurrentUser.CreateSubKey("Software\QBTimer")

        ' Starts in the saved data folder, falling back to the default folder with a trailing
        ' separator.
        openFileDialog1.InitialDirectory = regKey.GetValue("appProgramDataFolder", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QBTimer") & "\")
        openFileDialog1.Filter = "SQLite Database (*.db3)|*.db3|All files (*.*)|*.*"
        ' FilterIndex is 1-based, so 2 preselects "All files".
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = False

        If openFileDialog1.ShowDialog() = DialogResult.OK Then

            Me.Cursor = Cursors.WaitCursor
            Dim tmpFileName = openFileDialog1.FileName
            If tmpFileName <> "" Then
                currentTimerFile = tmpFileName
                regKey.SetValue("currentTimerFile", tmpFileName)


                hasTimerFile()
                ' hasTimerFile has already set the same string; the shared connection now points
                ' at the chosen file for Timer2_Tick.
                sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"
                Me.Cursor = Cursors.Default
                UpdateActivitiesList()
            End If

        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CloseTimerFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseTimerFileToolStripMenuItem.Click

        ToolStripStatusLabel1.Text = "Close Timer File"

        ' Clearing the registry value as well makes the next start open with no file.
        currentTimerFile = ""
        regKey.SetValue("currentTimerFile", "")

        noTimerFile()

        UpdateActivitiesList()

    End Sub

    Private Sub BackupTimerFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackupTimerFileToolStripMenuItem.Click

        ToolStripStatusLabel1.Text = "Select Destination Folder for Timer File Backup"
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Try
                ' The copy keeps the file name and overwrites any file of that name in the target
                ' folder. Every other path closes its connection after use, so no connection is
                ' held open during the copy.
                System.IO.File.Copy(currentTimerFile, FolderBrowserDialog1.SelectedPath & "\" & Path.GetFileName(currentTimerFile), True)
                ToolStripStatusLabel1.Text = "Backup " & currentTimerFile & " to " & FolderBrowserDialog1.SelectedPath & " successful."
                MessageBox.Show("Backup " & currentTimerFile & " to " & FolderBrowserDialog1.SelectedPath & "\" & Path.GetFileName(currentTimerFile) & " successful.", "Backup Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ToolStripStatusLabel1.Text = "Idle"
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                ToolStripStatusLabel1.Text = "Backup error."
                MessageBox.Show(ex.Message, "File Copy Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ToolStripStatusLabel1.Text = "Idle"
            End Try
        Else
            ToolStripStatusLabel1.Text = "Backup cancelled."
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies a chosen timer file into appProgramDataFolder under its own name and makes that copy
    ''' the current file. The user must confirm before an existing file of that name is overwritten.
    ''' </summary>
    Private Sub RestoreTimerFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreTimerFileToolStripMenuItem.Click

        ToolStripStatusLabel1.Text = "Restore Timer File"

        Dim openFileDialog1 As New OpenFileDialog

        openFileDialog1.Filter = "SQLite Database (*.db3)|*.db3|All files (*.*)|*.*"

        ToolStripStatusLabel1.Text = "Select timer file to restore"
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Dim SelectedFile = openFileDialog1.FileName

            If File.Exists(appProgramDataFolder & Path.GetFileName(SelectedFile)) Then
                Select Case MessageBox.Show("The file " & appProgramDataFolder & Path.GetFileName(SelectedFile) & " already exists! Overwrite?", "Overwrite Warning", MessageBoxButtons.YesNoCancel)
                    Case DialogResult.Yes
                        Try
                            ' Current-file state is updated only after the copy succeeds, so a
                            ' failed copy leaves the previous file selected.
                            System.IO.File.Copy(SelectedFile, appProgramDataFolder & Path.GetFileName(SelectedFile), True)
                            currentTimerFile = appProgramDataFolder & Path.GetFileName(SelectedFile)
                            regKey.SetValue("currentTimerFile", appProgramDataFolder & Path.GetFileName(SelectedFile))
                            sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"
                            hasTimerFile()
                            UpdateActivitiesList()
                            ToolStripStatusLabel1.Text = "Restore Success"
                            Me.Cursor = Cursors.Default
                            MessageBox.Show("The file " & SelectedFile & " has been restored to " & appProgramDataFolder & Path.GetFileName(SelectedFile), "Restore Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Catch ex As Exception
                            Me.Cursor = Cursors.Default
                            ToolStripStatusLabel1.Text = "Restore Error"
                            MessageBox.Show(ex.Message, "File Copy Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ToolStripStatusLabel1.Text = "Idle"
                        End Try
                    Case DialogResult.Cancel
                        Me.Cursor = Cursors.Default
                        ToolStripStatusLabel1.Text = "Restore Cancelled"
                        Exit Sub
                    Case DialogResult.No
                        Me.Cursor = Cursors.Default
                        ToolStripStatusLabel1.Text = "Restore Cancelled"
                        Exit Sub
                End Select
            Else
                ' No file of that name exists here, so the copy goes ahead without asking.
                System.IO.File.Copy(SelectedFile, appProgramDataFolder & Path.GetFileName(SelectedFile), True)
                currentTimerFile = appProgramDataFolder & Path.GetFileName(SelectedFile)
                regKey.SetValue("currentTimerFile", appProgramDataFolder & Path.GetFileName(SelectedFile))
                sqlite_conn.ConnectionString = "Data Source=" & currentTimerFile & ";Version=3;"
                hasTimerFile()
                UpdateActivitiesList()
                ToolStripStatusLabel1.Text = "Restore Success"
                Me.Cursor = Cursors.Default
                MessageBox.Show("The file " & SelectedFile & " has been restored to " & appProgramDataFolder & Path.GetFileName(SelectedFile), "Restore Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Else
            ToolStripStatusLabel1.Text = "Restore Cancelled"
        End If
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CreateNewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateNewToolStripMenuItem.Click
        ' Same path as the New Activity button.
        btnNewActivity_Click(sender, e)
    End Sub

    Private Sub EditCurrentTimeActivityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditCurrentTimeActivityToolStripMenuItem.Click
        ' Edit and Start, like their buttons, wait for a selected row.
        If btnEditActivity.Enabled Then btnEditActivity_Click(sender, e)
    End Sub

    Private Sub StartTimingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StartTimingToolStripMenuItem.Click
        If btnStart.Enabled Then btnStart_Click(sender, e)
    End Sub

    Private Sub TimeActivityLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TimeActivityLogToolStripMenuItem.Click

        ToolStripStatusLabel1.Text = "Time Activity Log"

        frmTimeActivityLog.ShowDialog()

    End Sub

    Private Sub CustomerJobListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomerJobListToolStripMenuItem.Click

        ToolStripStatusLabel1.Text = "Customer List"

        frmCustomerList.ShowDialog()

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click

        ToolStripStatusLabel1.Text = "About"
        MessageBox.Show("QBTimer Version " & Application.ProductVersion & vbCrLf & "https://sampletimeworks.example/products/qbtimer/" & vbCrLf & "support@sampletimeworks.example" & vbCrLf & "Copyright 2025 Jordan P Sample", "About", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Toggles timing for the selected row, deciding Start or Stop from the button caption. While
    ''' timing, the list, the buttons and every file and menu command are disabled, so neither the
    ''' selected row nor the shared connection can change under Timer2_Tick. Stop restores them all.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        If btnStart.Text = "&Start" Then

            ListView1.Enabled = False
            btnNewActivity.Enabled = False
            btnEditActivity.Enabled = False
            btnRefresh.Enabled = False
            btnExit.Enabled = False

            ' The caption is the state flag, so the next click takes the Stop branch.
            btnStart.Text = "&Stop"

            ' txtSelectedIndex is the row index saved at selection; timing resumes from the
            ' txtSeconds value loaded from DURATION.
            ListView1.Items.Item(CInt(txtSelectedIndex.Text)).SubItems.Item(3).Text = "Running " & lblCurrentTimer.Text
            Timer2.Start()

            ImportQuickbooksListsToolStripMenuItem.Enabled = False
            ExportTimeActivitiesToolStripMenuItem.Enabled = False
            NewTimerFileToolStripMenuItem.Enabled = False
            OpenTimerFileToolStripMenuItem.Enabled = False
            CloseTimerFileToolStripMenuItem.Enabled = False
            BackupTimerFileToolStripMenuItem.Enabled = False
            RestoreTimerFileToolStripMenuItem.Enabled = False
            PreferencesToolStripMenuItem.Enabled = False
            CreateNewToolStripMenuItem.Enabled = False
            EditCurrentTimeActivityToolStripMenuItem.Enabled = False
            ExitToolStripMenuItem.Enabled = False
            TimeActivityLogToolStripMenuItem.Enabled = False
            CustomerJobListToolStripMenuItem.Enabled = False
            StartTimingToolStripMenuItem.Text = "&Stop Timing"

        Else

            ListView1.Enabled = True
            btnNewActivity.Enabled = True
            btnEditActivity.Enabled = True
            btnRefresh.Enabled = True
            btnExit.Enabled = True

            btnStart.Text = "&Start"

            ListView1.Items.Item(CInt(txtSelectedIndex.Text)).SubItems.Item(3).Text = "Idle " & lblCurrentTimer.Text
            Timer2.Stop()

            ImportQuickbooksListsToolStripMenuItem.Enabled = True
            ExportTimeActivitiesToolStripMenuItem.Enabled = True
            NewTimerFileToolStripMenuItem.Enabled = True
            OpenTimerFileToolStripMenuItem.Enabled = True
            CloseTimerFileToolStripMenuItem.Enabled = True
            BackupTimerFileToolStripMenuItem.Enabled = True
            RestoreTimerFileToolStripMenuItem.Enabled = True
            PreferencesToolStripMenuItem.Enabled = True
            CreateNewToolStripMenuItem.Enabled = True
            EditCurrentTimeActivityToolStripMenuItem.Enabled = True
            ExitToolStripMenuItem.Enabled = True
            TimeActivityLogToolStripMenuItem.Enabled = True
            CustomerJobListToolStripMenuItem.Enabled = True
            StartTimingToolStripMenuItem.Text = "&Start Timing"

        End If

    End Sub

    ''' <summary>
    ''' Fires on both selection and deselection; only a selection does work. It stores the row index
    ''' and activity ID, then copies the activity's ID fields, RUNNING and DURATION into the form's
    ''' text boxes. Those boxes feed btnEditActivity_Click and the timer.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

        If ListView1.SelectedItems.Count > 0 Then
            Me.Cursor = Cursors.WaitCursor

            txtSelectedIndex.Text = ListView1.SelectedItems.Item(0).Index
            ' ImageIndex holds the ACTIVITIES.ID placed there by UpdateActivitiesList.
            txtActivitiesID.Text = ListView1.SelectedItems.Item(0).ImageIndex

            ' Query For Activities
            sqlite_conn2.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & currentTimerFile

            If ListView1.Items.Count > 0 Then

                txtActivitiesID.Text = ListView1.SelectedItems.Item(0).ImageIndex

                Try
                    sqlite_conn2.Open()
                    sqlite_cmd2 = sqlite_conn2.CreateCommand
                    sqlite_cmd2.CommandType = CommandType.Text
                    ' The adapter is given sqlite_conn, which Fill opens and closes itself when it
                    ' is closed. The ID concatenated into the SQL is an Integer, so only digits
                    ' enter the statement.
                    sqlite_da2 = New SQLiteDataAdapter("SELECT * FROM [ACTIVITIES] WHERE ID=" & ListView1.SelectedItems.Item(0).ImageIndex & ";", sqlite_conn)
                    sqlite_da2.Fill(sqlite_dt2)

                    For Each rowDatum As DataRow In sqlite_dt2.Rows
                        txtActivitiesID.Text = rowDatum("ID")
                        txtCustomerJobID.Text = rowDatum("CUSTJOB ID")
                        txtServiceItemID.Text = rowDatum("SERVICE ID")
                        txtNameID.Text = rowDatum("NAME ID")
                        txtVendID.Text = rowDatum("VEND ID")
                        txtClassID.Text = rowDatum("CLASS ID")
                        txtRunning.Text = rowDatum("RUNNING")
                        ' This becomes the starting count that Timer2_Tick adds to each second.
                        txtSeconds.Text = rowDatum("DURATION")
                        lblCurrentTimer.Text = ToFormattedHour(txtSeconds.Text, True)
                    Next

                    ' ---------------------------------
                    ' Close the DB connection
                    ' ---------------------------------
                    If sqlite_conn2.State = ConnectionState.Open Then sqlite_conn2.Close()
                    sqlite_dt2.Clear()
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Current Activity Change: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If sqlite_conn2.State = ConnectionState.Open Then sqlite_conn2.Close()
                End Try
                sqlite_dt2.Clear()

            End If

            If sqlite_conn2.State = ConnectionState.Open Then sqlite_conn2.Close()

            ' Items with no ID above 0 cannot be edited or timed.
            If ListView1.SelectedItems.Item(0).ImageIndex > 0 Then
                btnEditActivity.Enabled = True
                btnStart.Enabled = True
            Else
                btnEditActivity.Enabled = False
                btnStart.Enabled = False
            End If

            ' VB converts the text to Boolean for this test, so "0" is False and selects Start
            ' while any nonzero value selects Stop. If no row was found, the previous row's value
            ' decides.
            If txtRunning.Text = False Then
                btnStart.Text = "&Start"
            Else
                btnStart.Text = "&Stop"
            End If

            Me.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        UpdateActivitiesList()
    End Sub

    Private Sub frmMain_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated

        ' One-shot refresh: the export handler sets the flag, and activation after the modal
        ' dialog closes consumes it.
        If chkAutoRefresh.Checked = True Then
            UpdateActivitiesList()
            chkAutoRefresh.Checked = False
        End If
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        btnEditActivity_Click(sender, e)
    End Sub

    Private Sub RegistrationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RegistrationToolStripMenuItem.Click

        ' Unlike the expiry path on load, closing the registration form here leaves the
        ' application running.
        frmRegistration.chkExitAppOnClose.Checked = False
        frmRegistration.ShowDialog()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim newFile As String

        newFile = InputBox("What name would you like to give this timer?", "Timer Name")

        If newFile <> "" Then
            ' The .db3 text is removed and nothing adds an extension back, so CreateSQLiteDB
            ' creates the file under the bare name. This handler does not make the file current.
            newFile = Replace(newFile, ".db3", "")

            CreateSQLiteDB(newFile)

        End If

    End Sub

    Private Sub UpdatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdatesToolStripMenuItem.Click
        ' Opens the updates page in the default browser and passes the running version as a query
        ' value.
        Process.Start("https://sampletimeworks.example/products/qbtimer/updates/?ver=" & Application.ProductVersion)
    End Sub

    Private Sub ProductPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductPageToolStripMenuItem.Click
        Process.Start("https://sampletimeworks.example/products/qbtimer/")
    End Sub

#End Region

End Class
