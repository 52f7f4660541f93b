<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomer))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.txtSalutation = New System.Windows.Forms.TextBox()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.txtContact1 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtPhone1 = New System.Windows.Forms.TextBox()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.txtPhone2 = New System.Windows.Forms.TextBox()
        Me.txtContact2 = New System.Windows.Forms.TextBox()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.txtMI = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtCustID = New System.Windows.Forms.TextBox()
        Me.chkLock = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtBaddr5 = New System.Windows.Forms.TextBox()
        Me.txtBaddr4 = New System.Windows.Forms.TextBox()
        Me.txtBaddr3 = New System.Windows.Forms.TextBox()
        Me.txtBaddr2 = New System.Windows.Forms.TextBox()
        Me.txtBaddr1 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtSaddr5 = New System.Windows.Forms.TextBox()
        Me.txtSaddr4 = New System.Windows.Forms.TextBox()
        Me.txtSaddr3 = New System.Windows.Forms.TextBox()
        Me.txtSaddr2 = New System.Windows.Forms.TextBox()
        Me.txtSaddr1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Company Name: *"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Salutation:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "First Name:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Last Name:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(262, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "M.I.:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(385, 81)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Phone:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(385, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Fax:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(385, 136)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Alt. Phone:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(385, 162)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Alt. Contact:"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(103, 50)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(244, 20)
        Me.txtCompanyName.TabIndex = 2
        '
        'txtSalutation
        '
        Me.txtSalutation.Location = New System.Drawing.Point(103, 78)
        Me.txtSalutation.Name = "txtSalutation"
        Me.txtSalutation.Size = New System.Drawing.Size(62, 20)
        Me.txtSalutation.TabIndex = 3
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(103, 132)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(244, 20)
        Me.txtLastName.TabIndex = 6
        '
        'txtContact1
        '
        Me.txtContact1.Location = New System.Drawing.Point(478, 50)
        Me.txtContact1.Name = "txtContact1"
        Me.txtContact1.Size = New System.Drawing.Size(244, 20)
        Me.txtContact1.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(385, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "Contact:"
        '
        'txtPhone1
        '
        Me.txtPhone1.Location = New System.Drawing.Point(478, 77)
        Me.txtPhone1.Name = "txtPhone1"
        Me.txtPhone1.Size = New System.Drawing.Size(244, 20)
        Me.txtPhone1.TabIndex = 9
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(478, 103)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(244, 20)
        Me.txtFax.TabIndex = 10
        '
        'txtPhone2
        '
        Me.txtPhone2.Location = New System.Drawing.Point(478, 133)
        Me.txtPhone2.Name = "txtPhone2"
        Me.txtPhone2.Size = New System.Drawing.Size(244, 20)
        Me.txtPhone2.TabIndex = 11
        '
        'txtContact2
        '
        Me.txtContact2.Location = New System.Drawing.Point(478, 162)
        Me.txtContact2.Name = "txtContact2"
        Me.txtContact2.Size = New System.Drawing.Size(244, 20)
        Me.txtContact2.TabIndex = 12
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(103, 106)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(151, 20)
        Me.txtFirstName.TabIndex = 4
        '
        'txtMI
        '
        Me.txtMI.Location = New System.Drawing.Point(296, 106)
        Me.txtMI.Name = "txtMI"
        Me.txtMI.Size = New System.Drawing.Size(51, 20)
        Me.txtMI.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(647, 488)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 27
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(566, 488)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 26
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(61, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Customer: *"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(103, 14)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(244, 20)
        Me.txtName.TabIndex = 1
        '
        'txtCustID
        '
        Me.txtCustID.Location = New System.Drawing.Point(447, 491)
        Me.txtCustID.Name = "txtCustID"
        Me.txtCustID.Size = New System.Drawing.Size(100, 20)
        Me.txtCustID.TabIndex = 26
        Me.txtCustID.Text = "0"
        Me.txtCustID.Visible = False
        '
        'chkLock
        '
        Me.chkLock.AutoSize = True
        Me.chkLock.Checked = True
        Me.chkLock.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLock.Location = New System.Drawing.Point(352, 494)
        Me.chkLock.Name = "chkLock"
        Me.chkLock.Size = New System.Drawing.Size(80, 17)
        Me.chkLock.TabIndex = 27
        Me.chkLock.Text = "chkLocked"
        Me.chkLock.UseVisualStyleBackColor = True
        Me.chkLock.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 162)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(35, 13)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "Email:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(103, 162)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(244, 20)
        Me.txtEmail.TabIndex = 7
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtBaddr5)
        Me.GroupBox1.Controls.Add(Me.txtBaddr4)
        Me.GroupBox1.Controls.Add(Me.txtBaddr3)
        Me.GroupBox1.Controls.Add(Me.txtBaddr2)
        Me.GroupBox1.Controls.Add(Me.txtBaddr1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 206)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(335, 175)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Bill To:"
        '
        'txtBaddr5
        '
        Me.txtBaddr5.Location = New System.Drawing.Point(16, 133)
        Me.txtBaddr5.Name = "txtBaddr5"
        Me.txtBaddr5.Size = New System.Drawing.Size(302, 20)
        Me.txtBaddr5.TabIndex = 18
        '
        'txtBaddr4
        '
        Me.txtBaddr4.Location = New System.Drawing.Point(16, 107)
        Me.txtBaddr4.Name = "txtBaddr4"
        Me.txtBaddr4.Size = New System.Drawing.Size(302, 20)
        Me.txtBaddr4.TabIndex = 17
        '
        'txtBaddr3
        '
        Me.txtBaddr3.Location = New System.Drawing.Point(16, 81)
        Me.txtBaddr3.Name = "txtBaddr3"
        Me.txtBaddr3.Size = New System.Drawing.Size(302, 20)
        Me.txtBaddr3.TabIndex = 16
        '
        'txtBaddr2
        '
        Me.txtBaddr2.Location = New System.Drawing.Point(16, 55)
        Me.txtBaddr2.Name = "txtBaddr2"
        Me.txtBaddr2.Size = New System.Drawing.Size(302, 20)
        Me.txtBaddr2.TabIndex = 15
        '
        'txtBaddr1
        '
        Me.txtBaddr1.Location = New System.Drawing.Point(16, 29)
        Me.txtBaddr1.Name = "txtBaddr1"
        Me.txtBaddr1.Size = New System.Drawing.Size(302, 20)
        Me.txtBaddr1.TabIndex = 14
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtSaddr5)
        Me.GroupBox2.Controls.Add(Me.txtSaddr4)
        Me.GroupBox2.Controls.Add(Me.txtSaddr3)
        Me.GroupBox2.Controls.Add(Me.txtSaddr2)
        Me.GroupBox2.Controls.Add(Me.txtSaddr1)
        Me.GroupBox2.Location = New System.Drawing.Point(388, 206)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(334, 175)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ship To:"
        '
        'txtSaddr5
        '
        Me.txtSaddr5.Location = New System.Drawing.Point(15, 133)
        Me.txtSaddr5.Name = "txtSaddr5"
        Me.txtSaddr5.Size = New System.Drawing.Size(302, 20)
        Me.txtSaddr5.TabIndex = 24
        '
        'txtSaddr4
        '
        Me.txtSaddr4.Location = New System.Drawing.Point(15, 107)
        Me.txtSaddr4.Name = "txtSaddr4"
        Me.txtSaddr4.Size = New System.Drawing.Size(302, 20)
        Me.txtSaddr4.TabIndex = 23
        '
        'txtSaddr3
        '
        Me.txtSaddr3.Location = New System.Drawing.Point(15, 81)
        Me.txtSaddr3.Name = "txtSaddr3"
        Me.txtSaddr3.Size = New System.Drawing.Size(302, 20)
        Me.txtSaddr3.TabIndex = 22
        '
        'txtSaddr2
        '
        Me.txtSaddr2.Location = New System.Drawing.Point(15, 55)
        Me.txtSaddr2.Name = "txtSaddr2"
        Me.txtSaddr2.Size = New System.Drawing.Size(302, 20)
        Me.txtSaddr2.TabIndex = 21
        '
        'txtSaddr1
        '
        Me.txtSaddr1.Location = New System.Drawing.Point(15, 29)
        Me.txtSaddr1.Name = "txtSaddr1"
        Me.txtSaddr1.Size = New System.Drawing.Size(302, 20)
        Me.txtSaddr1.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 402)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Notes:"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(12, 418)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(709, 49)
        Me.txtNotes.TabIndex = 25
        '
        'frmCustomer
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(734, 523)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.chkLock)
        Me.Controls.Add(Me.txtCustID)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtMI)
        Me.Controls.Add(Me.txtFirstName)
        Me.Controls.Add(Me.txtContact2)
        Me.Controls.Add(Me.txtPhone2)
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.txtPhone1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtContact1)
        Me.Controls.Add(Me.txtLastName)
        Me.Controls.Add(Me.txtSalutation)
        Me.Controls.Add(Me.txtCompanyName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customer"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents txtSalutation As System.Windows.Forms.TextBox
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents txtContact1 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPhone1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone2 As System.Windows.Forms.TextBox
    Friend WithEvents txtContact2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents txtMI As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtCustID As System.Windows.Forms.TextBox
    Friend WithEvents chkLock As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBaddr5 As System.Windows.Forms.TextBox
    Friend WithEvents txtBaddr4 As System.Windows.Forms.TextBox
    Friend WithEvents txtBaddr3 As System.Windows.Forms.TextBox
    Friend WithEvents txtBaddr2 As System.Windows.Forms.TextBox
    Friend WithEvents txtBaddr1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSaddr5 As System.Windows.Forms.TextBox
    Friend WithEvents txtSaddr4 As System.Windows.Forms.TextBox
    Friend WithEvents txtSaddr3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSaddr2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSaddr1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
End Class
