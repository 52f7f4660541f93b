Imports Microsoft.Win32
Imports QBTimer
Imports System.Data.SQLite

''' <summary>
''' Starts the program as a user would, on a registry key and a data folder of the test's own.
''' </summary>
Public Module TestApp
    Public DataFolder As String

    Public Sub Reset()
        Registry.CurrentUser.DeleteSubKeyTree("Software\QBTimer", False)
        DataFolder = Path.Combine(Path.GetTempPath(), "qbtimer-data-" & Guid.NewGuid().ToString("N")) & "\"
        Directory.CreateDirectory(DataFolder)
        Registry.CurrentUser.CreateSubKey("Software\QBTimer").SetValue("appProgramDataFolder", DataFolder)
    End Sub

    Public Function Start(ui As Ui) As frmMain
        If Registry.CurrentUser.OpenSubKey("Software\QBTimer").GetValue("currentTimerFile", "") = "" Then ui.Answer("No Timer Open")
        Dim main = ui.Forms.frmMain
        main.Show()
        Return main
    End Function

    ''' <summary>File > New Timer File, answered with <paramref name="name"/>.</summary>
    Public Sub NewTimerFile(ui As Ui, main As frmMain, name As String)
        ui.Type("Timer Name", name)
        ui.Answer("QBTimer")
        main.NewTimerFileToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>File > Import QuickBooks Lists, answered with the tests' IIF file.</summary>
    Public Sub Import(ui As Ui, main As frmMain)
        ui.PickFile("Open", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lists.iif"))
        ui.Answer("Success")
        main.ImportQuickbooksListsToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>Starts the program on a new timer file with the tests' lists imported.</summary>
    Public Function StartWithLists(ui As Ui) As frmMain
        Dim main = Start(ui)
        NewTimerFile(ui, main, "Office")
        Import(ui, main)
        Return main
    End Function

    ''' <summary>Adds an activity to the open timer file as the New Activity form stores one.</summary>
    Public Sub AddActivity(userDate As Date, custJob As Integer, item As Integer, classId As Integer, duration As Integer, Optional nameId As Integer = 1, Optional vendId As Integer = 0, Optional exported As Integer = 0)
        Using connection As New SQLiteConnection("Data Source=" & currentTimerFile & ";Version=3;")
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = "INSERT INTO ACTIVITIES ([CREATETIME], [USERDATE], [CUSTJOB ID], [SERVICE ID], [PAYROLL ITEM ID], [DURATION], [NAME ID], [VEND ID], [NOTE], [CLASS ID], [BILLABLE STATUS], [EXPORTED], [OLD ID]) " &
                    "VALUES (@created, @userDate, @custJob, @item, 2, @duration, @nameId, @vendId, 'Note', @classId, 1, @exported, 0);"
                command.Parameters.AddWithValue("@created", Date.Now.AddHours(-1).AddSeconds(Query("SELECT * FROM ACTIVITIES").Rows.Count).ToString("yyyy-MM-dd HH:mm:ss"))
                command.Parameters.AddWithValue("@userDate", userDate.ToString("yyyy-MM-dd"))
                command.Parameters.AddWithValue("@custJob", custJob)
                command.Parameters.AddWithValue("@item", item)
                command.Parameters.AddWithValue("@duration", duration)
                command.Parameters.AddWithValue("@nameId", nameId)
                command.Parameters.AddWithValue("@vendId", vendId)
                command.Parameters.AddWithValue("@classId", classId)
                command.Parameters.AddWithValue("@exported", exported)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Moves the open timer file aside, so that the program's next query opens an empty file.</summary>
    Public Sub MoveTimerFileAway()
        File.Move(currentTimerFile, currentTimerFile & ".away")
    End Sub

    ''' <summary>Puts the timer file back in place of the empty one.</summary>
    Public Sub MoveTimerFileBack()
        File.Delete(currentTimerFile)
        File.Move(currentTimerFile & ".away", currentTimerFile)
    End Sub

    Public Function Texts(item As ListViewItem) As String()
        Return item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
    End Function

    ''' <summary>Each row of a list as its columns joined by "|".</summary>
    Public Function Rows(list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", Texts(i))).ToArray()
    End Function

    Public Function Query(sql As String) As DataTable
        Dim table As New DataTable
        Using adapter As New SQLiteDataAdapter(sql, "Data Source=" & currentTimerFile & ";Version=3;")
            adapter.Fill(table)
        End Using
        Return table
    End Function
End Module
