<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmActivity
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivity))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboEmployee = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboCustomerJob = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboServiceItem = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboClass = New System.Windows.Forms.ComboBox()
        Me.chkBillable = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDuration = New System.Windows.Forms.TextBox()
        Me.txtActivityID = New System.Windows.Forms.TextBox()
        Me.btnToday = New System.Windows.Forms.Button()
        Me.txtCustomerJobID = New System.Windows.Forms.TextBox()
        Me.txtServiceItemID = New System.Windows.Forms.TextBox()
        Me.txtNameID = New System.Windows.Forms.TextBox()
        Me.txtClassID = New System.Windows.Forms.TextBox()
        Me.txtDurationSeconds = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkExported = New System.Windows.Forms.CheckBox()
        Me.txtDate = New System.Windows.Forms.DateTimePicker()
        Me.txtVendID = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Date:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(396, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Your Name:"
        '
        'cboEmployee
        '
        Me.cboEmployee.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboEmployee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmployee.FormattingEnabled = True
        Me.cboEmployee.Location = New System.Drawing.Point(466, 16)
        Me.cboEmployee.Name = "cboEmployee"
        Me.cboEmployee.Size = New System.Drawing.Size(285, 21)
        Me.cboEmployee.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Customer Job:"
        '
        'cboCustomerJob
        '
        Me.cboCustomerJob.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboCustomerJob.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomerJob.FormattingEnabled = True
        Me.cboCustomerJob.Location = New System.Drawing.Point(93, 41)
        Me.cboCustomerJob.Name = "cboCustomerJob"
        Me.cboCustomerJob.Size = New System.Drawing.Size(285, 21)
        Me.cboCustomerJob.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Service Item:"
        '
        'cboServiceItem
        '
        Me.cboServiceItem.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboServiceItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServiceItem.FormattingEnabled = True
        Me.cboServiceItem.Location = New System.Drawing.Point(93, 68)
        Me.cboServiceItem.Name = "cboServiceItem"
        Me.cboServiceItem.Size = New System.Drawing.Size(285, 21)
        Me.cboServiceItem.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 98)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Class:"
        '
        'cboClass
        '
        Me.cboClass.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClass.FormattingEnabled = True
        Me.cboClass.Location = New System.Drawing.Point(93, 95)
        Me.cboClass.Name = "cboClass"
        Me.cboClass.Size = New System.Drawing.Size(285, 21)
        Me.cboClass.TabIndex = 7
        '
        'chkBillable
        '
        Me.chkBillable.AutoSize = True
        Me.chkBillable.Checked = True
        Me.chkBillable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBillable.Location = New System.Drawing.Point(400, 43)
        Me.chkBillable.Name = "chkBillable"
        Me.chkBillable.Size = New System.Drawing.Size(59, 17)
        Me.chkBillable.TabIndex = 4
        Me.chkBillable.Text = "Billable"
        Me.chkBillable.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 127)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Notes:"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(93, 124)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(658, 365)
        Me.txtNotes.TabIndex = 8
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(93, 511)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 9
        Me.btnPrevious.Text = "&Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        Me.btnPrevious.Visible = False
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(174, 511)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 10
        Me.btnNext.Text = "&Next"
        Me.btnNext.UseVisualStyleBackColor = True
        Me.btnNext.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(676, 511)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(595, 511)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "&Save"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(397, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Duration:"
        '
        'txtDuration
        '
        Me.txtDuration.Location = New System.Drawing.Point(466, 65)
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.Size = New System.Drawing.Size(100, 20)
        Me.txtDuration.TabIndex = 6
        '
        'txtActivityID
        '
        Me.txtActivityID.Location = New System.Drawing.Point(12, 173)
        Me.txtActivityID.Name = "txtActivityID"
        Me.txtActivityID.Size = New System.Drawing.Size(69, 20)
        Me.txtActivityID.TabIndex = 18
        Me.txtActivityID.Visible = False
        '
        'btnToday
        '
        Me.btnToday.Location = New System.Drawing.Point(200, 14)
        Me.btnToday.Name = "btnToday"
        Me.btnToday.Size = New System.Drawing.Size(75, 23)
        Me.btnToday.TabIndex = 2
        Me.btnToday.Text = "Today"
        Me.btnToday.UseVisualStyleBackColor = True
        '
        'txtCustomerJobID
        '
        Me.txtCustomerJobID.Location = New System.Drawing.Point(12, 212)
        Me.txtCustomerJobID.Name = "txtCustomerJobID"
        Me.txtCustomerJobID.Size = New System.Drawing.Size(69, 20)
        Me.txtCustomerJobID.TabIndex = 20
        Me.txtCustomerJobID.Visible = False
        '
        'txtServiceItemID
        '
        Me.txtServiceItemID.Location = New System.Drawing.Point(12, 259)
        Me.txtServiceItemID.Name = "txtServiceItemID"
        Me.txtServiceItemID.Size = New System.Drawing.Size(69, 20)
        Me.txtServiceItemID.TabIndex = 21
        Me.txtServiceItemID.Visible = False
        '
        'txtNameID
        '
        Me.txtNameID.Location = New System.Drawing.Point(12, 299)
        Me.txtNameID.Name = "txtNameID"
        Me.txtNameID.Size = New System.Drawing.Size(69, 20)
        Me.txtNameID.TabIndex = 22
        Me.txtNameID.Visible = False
        '
        'txtClassID
        '
        Me.txtClassID.Location = New System.Drawing.Point(12, 371)
        Me.txtClassID.Name = "txtClassID"
        Me.txtClassID.Size = New System.Drawing.Size(69, 20)
        Me.txtClassID.TabIndex = 23
        Me.txtClassID.Visible = False
        '
        'txtDurationSeconds
        '
        Me.txtDurationSeconds.Enabled = False
        Me.txtDurationSeconds.Location = New System.Drawing.Point(582, 65)
        Me.txtDurationSeconds.Name = "txtDurationSeconds"
        Me.txtDurationSeconds.Size = New System.Drawing.Size(75, 20)
        Me.txtDurationSeconds.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(463, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 13)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "Format Hours:Minutes"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(579, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "In Seconds"
        '
        'chkExported
        '
        Me.chkExported.AutoSize = True
        Me.chkExported.Location = New System.Drawing.Point(465, 43)
        Me.chkExported.Name = "chkExported"
        Me.chkExported.Size = New System.Drawing.Size(68, 17)
        Me.chkExported.TabIndex = 5
        Me.chkExported.Text = "Exported"
        Me.chkExported.UseVisualStyleBackColor = True
        '
        'txtDate
        '
        Me.txtDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.txtDate.Location = New System.Drawing.Point(93, 16)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(101, 20)
        Me.txtDate.TabIndex = 1
        '
        'txtVendID
        '
        Me.txtVendID.Location = New System.Drawing.Point(12, 336)
        Me.txtVendID.Name = "txtVendID"
        Me.txtVendID.Size = New System.Drawing.Size(69, 20)
        Me.txtVendID.TabIndex = 27
        Me.txtVendID.Visible = False
        '
        'frmActivity
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(764, 546)
        Me.Controls.Add(Me.txtVendID)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.chkExported)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtDurationSeconds)
        Me.Controls.Add(Me.txtClassID)
        Me.Controls.Add(Me.txtNameID)
        Me.Controls.Add(Me.txtServiceItemID)
        Me.Controls.Add(Me.txtCustomerJobID)
        Me.Controls.Add(Me.btnToday)
        Me.Controls.Add(Me.txtActivityID)
        Me.Controls.Add(Me.txtDuration)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkBillable)
        Me.Controls.Add(Me.cboClass)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboServiceItem)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboCustomerJob)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboEmployee)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivity"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add/Edit Activity"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboEmployee As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboCustomerJob As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboServiceItem As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboClass As System.Windows.Forms.ComboBox
    Friend WithEvents chkBillable As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDuration As System.Windows.Forms.TextBox
    Friend WithEvents txtActivityID As System.Windows.Forms.TextBox
    Friend WithEvents btnToday As System.Windows.Forms.Button
    Friend WithEvents txtCustomerJobID As System.Windows.Forms.TextBox
    Friend WithEvents txtServiceItemID As System.Windows.Forms.TextBox
    Friend WithEvents txtNameID As System.Windows.Forms.TextBox
    Friend WithEvents txtClassID As System.Windows.Forms.TextBox
    Friend WithEvents txtDurationSeconds As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkExported As System.Windows.Forms.CheckBox
    Friend WithEvents txtDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtVendID As System.Windows.Forms.TextBox
End Class
