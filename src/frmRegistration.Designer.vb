<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistration))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSerialNumber = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUnlockCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblLicenseDescription = New System.Windows.Forms.Label()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAccountEmailAddress = New System.Windows.Forms.TextBox()
        Me.btnUnlock = New System.Windows.Forms.Button()
        Me.chkExitAppOnClose = New System.Windows.Forms.CheckBox()
        Me.btnDevGetUnlockCode = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This PC Serial Number:"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(15, 84)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.ReadOnly = True
        Me.txtSerialNumber.Size = New System.Drawing.Size(407, 20)
        Me.txtSerialNumber.TabIndex = 2
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(347, 225)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "&Cancel"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(266, 225)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 117)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Unlock Code:"
        '
        'txtUnlockCode
        '
        Me.txtUnlockCode.Location = New System.Drawing.Point(15, 133)
        Me.txtUnlockCode.Name = "txtUnlockCode"
        Me.txtUnlockCode.Size = New System.Drawing.Size(326, 20)
        Me.txtUnlockCode.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 168)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "License:"
        '
        'lblLicenseDescription
        '
        Me.lblLicenseDescription.AutoSize = True
        Me.lblLicenseDescription.Location = New System.Drawing.Point(12, 190)
        Me.lblLicenseDescription.Name = "lblLicenseDescription"
        Me.lblLicenseDescription.Size = New System.Drawing.Size(150, 13)
        Me.lblLicenseDescription.TabIndex = 7
        Me.lblLicenseDescription.Text = "30 Day Trial Expires 1/1/1980"
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(12, 225)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(125, 23)
        Me.btnRegister.TabIndex = 5
        Me.btnRegister.Text = "&Register / Account"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Account Email Address:"
        '
        'txtAccountEmailAddress
        '
        Me.txtAccountEmailAddress.Location = New System.Drawing.Point(15, 35)
        Me.txtAccountEmailAddress.Name = "txtAccountEmailAddress"
        Me.txtAccountEmailAddress.Size = New System.Drawing.Size(407, 20)
        Me.txtAccountEmailAddress.TabIndex = 1
        '
        'btnUnlock
        '
        Me.btnUnlock.Location = New System.Drawing.Point(347, 131)
        Me.btnUnlock.Name = "btnUnlock"
        Me.btnUnlock.Size = New System.Drawing.Size(75, 23)
        Me.btnUnlock.TabIndex = 4
        Me.btnUnlock.Text = "&Unlock"
        Me.btnUnlock.UseVisualStyleBackColor = True
        '
        'chkExitAppOnClose
        '
        Me.chkExitAppOnClose.AutoSize = True
        Me.chkExitAppOnClose.Location = New System.Drawing.Point(210, 179)
        Me.chkExitAppOnClose.Name = "chkExitAppOnClose"
        Me.chkExitAppOnClose.Size = New System.Drawing.Size(120, 17)
        Me.chkExitAppOnClose.TabIndex = 9
        Me.chkExitAppOnClose.Text = "chkExitAppOnClose"
        Me.chkExitAppOnClose.UseVisualStyleBackColor = True
        Me.chkExitAppOnClose.Visible = False
        '
        'btnDevGetUnlockCode
        '
        Me.btnDevGetUnlockCode.Location = New System.Drawing.Point(347, 175)
        Me.btnDevGetUnlockCode.Name = "btnDevGetUnlockCode"
        Me.btnDevGetUnlockCode.Size = New System.Drawing.Size(75, 23)
        Me.btnDevGetUnlockCode.TabIndex = 10
        Me.btnDevGetUnlockCode.Text = "btnDevGetUnlockCode"
        Me.btnDevGetUnlockCode.UseVisualStyleBackColor = True
        Me.btnDevGetUnlockCode.Visible = False
        '
        'frmRegistration
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(434, 261)
        Me.Controls.Add(Me.btnDevGetUnlockCode)
        Me.Controls.Add(Me.chkExitAppOnClose)
        Me.Controls.Add(Me.btnUnlock)
        Me.Controls.Add(Me.txtAccountEmailAddress)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.lblLicenseDescription)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtUnlockCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtSerialNumber)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUnlockCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblLicenseDescription As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtAccountEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnUnlock As System.Windows.Forms.Button
    Friend WithEvents chkExitAppOnClose As System.Windows.Forms.CheckBox
    Friend WithEvents btnDevGetUnlockCode As System.Windows.Forms.Button
End Class
