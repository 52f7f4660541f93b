<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatePicker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDatePicker))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkExportTypeDate = New System.Windows.Forms.RadioButton()
        Me.chkExportTypeSelected = New System.Windows.Forms.RadioButton()
        Me.dtPicker = New System.Windows.Forms.DateTimePicker()
        Me.txtExportIDs = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(109, 159)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(190, 159)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtExportIDs)
        Me.GroupBox1.Controls.Add(Me.dtPicker)
        Me.GroupBox1.Controls.Add(Me.chkExportTypeSelected)
        Me.GroupBox1.Controls.Add(Me.chkExportTypeDate)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(253, 126)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Export"
        '
        'chkExportTypeDate
        '
        Me.chkExportTypeDate.AutoSize = True
        Me.chkExportTypeDate.Checked = True
        Me.chkExportTypeDate.Location = New System.Drawing.Point(16, 30)
        Me.chkExportTypeDate.Name = "chkExportTypeDate"
        Me.chkExportTypeDate.Size = New System.Drawing.Size(185, 17)
        Me.chkExportTypeDate.TabIndex = 2
        Me.chkExportTypeDate.TabStop = True
        Me.chkExportTypeDate.Text = "All Unexported Activities Through:"
        Me.chkExportTypeDate.UseVisualStyleBackColor = True
        '
        'chkExportTypeSelected
        '
        Me.chkExportTypeSelected.AutoSize = True
        Me.chkExportTypeSelected.Location = New System.Drawing.Point(16, 92)
        Me.chkExportTypeSelected.Name = "chkExportTypeSelected"
        Me.chkExportTypeSelected.Size = New System.Drawing.Size(112, 17)
        Me.chkExportTypeSelected.TabIndex = 4
        Me.chkExportTypeSelected.Text = "Selected Activities"
        Me.chkExportTypeSelected.UseVisualStyleBackColor = True
        '
        'dtPicker
        '
        Me.dtPicker.Location = New System.Drawing.Point(35, 53)
        Me.dtPicker.Name = "dtPicker"
        Me.dtPicker.Size = New System.Drawing.Size(199, 20)
        Me.dtPicker.TabIndex = 3
        '
        'txtExportIDs
        '
        Me.txtExportIDs.Location = New System.Drawing.Point(150, 90)
        Me.txtExportIDs.Name = "txtExportIDs"
        Me.txtExportIDs.Size = New System.Drawing.Size(84, 20)
        Me.txtExportIDs.TabIndex = 3
        Me.txtExportIDs.Visible = False
        '
        'frmDatePicker
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(277, 196)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDatePicker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Date"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dtPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkExportTypeSelected As System.Windows.Forms.RadioButton
    Friend WithEvents chkExportTypeDate As System.Windows.Forms.RadioButton
    Friend WithEvents txtExportIDs As System.Windows.Forms.TextBox
End Class
