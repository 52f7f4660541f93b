' Lets a user view or add one customer record in the CUST table of the SQLite file named by
' GlobalVariables.currentTimerFile. On load the form blanks every text box and makes them
' read-only or editable according to chkLock. It then reads the row whose ID matches txtCustID and
' copies each column into its box, turning NULL into an empty string. When locked, OK just closes
' the form. Otherwise OK requires Customer and Company Name, then inserts a new row with every box
' bound as a parameter, plus a Unix-seconds timestamp. chkLock and txtCustID must hold their
' values before Load fires, since Load reads them once to set up the form.
Imports System.Data.SQLite
Imports Microsoft.Win32

Public Class frmCustomer

    ''' <summary>
    ''' Shared by Load and OK. Its connection string is rebuilt from
    ''' GlobalVariables.currentTimerFile before each open, and each path closes it again so the next
    ''' Open starts from a closed connection.
    ''' </summary>
    Dim sqlite_conn As New SQLiteConnection()
    Dim sqlite_conn2 As New SQLiteConnection()
    Dim sqlite_cmd As SQLiteCommand
    Dim sqlite_cmd2 As SQLiteCommand
    ''' <summary>
    ''' Filled by Load's query and cleared after reading, so a later fill does not add its rows to
    ''' ones left from before.
    ''' </summary>
    Dim sqlite_dt As New DataTable
    Dim sqlite_dt2 As New DataTable
    ''' <summary>
    ''' Replaced by a new adapter on each Load, so only the query built there is ever filled from
    ''' it.
    ''' </summary>
    Dim sqlite_da As New SQLiteDataAdapter
    Dim sqlite_da2 As New SQLiteDataAdapter
    Dim regKey As Microsoft.Win32.RegistryKey

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A locked form is for viewing only, so OK closes it without validating or inserting, and
        ' nothing typed is saved.
        If chkLock.Checked = True Then
            Me.Close()
            Exit Sub
        End If
        ' Trim runs first so a value of only spaces counts as empty. Focus then returns to the
        ' offending box so the user can correct it.
        If Len(Trim(txtName.Text)) = 0 Then
            MessageBox.Show("Please enter a value for the Customer field.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Exit Sub
        End If

        If Len(Trim(txtCompanyName.Text)) = 0 Then
            MessageBox.Show("Please enter a value for the Company Name field.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtCompanyName.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Seconds since the Unix epoch in UTC, as a fractional Double. For example, 1,000.6
        ' seconds past midnight on 1 January 1970 gives 1000.6.
        Dim rightNow As Double = (DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds
        ' CInt rounds to the nearest whole number, with halves going to the even neighbour: 1000.6
        ' becomes 1001 and 1000.5 becomes 1000. Storing the result back in the Double leaves a
        ' whole value that concatenates into the SQL with no decimal point.
        rightNow = CInt(rightNow)

        sqlite_conn.ConnectionString = "Data Source=" & GlobalVariables.currentTimerFile & ";Version=3;"

        ' The timestamp is written into the SQL text directly, and the CUST column always gets the
        ' literal 'CUST'. Every user-entered value goes through a named parameter, so quotes in
        ' the boxes cannot alter the statement. Each @name here needs a matching AddWithValue
        ' below, by name.
        Dim sSQL5 As String = "INSERT INTO CUST ([TIMESTAMP], [CUST], [NOTE], [NAME], [COMPANYNAME], [EMAIL], [CONT1], [SALUTATION], [PHONE1], [FIRSTNAME], [MIDINIT], [FAXNUM], [LASTNAME], [PHONE2], [CONT2], [BADDR1], [BADDR2], [BADDR3], [BADDR4], [BADDR5], [SADDR1], [SADDR2], [SADDR3], [SADDR4], [SADDR5]) VALUES (" & rightNow & ", 'CUST', @NOTE, @NAME, @COMPANYNAME, @EMAIL, @CONT1, @SALUTATION, @PHONE1, @FIRSTNAME, @MIDINIT, @FAXNUM, @LASTNAME, @PHONE2, @CONT2, @BADDR1, @BADDR2, @BADDR3, @BADDR4, @BADDR5, @SADDR1, @SADDR2, @SADDR3, @SADDR4, @SADDR5);"

        Try
            ' If the file cannot be opened, control jumps to the Catch and nothing is inserted.
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn.CreateCommand()
            sqlite_cmd.CommandType = CommandType.Text
            sqlite_cmd.CommandText = sSQL5
            ' Every box is bound as its Text string, so an empty box stores an empty string rather
            ' than NULL. Load treats both alike, because it turns NULL into an empty string.
            sqlite_cmd.Parameters.AddWithValue("@NOTE", txtNotes.Text)
            sqlite_cmd.Parameters.AddWithValue("@NAME", txtName.Text)
            sqlite_cmd.Parameters.AddWithValue("@COMPANYNAME", txtCompanyName.Text)
            sqlite_cmd.Parameters.AddWithValue("@EMAIL", txtEmail.Text)
            sqlite_cmd.Parameters.AddWithValue("@CONT1", txtContact1.Text)
            sqlite_cmd.Parameters.AddWithValue("@SALUTATION", txtSalutation.Text)
            sqlite_cmd.Parameters.AddWithValue("@PHONE1", txtPhone1.Text)
            sqlite_cmd.Parameters.AddWithValue("@FIRSTNAME", txtFirstName.Text)
            sqlite_cmd.Parameters.AddWithValue("@MIDINIT", txtMI.Text)
            sqlite_cmd.Parameters.AddWithValue("@FAXNUM", txtFax.Text)
            sqlite_cmd.Parameters.AddWithValue("@LASTNAME", txtLastName.Text)
            sqlite_cmd.Parameters.AddWithValue("@PHONE2", txtPhone2.Text)
            sqlite_cmd.Parameters.AddWithValue("@CONT2", txtContact2.Text)
            sqlite_cmd.Parameters.AddWithValue("@BADDR1", txtBaddr1.Text)
            sqlite_cmd.Parameters.AddWithValue("@BADDR2", txtBaddr2.Text)
            sqlite_cmd.Parameters.AddWithValue("@BADDR3", txtBaddr3.Text)
            sqlite_cmd.Parameters.AddWithValue("@BADDR4", txtBaddr4.Text)
            sqlite_cmd.Parameters.AddWithValue("@BADDR5", txtBaddr5.Text)
            sqlite_cmd.Parameters.AddWithValue("@SADDR1", txtSaddr1.Text)
            sqlite_cmd.Parameters.AddWithValue("@SADDR2", txtSaddr2.Text)
            sqlite_cmd.Parameters.AddWithValue("@SADDR3", txtSaddr3.Text)
            sqlite_cmd.Parameters.AddWithValue("@SADDR4", txtSaddr4.Text)
            sqlite_cmd.Parameters.AddWithValue("@SADDR5", txtSaddr5.Text)
            ' Runs the single INSERT. The ID column is not in the column list, so this code never
            ' supplies it.
            sqlite_cmd.ExecuteNonQuery()
            sqlite_conn.Close()
            Me.Cursor = Cursors.Default

            ' The list this form returns to is not updated from here, so the message asks the user
            ' to refresh it.
            MessageBox.Show("The customer has been added sucessfully." & vbCrLf & vbCrLf & "Be sure to use the ""Refresh"" button when you return to the list.", "Customer Added", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Any failure from open, bind or execute lands here. The exception text is shown, and
            ' the connection is closed if it is open so the next attempt can open it again.
            MessageBox.Show(ex.Message, "Use Activity Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        ' Resets the cursor on both the success and failure paths.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmCustomer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        ' Every box is blanked first so that, when no row matches the ID, the form shows empty
        ' fields.
        txtName.Text = ""
        txtCompanyName.Text = ""
        txtEmail.Text = ""
        txtContact1.Text = ""
        txtSalutation.Text = ""
        txtPhone1.Text = ""
        txtFirstName.Text = ""
        txtMI.Text = ""
        txtFax.Text = ""
        txtLastName.Text = ""
        txtPhone2.Text = ""
        txtContact2.Text = ""
        txtBaddr1.Text = ""
        txtBaddr2.Text = ""
        txtBaddr3.Text = ""
        txtBaddr4.Text = ""
        txtBaddr5.Text = ""
        txtSaddr1.Text = ""
        txtSaddr2.Text = ""
        txtSaddr3.Text = ""
        txtSaddr4.Text = ""
        txtSaddr5.Text = ""
        txtNotes.Text = ""

        ' Read-only still lets the user select and copy text, while blocking edits. OK then skips
        ' saving for a locked form.
        If chkLock.Checked = True Then
            txtName.ReadOnly = True
            txtCompanyName.ReadOnly = True
            txtContact1.ReadOnly = True
            txtSalutation.ReadOnly = True
            txtEmail.ReadOnly = True
            txtPhone1.ReadOnly = True
            txtFirstName.ReadOnly = True
            txtMI.ReadOnly = True
            txtFax.ReadOnly = True
            txtLastName.ReadOnly = True
            txtPhone2.ReadOnly = True
            txtContact2.ReadOnly = True
            txtBaddr1.ReadOnly = True
            txtBaddr2.ReadOnly = True
            txtBaddr3.ReadOnly = True
            txtBaddr4.ReadOnly = True
            txtBaddr5.ReadOnly = True
            txtSaddr1.ReadOnly = True
            txtSaddr2.ReadOnly = True
            txtSaddr3.ReadOnly = True
            txtSaddr4.ReadOnly = True
            txtSaddr5.ReadOnly = True
            txtNotes.ReadOnly = True

        Else
            txtName.ReadOnly = False
            txtCompanyName.ReadOnly = False
            txtContact1.ReadOnly = False
            txtSalutation.ReadOnly = False
            txtEmail.ReadOnly = False
            txtPhone1.ReadOnly = False
            txtFirstName.ReadOnly = False
            txtMI.ReadOnly = False
            txtFax.ReadOnly = False
            txtLastName.ReadOnly = False
            txtPhone2.ReadOnly = False
            txtContact2.ReadOnly = False
            txtBaddr1.ReadOnly = False
            txtBaddr2.ReadOnly = False
            txtBaddr3.ReadOnly = False
            txtBaddr4.ReadOnly = False
            txtBaddr5.ReadOnly = False
            txtSaddr1.ReadOnly = False
            txtSaddr2.ReadOnly = False
            txtSaddr3.ReadOnly = False
            txtSaddr4.ReadOnly = False
            txtSaddr5.ReadOnly = False
            txtNotes.ReadOnly = False
        End If

        sqlite_conn.ConnectionString = "Data Source=" & GlobalVariables.currentTimerFile & ";Version=3;"

        'Customer Info
        Try
            sqlite_conn.Open()
            sqlite_cmd = sqlite_conn2.CreateCommand()
            sqlite_cmd.CommandType = CommandType.Text
            'this will go thru the customer info
            Dim sSQL5 As String = "SELECT * FROM [CUST] WHERE ID=@ID;"
            sqlite_da = New SQLiteDataAdapter(sSQL5, sqlite_conn)
            ' Val reads leading numeric characters, so "42" gives 42, "7a" gives 7 and an empty
            ' box gives 0. The ID is bound as a parameter, not spliced into the SQL.
            sqlite_da.SelectCommand.Parameters.AddWithValue("@ID", Val(txtCustID.Text))
            ' Fill copies all rows matching the ID into sqlite_dt over the connection opened
            ' above.
            sqlite_da.Fill(sqlite_dt)
            ' If more than one row matched, each would overwrite the boxes and the last row's
            ' values would remain. With no row, the loop body never runs and the blanks set
            ' earlier stay.
            For Each row As DataRow In sqlite_dt.Rows
                ' Each column is tested for DBNull before assignment, so NULL columns show as
                ' empty strings. Every column below follows the same pattern.
                If row("NAME") Is DBNull.Value Then
                    txtName.Text = ""
                Else
                    txtName.Text = row("NAME")
                End If
                If row("COMPANYNAME") Is DBNull.Value Then
                    txtCompanyName.Text = ""
                Else
                    txtCompanyName.Text = row("COMPANYNAME")
                End If
                If row("EMAIL") Is DBNull.Value Then
                    txtEmail.Text = ""
                Else
                    txtEmail.Text = row("EMAIL")
                End If
                If row("CONT1") Is DBNull.Value Then
                    txtContact1.Text = ""
                Else
                    txtContact1.Text = row("CONT1")
                End If
                If row("SALUTATION") Is DBNull.Value Then
                    txtSalutation.Text = ""
                Else
                    txtSalutation.Text = row("SALUTATION")
                End If
                If row("PHONE1") Is DBNull.Value Then
                    txtPhone1.Text = ""
                Else
                    txtPhone1.Text = row("PHONE1")
                End If
                If row("FIRSTNAME") Is DBNull.Value Then
                    txtFirstName.Text = ""
                Else
                    txtFirstName.Text = row("FIRSTNAME")
                End If
                If row("MIDINIT") Is DBNull.Value Then
                    txtMI.Text = ""
                Else
                    txtMI.Text = row("MIDINIT")
                End If
                If row("FAXNUM") Is DBNull.Value Then
                    txtFax.Text = ""
                Else
                    txtFax.Text = row("FAXNUM")
                End If
                If row("LASTNAME") Is DBNull.Value Then
                    txtLastName.Text = ""
                Else
                    txtLastName.Text = row("LASTNAME")
                End If
                If row("PHONE2") Is DBNull.Value Then
                    txtPhone2.Text = ""
                Else
                    txtPhone2.Text = row("PHONE2")
                End If
                If row("CONT2") Is DBNull.Value Then
                    txtContact2.Text = ""
                Else
                    txtContact2.Text = row("CONT2")
                End If
                If row("BADDR1") Is DBNull.Value Then
                    txtBaddr1.Text = ""
                Else
                    txtBaddr1.Text = row("BADDR1")
                End If
                If row("BADDR2") Is DBNull.Value Then
                    txtBaddr2.Text = ""
                Else
                    txtBaddr2.Text = row("BADDR2")
                End If
                If row("BADDR3") Is DBNull.Value Then
                    txtBaddr3.Text = ""
                Else
                    txtBaddr3.Text = row("BADDR3")
                End If
                If row("BADDR4") Is DBNull.Value Then
                    txtBaddr4.Text = ""
                Else
                    txtBaddr4.Text = row("BADDR4")
                End If
                If row("BADDR5") Is DBNull.Value Then
                    txtBaddr5.Text = ""
                Else
                    txtBaddr5.Text = row("BADDR5")
                End If
                If row("SADDR1") Is DBNull.Value Then
                    txtSaddr1.Text = ""
                Else
                    txtSaddr1.Text = row("SADDR1")
                End If
                If row("SADDR2") Is DBNull.Value Then
                    txtSaddr2.Text = ""
                Else
                    txtSaddr2.Text = row("SADDR2")
                End If
                If row("SADDR3") Is DBNull.Value Then
                    txtSaddr3.Text = ""
                Else
                    txtSaddr3.Text = row("SADDR3")
                End If
                If row("SADDR4") Is DBNull.Value Then
                    txtSaddr4.Text = ""
                Else
                    txtSaddr4.Text = row("SADDR4")
                End If
                If row("SADDR5") Is DBNull.Value Then
                    txtSaddr5.Text = ""
                Else
                    txtSaddr5.Text = row("SADDR5")
                End If
                If row("NOTE") Is DBNull.Value Then
                    txtNotes.Text = ""
                Else
                    txtNotes.Text = row("NOTE")
                End If

            Next

            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
            ' Clearing the table here, and again after the Try, keeps rows from this load from
            ' piling up under the next one.
            sqlite_dt.Clear()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Contact Info Error: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' WaitCursor is put back after the message box, so the default cursor is restored in
            ' one place at the end on every path.
            Me.Cursor = Cursors.WaitCursor
            If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        End Try
        sqlite_dt.Clear()
        ' Repeats the close check so the connection ends closed whether the Try finished or
        ' failed.
        If sqlite_conn.State = ConnectionState.Open Then sqlite_conn.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fires when focus leaves the Customer box after validation. If Company Name is still empty,
    ''' the customer name is copied there, so typing only a name satisfies both checks in OK. An
    ''' existing company name is never overwritten.
    ''' </summary>
    Private Sub txtName_Validated(sender As Object, e As EventArgs) Handles txtName.Validated
        If txtCompanyName.Text <> "" Then Exit Sub
        txtCompanyName.Text = txtName.Text
    End Sub

    ''' <summary>
    ''' Selecting all on focus lets typing replace the whole value instead of inserting into it.
    ''' Each box below repeats this pattern for itself.
    ''' </summary>
    Private Sub txtName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.GotFocus
        txtName.SelectAll()
    End Sub

    Private Sub txtCompanyName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyName.GotFocus
        Me.txtCompanyName.SelectAll()
    End Sub

    Private Sub txtSalutation_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalutation.GotFocus
        Me.txtSalutation.SelectAll()
    End Sub

    Private Sub txtFirstName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstName.GotFocus
        Me.txtFirstName.SelectAll()
    End Sub

    Private Sub txtMI_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMI.GotFocus
        Me.txtMI.SelectAll()
    End Sub

    Private Sub txtLastName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLastName.GotFocus
        Me.txtLastName.SelectAll()
    End Sub

    Private Sub txtEmail_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail.GotFocus
        Me.txtEmail.SelectAll()
    End Sub

    Private Sub txtBaddr1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBaddr1.GotFocus
        Me.txtBaddr1.SelectAll()
    End Sub

    Private Sub txtBaddr2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBaddr2.GotFocus
        Me.txtBaddr2.SelectAll()
    End Sub

    Private Sub txtBaddr3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBaddr3.GotFocus
        Me.txtBaddr3.SelectAll()
    End Sub

    Private Sub txtBaddr4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBaddr4.GotFocus
        Me.txtBaddr4.SelectAll()
    End Sub

    Private Sub txtBaddr5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBaddr5.GotFocus
        Me.txtBaddr5.SelectAll()
    End Sub

    Private Sub txtSaddr1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaddr1.GotFocus
        txtSaddr1.SelectAll()
    End Sub

    Private Sub txtSaddr2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaddr2.GotFocus
        txtSaddr2.SelectAll()
    End Sub

    Private Sub txtSaddr3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaddr3.GotFocus
        txtSaddr3.SelectAll()
    End Sub

    Private Sub txtSaddr4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaddr4.GotFocus
        txtSaddr4.SelectAll()
    End Sub

    Private Sub txtSaddr5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaddr5.GotFocus
        txtSaddr5.SelectAll()
    End Sub

    Private Sub txtContact1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContact1.GotFocus
        Me.txtContact1.SelectAll()
    End Sub

    Private Sub txtPhone1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhone1.GotFocus
        Me.txtPhone1.SelectAll()
    End Sub

    Private Sub txtPhone2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhone2.GotFocus
        Me.txtPhone2.SelectAll()
    End Sub

    Private Sub txtFax_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFax.GotFocus
        Me.txtFax.SelectAll()
    End Sub

    Private Sub txtContact2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContact2.GotFocus
        Me.txtContact2.SelectAll()
    End Sub

    ''' <summary>
    ''' Notes selects all on focus like the other boxes, so typing straight away replaces the whole
    ''' note.
    ''' </summary>
    Private Sub txtNotes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.GotFocus
        Me.txtNotes.SelectAll()
    End Sub

End Class
