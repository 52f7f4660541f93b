<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefaults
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefaults))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.tabControl = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnUseDefault = New System.Windows.Forms.Button()
        Me.lblProgramDataDirectory = New System.Windows.Forms.Label()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.txtProgramDataDirectory = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboEmployee = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkDefaultBillable = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnAddFilter = New System.Windows.Forms.Button()
        Me.cboNewTableFilter = New System.Windows.Forms.ComboBox()
        Me.txtNewFilterKeyword = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnDeleteFilter = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.chkExcludeCUST = New System.Windows.Forms.CheckBox()
        Me.chkExcludeEMP = New System.Windows.Forms.CheckBox()
        Me.chkExcludeVEND = New System.Windows.Forms.CheckBox()
        Me.chkExcludeCLASS = New System.Windows.Forms.CheckBox()
        Me.chkExcludeINVITEM = New System.Windows.Forms.CheckBox()
        Me.chkExcludeTIMERHDR = New System.Windows.Forms.CheckBox()
        Me.chkExcludeTIMEACT = New System.Windows.Forms.CheckBox()
        Me.tabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(334, 295)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&Save"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(415, 295)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tabControl
        '
        Me.tabControl.Controls.Add(Me.TabPage1)
        Me.tabControl.Controls.Add(Me.TabPage2)
        Me.tabControl.Controls.Add(Me.TabPage3)
        Me.tabControl.Location = New System.Drawing.Point(12, 12)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        Me.tabControl.Size = New System.Drawing.Size(482, 267)
        Me.tabControl.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(474, 241)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnBrowse)
        Me.GroupBox2.Controls.Add(Me.btnUseDefault)
        Me.GroupBox2.Controls.Add(Me.lblProgramDataDirectory)
        Me.GroupBox2.Controls.Add(Me.btnSelect)
        Me.GroupBox2.Controls.Add(Me.txtProgramDataDirectory)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(17, 130)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(439, 94)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "App Storage"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(195, 42)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "&Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnUseDefault
        '
        Me.btnUseDefault.Location = New System.Drawing.Point(355, 42)
        Me.btnUseDefault.Name = "btnUseDefault"
        Me.btnUseDefault.Size = New System.Drawing.Size(75, 23)
        Me.btnUseDefault.TabIndex = 6
        Me.btnUseDefault.Text = "&Use Default"
        Me.btnUseDefault.UseVisualStyleBackColor = True
        '
        'lblProgramDataDirectory
        '
        Me.lblProgramDataDirectory.AutoSize = True
        Me.lblProgramDataDirectory.Location = New System.Drawing.Point(6, 65)
        Me.lblProgramDataDirectory.Name = "lblProgramDataDirectory"
        Me.lblProgramDataDirectory.Size = New System.Drawing.Size(103, 13)
        Me.lblProgramDataDirectory.TabIndex = 21
        Me.lblProgramDataDirectory.Text = "Default: Unassigned"
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(274, 42)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.TabIndex = 5
        Me.btnSelect.Text = "&Select"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'txtProgramDataDirectory
        '
        Me.txtProgramDataDirectory.Location = New System.Drawing.Point(9, 42)
        Me.txtProgramDataDirectory.Name = "txtProgramDataDirectory"
        Me.txtProgramDataDirectory.Size = New System.Drawing.Size(180, 20)
        Me.txtProgramDataDirectory.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Program Data Directory:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboEmployee)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkDefaultBillable)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(439, 97)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Activity Defaults"
        '
        'cboEmployee
        '
        Me.cboEmployee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmployee.FormattingEnabled = True
        Me.cboEmployee.Location = New System.Drawing.Point(9, 64)
        Me.cboEmployee.Name = "cboEmployee"
        Me.cboEmployee.Size = New System.Drawing.Size(421, 21)
        Me.cboEmployee.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(142, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Default Employee or Vendor:"
        '
        'chkDefaultBillable
        '
        Me.chkDefaultBillable.AutoSize = True
        Me.chkDefaultBillable.Location = New System.Drawing.Point(9, 19)
        Me.chkDefaultBillable.Name = "chkDefaultBillable"
        Me.chkDefaultBillable.Size = New System.Drawing.Size(112, 17)
        Me.chkDefaultBillable.TabIndex = 1
        Me.chkDefaultBillable.Text = "Default To Billable"
        Me.chkDefaultBillable.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.btnAddFilter)
        Me.TabPage2.Controls.Add(Me.cboNewTableFilter)
        Me.TabPage2.Controls.Add(Me.txtNewFilterKeyword)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.btnDeleteFilter)
        Me.TabPage2.Controls.Add(Me.ListView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(474, 241)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Filters"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(385, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Do not show the following table values imported from QuickBooks in dropdowns."
        '
        'btnAddFilter
        '
        Me.btnAddFilter.Location = New System.Drawing.Point(250, 206)
        Me.btnAddFilter.Name = "btnAddFilter"
        Me.btnAddFilter.Size = New System.Drawing.Size(75, 23)
        Me.btnAddFilter.TabIndex = 13
        Me.btnAddFilter.Text = "&Add"
        Me.btnAddFilter.UseVisualStyleBackColor = True
        '
        'cboNewTableFilter
        '
        Me.cboNewTableFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNewTableFilter.FormattingEnabled = True
        Me.cboNewTableFilter.Location = New System.Drawing.Point(17, 206)
        Me.cboNewTableFilter.Name = "cboNewTableFilter"
        Me.cboNewTableFilter.Size = New System.Drawing.Size(90, 21)
        Me.cboNewTableFilter.Sorted = True
        Me.cboNewTableFilter.TabIndex = 11
        '
        'txtNewFilterKeyword
        '
        Me.txtNewFilterKeyword.Location = New System.Drawing.Point(117, 206)
        Me.txtNewFilterKeyword.Name = "txtNewFilterKeyword"
        Me.txtNewFilterKeyword.Size = New System.Drawing.Size(127, 20)
        Me.txtNewFilterKeyword.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(114, 190)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(121, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Value: (case insensitive)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Table:"
        '
        'btnDeleteFilter
        '
        Me.btnDeleteFilter.Location = New System.Drawing.Point(380, 206)
        Me.btnDeleteFilter.Name = "btnDeleteFilter"
        Me.btnDeleteFilter.Size = New System.Drawing.Size(75, 23)
        Me.btnDeleteFilter.TabIndex = 14
        Me.btnDeleteFilter.Text = "&Delete"
        Me.btnDeleteFilter.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(17, 37)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(438, 134)
        Me.ListView1.TabIndex = 10
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.chkExcludeTIMEACT)
        Me.TabPage3.Controls.Add(Me.chkExcludeTIMERHDR)
        Me.TabPage3.Controls.Add(Me.chkExcludeINVITEM)
        Me.TabPage3.Controls.Add(Me.chkExcludeCLASS)
        Me.TabPage3.Controls.Add(Me.chkExcludeVEND)
        Me.TabPage3.Controls.Add(Me.chkExcludeEMP)
        Me.TabPage3.Controls.Add(Me.chkExcludeCUST)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(474, 241)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Export Section Filters"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'chkExcludeCUST
        '
        Me.chkExcludeCUST.AutoSize = True
        Me.chkExcludeCUST.Checked = True
        Me.chkExcludeCUST.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeCUST.Location = New System.Drawing.Point(20, 44)
        Me.chkExcludeCUST.Name = "chkExcludeCUST"
        Me.chkExcludeCUST.Size = New System.Drawing.Size(212, 17)
        Me.chkExcludeCUST.TabIndex = 16
        Me.chkExcludeCUST.Text = "Exclude CUST Section (Default Check)"
        Me.chkExcludeCUST.UseVisualStyleBackColor = True
        '
        'chkExcludeEMP
        '
        Me.chkExcludeEMP.AutoSize = True
        Me.chkExcludeEMP.Checked = True
        Me.chkExcludeEMP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeEMP.Location = New System.Drawing.Point(20, 67)
        Me.chkExcludeEMP.Name = "chkExcludeEMP"
        Me.chkExcludeEMP.Size = New System.Drawing.Size(206, 17)
        Me.chkExcludeEMP.TabIndex = 17
        Me.chkExcludeEMP.Text = "Exclude EMP Section (Default Check)"
        Me.chkExcludeEMP.UseVisualStyleBackColor = True
        '
        'chkExcludeVEND
        '
        Me.chkExcludeVEND.AutoSize = True
        Me.chkExcludeVEND.Checked = True
        Me.chkExcludeVEND.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeVEND.Location = New System.Drawing.Point(20, 90)
        Me.chkExcludeVEND.Name = "chkExcludeVEND"
        Me.chkExcludeVEND.Size = New System.Drawing.Size(213, 17)
        Me.chkExcludeVEND.TabIndex = 18
        Me.chkExcludeVEND.Text = "Exclude VEND Section (Default Check)"
        Me.chkExcludeVEND.UseVisualStyleBackColor = True
        '
        'chkExcludeCLASS
        '
        Me.chkExcludeCLASS.AutoSize = True
        Me.chkExcludeCLASS.Checked = True
        Me.chkExcludeCLASS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeCLASS.Location = New System.Drawing.Point(20, 113)
        Me.chkExcludeCLASS.Name = "chkExcludeCLASS"
        Me.chkExcludeCLASS.Size = New System.Drawing.Size(217, 17)
        Me.chkExcludeCLASS.TabIndex = 19
        Me.chkExcludeCLASS.Text = "Exclude CLASS Section (Default Check)"
        Me.chkExcludeCLASS.UseVisualStyleBackColor = True
        '
        'chkExcludeINVITEM
        '
        Me.chkExcludeINVITEM.AutoSize = True
        Me.chkExcludeINVITEM.Checked = True
        Me.chkExcludeINVITEM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeINVITEM.Location = New System.Drawing.Point(20, 136)
        Me.chkExcludeINVITEM.Name = "chkExcludeINVITEM"
        Me.chkExcludeINVITEM.Size = New System.Drawing.Size(227, 17)
        Me.chkExcludeINVITEM.TabIndex = 20
        Me.chkExcludeINVITEM.Text = "Exclude INVITEM Section (Default Check)"
        Me.chkExcludeINVITEM.UseVisualStyleBackColor = True
        '
        'chkExcludeTIMERHDR
        '
        Me.chkExcludeTIMERHDR.AutoSize = True
        Me.chkExcludeTIMERHDR.Checked = True
        Me.chkExcludeTIMERHDR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeTIMERHDR.Location = New System.Drawing.Point(20, 21)
        Me.chkExcludeTIMERHDR.Name = "chkExcludeTIMERHDR"
        Me.chkExcludeTIMERHDR.Size = New System.Drawing.Size(241, 17)
        Me.chkExcludeTIMERHDR.TabIndex = 15
        Me.chkExcludeTIMERHDR.Text = "Exclude TIMERHDR Section (Default Check)"
        Me.chkExcludeTIMERHDR.UseVisualStyleBackColor = True
        '
        'chkExcludeTIMEACT
        '
        Me.chkExcludeTIMEACT.AutoSize = True
        Me.chkExcludeTIMEACT.Location = New System.Drawing.Point(20, 159)
        Me.chkExcludeTIMEACT.Name = "chkExcludeTIMEACT"
        Me.chkExcludeTIMEACT.Size = New System.Drawing.Size(243, 17)
        Me.chkExcludeTIMEACT.TabIndex = 21
        Me.chkExcludeTIMEACT.Text = "Exclude TIMEACT Section (Default Uncheck)"
        Me.chkExcludeTIMEACT.UseVisualStyleBackColor = True
        '
        'frmDefaults
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(505, 332)
        Me.Controls.Add(Me.tabControl)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefaults"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.tabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnDeleteFilter As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents btnAddFilter As System.Windows.Forms.Button
    Friend WithEvents cboNewTableFilter As System.Windows.Forms.ComboBox
    Friend WithEvents txtNewFilterKeyword As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnUseDefault As System.Windows.Forms.Button
    Friend WithEvents lblProgramDataDirectory As System.Windows.Forms.Label
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents txtProgramDataDirectory As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboEmployee As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkDefaultBillable As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents chkExcludeINVITEM As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeCLASS As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeVEND As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeEMP As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeCUST As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeTIMEACT As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeTIMERHDR As System.Windows.Forms.CheckBox
End Class
