' Settings dialog that loads per-user preferences from a registry key into its controls and writes
' them back when OK is pressed. On load it reads the default person, the billable flag, the data
' folder, the exclude flags and a pipe-delimited filter list. It then fills the person combo from
' the EMP and VEND tables of the SQLite file named by GlobalVariables.currentTimerFile. Each combo
' value is prefixed "E" or "V", so OK can recover both the type and the ID. Filters are edited
' only in the list view and reach the registry through UpdateFiltersListAndSave just before the
' dialog closes, so Cancel discards them.
Imports System.IO
Imports System.Data.SQLite
Imports Microsoft.Win32
Public Class frmDefaults

	''' <summary>
	''' One connection is shared by both queries and is opened and closed around each one.
	''' </summary>
	Dim sqlite_conn As New SQLiteConnection
	Dim sqlite_cmd As SQLiteCommand

	''' <summary>
	''' Both fills use this one table, so it is cleared after each query to keep vendor rows from
	''' being appended to employee rows.
	''' </summary>
	Dim sqlite_dt As New DataTable
	Dim sqlite_da As New SQLiteDataAdapter

	''' <summary>
	''' Set in Load and again in OK; UpdateFiltersListAndSave writes through it and relies on OK
	''' having set it.
	''' </summary>
	Dim regKey As RegistryKey

	Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

		Me.Close()

	End Sub

	Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

		' Opened writable because SetValue fails on a read-only key; the key is created if it does
		' not exist yet.
		regKey = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
		If regKey Is Nothing Then
			regKey = Registry.CurrentUser.CreateSubKey("Software\QBTimer")
		End If

		' With no selection, the saved default person and type keep their previous values.
		If cboEmployee.SelectedIndex > -1 Then

			' Key is the display text, so choosing the "None" entry stores ID 0 with type EMP.
			If cboEmployee.SelectedItem.Key <> "None" And cboEmployee.SelectedItem.Key <> "" Then

				If Microsoft.VisualBasic.Left(cboEmployee.SelectedItem.Value, 1) = "E" Then
					regKey.SetValue("DefaultEmployeeType", "EMP")
				Else
					regKey.SetValue("DefaultEmployeeType", "VEND")
				End If
				' Strips the prefix letter from the combo value, so "E42" is stored as "42".
				regKey.SetValue("DefaultEmployee", Replace(Replace(cboEmployee.SelectedItem.Value, "E", ""), "V", ""))

			Else

				regKey.SetValue("DefaultEmployee", 0)
				regKey.SetValue("DefaultEmployeeType", "EMP")

			End If

		End If

		' Booleans go through ToString and are stored as "True"/"False" strings, which Load
		' converts back when assigning to Checked.
		regKey.SetValue("DefaultBillable", chkDefaultBillable.Checked)

		'Set global variable and save along with other settings

		GlobalVariables.appProgramDataFolder = txtProgramDataDirectory.Text
		regKey.SetValue("appProgramDataFolder", txtProgramDataDirectory.Text)

		regKey.SetValue("ExcludeTIMERHDR", chkExcludeTIMERHDR.Checked)
		regKey.SetValue("ExcludeCUST", chkExcludeCUST.Checked)
		regKey.SetValue("ExcludeEMP", chkExcludeEMP.Checked)
		regKey.SetValue("ExcludeVEND", chkExcludeVEND.Checked)
		regKey.SetValue("ExcludeCLASS", chkExcludeCLASS.Checked)
		regKey.SetValue("ExcludeINVITEM", chkExcludeINVITEM.Checked)
		regKey.SetValue("ExcludeTIMEACT", chkExcludeTIMEACT.Checked)

		' Edits to the filter list are persisted only here, after the other settings.
		UpdateFiltersListAndSave()
		Me.Close()

	End Sub

	Private Sub frmDefaults_Load(sender As Object, e As EventArgs) Handles MyBase.Load

		regKey = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
		If regKey Is Nothing Then
			regKey = Registry.CurrentUser.CreateSubKey("Software\QBTimer")
		End If

		chkDefaultBillable.Checked = regKey.GetValue("DefaultBillable", True)
		Dim savedDefaultEmployee As String = regKey.GetValue("DefaultEmployee", 0)
		Dim savedDefaultEmployeeType As String = regKey.GetValue("DefaultEmployeeType", "EMP")

		' Index 0 is the "None" entry, which stays selected unless a saved person is matched
		' below.
		Dim defaultEmployeeIndex As Integer = 0

		'Set global to saved version of the global to get latest saved value from registry

		GlobalVariables.appProgramDataFolder = regKey.GetValue("appProgramDataFolder", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QBTimer") & "\")

		' The people list comes from the currently open timer file, not from the data folder.
		sqlite_conn.ConnectionString = "Data Source=" & GlobalVariables.currentTimerFile & ";Version=3;"

		cboEmployee.Items.Clear()
		cboEmployee.DisplayMember = "Key"
		cboEmployee.ValueMember = "Value"

		' Because "None" sits at index 0, the first person lands at index 1, which is why varCount
		' is incremented before it is compared.
		cboEmployee.Items.Add(New System.Collections.DictionaryEntry("None", 0))

		cboNewTableFilter.Items.Clear()

		cboNewTableFilter.Items.Add("CLASS")
		cboNewTableFilter.Items.Add("CUST")
		cboNewTableFilter.Items.Add("EMP")
		cboNewTableFilter.Items.Add("HDR")
		cboNewTableFilter.Items.Add("INVITEM")
		cboNewTableFilter.Items.Add("TIMERHDR")
		cboNewTableFilter.Items.Add("VEND")

		txtNewFilterKeyword.Text = ""

		'Setup and fill the visible List of active filters

		ListView1.Clear()

		Dim numColumns As Integer = 2

		' Assigning the division to an Integer rounds it, so a width of 437 gives 218, and each
		' column is 216 wide.
		Dim eachColumnWidth As Integer = ListView1.Width / numColumns

		ListView1.View = View.Details
		ListView1.FullRowSelect = True

		Dim col1 As String = "Table"
		Dim col2 As String = "Filter"

		'ListView1 Column headings
		ListView1.Columns.Add(col1, eachColumnWidth - 2, HorizontalAlignment.Left)
		ListView1.Columns.Add(col2, eachColumnWidth - 2, HorizontalAlignment.Left)

		Dim lvitm As ListViewItem

		Dim activeFilters() As String

		' Stored format is "TABLE~keyword|TABLE~keyword"; an entry without "~", including the
		' empty default value, yields one part and is skipped below.
		activeFilters = Split(regKey.GetValue("Filters", ""), "|")

		Dim i1 As Integer

		Dim actArray() As String

		If UBound(activeFilters) > -1 Then
			For i1 = LBound(activeFilters) To UBound(activeFilters)

				actArray = Split(activeFilters(i1), "~")
				' Only the first two parts are shown, as table and keyword.
				If UBound(actArray) > 0 Then

					lvitm = New ListViewItem(actArray(0))
					lvitm.SubItems.Add(actArray(1))
					ListView1.Items.Add(lvitm)

				End If

			Next
		End If

		' With more than five rows the first column is made narrower, at 200 instead of 217.
		If ListView1.Items.Count > 5 Then
			ListView1.Columns(0).Width = 200
		Else
			ListView1.Columns(0).Width = 217
		End If

		'Get Employees and Vendors

		Me.Cursor = Cursors.WaitCursor

		Dim varCount As Integer = 0
		'GET EMPLOYEES
		Try

			sqlite_conn.Open()

			sqlite_cmd = sqlite_conn.CreateCommand
			sqlite_cmd.CommandType = CommandType.Text

			sqlite_da = New SQLiteDataAdapter("SELECT [ID], [NAME] FROM [EMP] ORDER BY NAME;", sqlite_conn)
			sqlite_da.Fill(sqlite_dt)

			For Each sqldr As DataRow In sqlite_dt.Rows

				varCount = varCount + 1

				' The saved ID string is compared with the database ID, and it must also match the
				' saved type, since employees and vendors can share IDs.
				If savedDefaultEmployee = sqldr("ID") And savedDefaultEmployeeType = "EMP" Then
					defaultEmployeeIndex = varCount
				End If

				cboEmployee.Items.Add(New DictionaryEntry(sqldr("NAME") & " (Employee)", "E" & sqldr("ID")))

			Next

			sqlite_conn.Close()

			sqlite_dt.Clear()

		Catch ex As Exception
			Me.Cursor = Cursors.Default
			MessageBox.Show("TABLE EMP: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
		End Try

		sqlite_dt.Clear()

		'GET VENDORS
		Try

			sqlite_conn.Open()

			sqlite_cmd = sqlite_conn.CreateCommand
			sqlite_cmd.CommandType = CommandType.Text

			sqlite_da = New SQLiteDataAdapter("SELECT [ID], [NAME] FROM [VEND] ORDER BY NAME;", sqlite_conn)
			sqlite_da.Fill(sqlite_dt)

			For Each sqldr As DataRow In sqlite_dt.Rows

				' The count continues from the employees, so with 3 employees the first vendor
				' sits at combo index 4.
				varCount = varCount + 1

				If savedDefaultEmployee = sqldr("ID") And savedDefaultEmployeeType = "VEND" Then
					defaultEmployeeIndex = varCount
				End If

				cboEmployee.Items.Add(New DictionaryEntry(sqldr("NAME") & " (Vendor)", "V" & sqldr("ID")))

			Next

			sqlite_conn.Close()

			sqlite_dt.Clear()

		Catch ex As Exception
			' On failure the combo keeps whatever was added so far, and the selection below is
			' still applied.
			Me.Cursor = Cursors.Default
			MessageBox.Show("TABLE VEND: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

		sqlite_dt.Clear()

		cboEmployee.SelectedIndex = defaultEmployeeIndex

		' This catch does not close the connection, so it is closed here if the query failed while
		' it was open.
		If sqlite_conn.State = ConnectionState.Open Then
			sqlite_conn.Close()
		End If

		chkExcludeTIMERHDR.Checked = regKey.GetValue("ExcludeTIMERHDR", True)
		chkExcludeCUST.Checked = regKey.GetValue("ExcludeCUST", True)
		chkExcludeEMP.Checked = regKey.GetValue("ExcludeEMP", True)
		chkExcludeVEND.Checked = regKey.GetValue("ExcludeVEND", True)
		chkExcludeCLASS.Checked = regKey.GetValue("ExcludeCLASS", True)
		chkExcludeINVITEM.Checked = regKey.GetValue("ExcludeINVITEM", True)
		' Unlike the other exclude flags, TIMEACT defaults to unchecked.
		chkExcludeTIMEACT.Checked = regKey.GetValue("ExcludeTIMEACT", False)

		Me.Cursor = Cursors.Default

	End Sub

	Private Sub btnUseDefault_Click(sender As Object, e As EventArgs) Handles btnUseDefault.Click

		' Keeps the trailing backslash, matching the form that Load's default and btnSelect
		' produce.
		txtProgramDataDirectory.Text = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QBTimer") & "\"

	End Sub

	Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click

		' Opens the folder in the Windows shell; the path must exist for this to succeed.
		Process.Start(txtProgramDataDirectory.Text)

	End Sub

	Private Sub btnSelect_Click_1(sender As Object, e As EventArgs) Handles btnSelect.Click

		If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
			txtProgramDataDirectory.Text = FolderBrowserDialog1.SelectedPath & "\"
		End If
	End Sub

	Private Sub UpdateFiltersListAndSave()

		' Cleared first, so an empty list leaves an empty value and Load shows no filters.
		regKey.SetValue("Filters", "")

		Dim currentFilterList As String = ""

		If ListView1.Items.Count > 0 Then

			Dim j1 As Integer

			For j1 = 0 To ListView1.Items.Count - 1
				Console.WriteLine(ListView1.Items(j1).Index)
				Console.WriteLine(ListView1.Items(j1).Text)
				Console.WriteLine(ListView1.Items(j1).SubItems(1).Text)
				' Each row adds "table~keyword|", and the trailing pipe is trimmed after the loop.
				currentFilterList = currentFilterList & ListView1.Items(j1).Text & "~" & ListView1.Items(j1).SubItems(1).Text & "|"
			Next

			If Microsoft.VisualBasic.Right(currentFilterList, 1) = "|" Then
				currentFilterList = Microsoft.VisualBasic.Left(currentFilterList, Len(currentFilterList) - 1)
			End If

			Console.WriteLine("Saved Filters: " & currentFilterList)
			regKey.SetValue("Filters", currentFilterList)

		End If

	End Sub

	Private Sub btnDeleteFilter_Click(sender As Object, e As EventArgs) Handles btnDeleteFilter.Click

		If ListView1.SelectedItems.Count > 0 Then
			' Only the first selected row is removed.
			ListView1.Items(ListView1.SelectedItems(0).Index).Remove()

		Else
			MessageBox.Show("You didn't select an item to delete.", "No Item Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End If

		Dim numColumns As Integer = 2
		Dim eachColumnWidth As Integer = ListView1.Width / numColumns

		If ListView1.Items.Count > 5 Then
			ListView1.Columns(0).Width = 200
		Else
			' Unlike Load, which uses a fixed 217, this recomputes half the current width minus 2.
			ListView1.Columns(0).Width = eachColumnWidth - 2
		End If


	End Sub

	Private Sub btnAddFilter_Click(sender As Object, e As EventArgs) Handles btnAddFilter.Click

		If cboNewTableFilter.SelectedIndex = -1 Then
			MessageBox.Show("Select a Table to apply the filter to.", "Table Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End If

		If Len(Trim(txtNewFilterKeyword.Text)) = 0 Then
			MessageBox.Show("Enter a Value to filter out. This can be all or a portion of what you would like to ignore. It is NOT case sEnSITivE.", "Keyword Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End If

		' The blank check trims the keyword, but the keyword is stored as typed, surrounding
		' spaces included.
		Dim newtbl As String = cboNewTableFilter.SelectedItem
		Dim newKeyword As String = txtNewFilterKeyword.Text

		Dim itemToAdd As New ListViewItem(newtbl)
		itemToAdd.SubItems.Add(newKeyword)
		ListView1.Items.Add(itemToAdd)

		Dim numColumns As Integer = 2
		Dim eachColumnWidth As Integer = ListView1.Width / numColumns

		If ListView1.Items.Count > 5 Then
			ListView1.Columns(0).Width = 200
		Else
			ListView1.Columns(0).Width = eachColumnWidth - 2
		End If

		' Clears the box and refocuses it, so several keywords can be added one after another.
		txtNewFilterKeyword.Text = ""

		txtNewFilterKeyword.Focus()

	End Sub

	Private Sub txtNewFilterKeyword_GotFocus(sender As Object, e As EventArgs) Handles txtNewFilterKeyword.GotFocus

		' Selects the existing text on focus, so typing replaces it.
		txtNewFilterKeyword.SelectAll()

	End Sub

End Class
