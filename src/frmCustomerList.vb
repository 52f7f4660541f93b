' Lists every customer from the SQLite timer database in a single-column ListView and lets the
' user view, add or delete one. RefreshList rebuilds the list on load, on Refresh and after a
' delete. Each item's ImageIndex carries the customer ID, which the view and delete handlers read
' back. Viewing and adding both reuse the same frmCustomer dialog, configured for read-only or
' editable use before it is shown.
Imports System.Data.SQLite
Imports Microsoft.Win32
Imports System.Drawing.Color

Public Class frmCustomerList
    ''' <summary>
    ''' The connection and data table are fields shared by RefreshList and the delete handler, so
    ''' each opens, uses and closes the connection within its own call.
    ''' </summary>
    Dim sqlite_conn As New SQLiteConnection
    Dim sqlite_conn2 As New SQLiteConnection
    Dim sqlite_cmd As SQLiteCommand
    Dim sqlite_cmd2 As SQLiteCommand
    ''' <summary>
    ''' Fill appends rows to this table, so it is cleared after each load; otherwise every refresh
    ''' would add duplicate customers.
    ''' </summary>
    Dim sqlite_dt As New DataTable
    Dim sqlite_dt2 As New DataTable
    Dim sqlite_da As New SQLiteDataAdapter
    Dim sqlite_da2 As New SQLiteDataAdapter

    Dim regKey As Microsoft.Win32.RegistryKey

    Public Sub RefreshList()
        Dim columnWidth As Integer = 0
        Dim columns As Integer = 1

        Me.Cursor = Cursors.WaitCursor

        ' Clear also removes the columns, so the column is added again on every refresh.
        ListView1.Clear()

        ' With one column, 102 / 1 gives 102, and the value is only written to the console.
        columnWidth = CInt(102 / columns)
        Console.WriteLine("columnWidth=" & columnWidth)

        ListView1.View = View.Details
        ListView1.FullRowSelect = True

        ListView1.Columns.Add("Customer", ListView1.Width - 1, HorizontalAlignment.Left)

        ' The path is re-read from GlobalVariables on every refresh, so a change of timer file
        ' shows up on the next reload.
        sqlite_conn.ConnectionString = "Data Source=" & GlobalVariables.currentTimerFile & ";Version=3;"
        Try
            'Open DB Connection
            sqlite_conn.Open()

            'Create Command
            sqlite_cmd = sqlite_conn2.CreateCommand
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_da = New SQLiteDataAdapter("SELECT ID, [NAME] FROM [CUST] ORDER BY [NAME];", sqlite_conn)
            sqlite_da.Fill(sqlite_dt)
            'Close DB Connection when complete
            For Each dr As DataRow In sqlite_dt.Rows
                Dim custName As String = dr.Item("NAME")
                Dim custID As Integer = dr.Item("ID")
                Dim lvitm As New ListViewItem(custName)
                ' The image index holds the customer ID, not an image, and btnContact_Click and
                ' btnDelete_Click read it back from the selected item.
                lvitm.ImageIndex = custID
                ListView1.Items.Add(lvitm)
            Next
            'Clean up database (failsafe close)

            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
            sqlite_dt.Clear()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Customer List Load Error: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The wait cursor is restored after the message so the rest of the method keeps it
            ' until the reset at the end.
            Me.Cursor = Cursors.WaitCursor
            'Clean up database (failsafe close)

            If sqlite_conn.State = ConnectionState.Open Then
                sqlite_conn.Close()
            End If
        End Try

        sqlite_dt.Clear()
        'Clean up database (failsafe close)

        If sqlite_conn.State = ConnectionState.Open Then
            sqlite_conn.Close()
        End If

        'Format List Current form size
        If ListView1.Items.Count > 14 Then
            ' With 15 or more customers the column is set to a fixed 401 pixels; with fewer it
            ' keeps the width set when it was added, which is the list width minus 1.
            ListView1.Columns(0).Width = 401
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmCustomerList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshList()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnContact_Click(sender As Object, e As EventArgs) Handles btnContact.Click
        ' When the list is empty, nothing happens and no message is shown.
        If ListView1.Items.Count > 0 Then
            If ListView1.SelectedItems.Count > 0 Then
                frmCustomer.Text = "Customer (Read Only)"
                frmCustomer.chkLock.Checked = True
                ' The dialog receives the customer ID through its text box, converted from the
                ' stored image index.
                frmCustomer.txtCustID.Text = ListView1.SelectedItems(0).ImageIndex
                frmCustomer.btnOK.Text = "&OK"
                frmCustomer.btnCancel.Text = "&Close"
                frmCustomer.ShowDialog()
            Else
                MessageBox.Show("You did not select a customer to view.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        frmCustomer.Text = "Add Customer"
        frmCustomer.chkLock.Checked = False
        ' Add mode passes ID 0 and leaves the dialog unlocked.
        frmCustomer.txtCustID.Text = 0
        frmCustomer.btnOK.Text = "&Save"
        frmCustomer.btnCancel.Text = "&Cancel"
        frmCustomer.ShowDialog()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshList()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim response As DialogResult

        ' The connection string is set before the selection check, so it is refreshed even when
        ' nothing is deleted.
        sqlite_conn.ConnectionString = "Data Source=" & GlobalVariables.currentTimerFile & ";Version=3;"
        If ListView1.SelectedItems.Count > 0 Then
            response = MessageBox.Show("Are you sure you want to delete the selected customer?", "Confirm Deletion", MessageBoxButtons.YesNo)
            If response = System.Windows.Forms.DialogResult.Yes Then
                'delete
                Me.Cursor = Cursors.WaitCursor
                Try
                    'Open DB Connection

                    sqlite_conn.Open()

                    'Create Master Command
                    sqlite_cmd = sqlite_conn.CreateCommand
                    sqlite_cmd.CommandType = CommandType.Text
                    sqlite_cmd.CommandText = "DELETE FROM CUST WHERE ID=@ID;"
                    ' Only the first selected item is deleted, even if several are selected.
                    sqlite_cmd.Parameters.AddWithValue("@ID", ListView1.SelectedItems(0).ImageIndex)

                    'Execute Command
                    sqlite_cmd.ExecuteNonQuery()
                    sqlite_conn.Close()

                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(ex.Message, "Delete Customer Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
                    ' Leaving here skips the success message and the refresh, so the list still
                    ' shows the customer after a failure.
                    Exit Sub
                End Try

                'Clean up database (failsafe close)
                If sqlite_conn.State = ConnectionState.Open Then
                    sqlite_conn.Close()
                End If
                Me.Cursor = Cursors.Default
                MessageBox.Show("The selected customer has been deleted sucessfully.", "Customer Deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Reloading from the database removes the deleted customer from the list.
                RefreshList()
            End If
        Else
            MessageBox.Show("You did not select a customer to delete.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' A double-click reuses the view handler, including its selection checks and read-only
        ' dialog.
        btnContact_Click(sender, e)
    End Sub
End Class
