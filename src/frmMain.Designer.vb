<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportQuickbooksListsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportTimeActivitiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewTimerFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTimerFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseTimerFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackupTimerFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreTimerFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditCurrentTimeActivityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartTimingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeActivityLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerJobListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnNewActivity = New System.Windows.Forms.Button()
        Me.btnEditActivity = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.lblCurrentTimer = New System.Windows.Forms.Label()
        Me.lblCurrentActivity = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtActivitiesID = New System.Windows.Forms.TextBox()
        Me.txtRunning = New System.Windows.Forms.TextBox()
        Me.txtCustomerJobID = New System.Windows.Forms.TextBox()
        Me.txtServiceItemID = New System.Windows.Forms.TextBox()
        Me.txtNameID = New System.Windows.Forms.TextBox()
        Me.txtClassID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.txtSeconds = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.txtSelectedIndex = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.chkAutoRefresh = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtVendID = New System.Windows.Forms.TextBox()
        Me.ProductPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.TimeToolStripMenuItem, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(624, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportQuickbooksListsToolStripMenuItem, Me.ExportTimeActivitiesToolStripMenuItem, Me.ToolStripSeparator1, Me.NewTimerFileToolStripMenuItem, Me.OpenTimerFileToolStripMenuItem, Me.CloseTimerFileToolStripMenuItem, Me.ToolStripSeparator2, Me.PreferencesToolStripMenuItem, Me.ToolStripSeparator3, Me.BackupTimerFileToolStripMenuItem, Me.RestoreTimerFileToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ImportQuickbooksListsToolStripMenuItem
        '
        Me.ImportQuickbooksListsToolStripMenuItem.Name = "ImportQuickbooksListsToolStripMenuItem"
        Me.ImportQuickbooksListsToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.ImportQuickbooksListsToolStripMenuItem.Text = "Import QuickBooks Lists"
        '
        'ExportTimeActivitiesToolStripMenuItem
        '
        Me.ExportTimeActivitiesToolStripMenuItem.Name = "ExportTimeActivitiesToolStripMenuItem"
        Me.ExportTimeActivitiesToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.ExportTimeActivitiesToolStripMenuItem.Text = "Export Time Activities"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(199, 6)
        '
        'NewTimerFileToolStripMenuItem
        '
        Me.NewTimerFileToolStripMenuItem.Name = "NewTimerFileToolStripMenuItem"
        Me.NewTimerFileToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.NewTimerFileToolStripMenuItem.Text = "New Timer File"
        '
        'OpenTimerFileToolStripMenuItem
        '
        Me.OpenTimerFileToolStripMenuItem.Name = "OpenTimerFileToolStripMenuItem"
        Me.OpenTimerFileToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.OpenTimerFileToolStripMenuItem.Text = "Open Timer File"
        '
        'CloseTimerFileToolStripMenuItem
        '
        Me.CloseTimerFileToolStripMenuItem.Name = "CloseTimerFileToolStripMenuItem"
        Me.CloseTimerFileToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.CloseTimerFileToolStripMenuItem.Text = "Close Timer File"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(199, 6)
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.PreferencesToolStripMenuItem.Text = "Preferences"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(199, 6)
        '
        'BackupTimerFileToolStripMenuItem
        '
        Me.BackupTimerFileToolStripMenuItem.Name = "BackupTimerFileToolStripMenuItem"
        Me.BackupTimerFileToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.BackupTimerFileToolStripMenuItem.Text = "Backup Timer File"
        '
        'RestoreTimerFileToolStripMenuItem
        '
        Me.RestoreTimerFileToolStripMenuItem.Name = "RestoreTimerFileToolStripMenuItem"
        Me.RestoreTimerFileToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.RestoreTimerFileToolStripMenuItem.Text = "Restore Timer File"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(199, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'TimeToolStripMenuItem
        '
        Me.TimeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateNewToolStripMenuItem, Me.EditCurrentTimeActivityToolStripMenuItem, Me.StartTimingToolStripMenuItem})
        Me.TimeToolStripMenuItem.Name = "TimeToolStripMenuItem"
        Me.TimeToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.TimeToolStripMenuItem.Text = "&Time"
        '
        'CreateNewToolStripMenuItem
        '
        Me.CreateNewToolStripMenuItem.Name = "CreateNewToolStripMenuItem"
        Me.CreateNewToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.CreateNewToolStripMenuItem.Text = "Create New Time Activity"
        '
        'EditCurrentTimeActivityToolStripMenuItem
        '
        Me.EditCurrentTimeActivityToolStripMenuItem.Name = "EditCurrentTimeActivityToolStripMenuItem"
        Me.EditCurrentTimeActivityToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.EditCurrentTimeActivityToolStripMenuItem.Text = "Edit Current Time Activity"
        '
        'StartTimingToolStripMenuItem
        '
        Me.StartTimingToolStripMenuItem.Name = "StartTimingToolStripMenuItem"
        Me.StartTimingToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.StartTimingToolStripMenuItem.Text = "Start Timing"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TimeActivityLogToolStripMenuItem, Me.CustomerJobListToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'TimeActivityLogToolStripMenuItem
        '
        Me.TimeActivityLogToolStripMenuItem.Name = "TimeActivityLogToolStripMenuItem"
        Me.TimeActivityLogToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.TimeActivityLogToolStripMenuItem.Text = "Time Activity Log"
        '
        'CustomerJobListToolStripMenuItem
        '
        Me.CustomerJobListToolStripMenuItem.Name = "CustomerJobListToolStripMenuItem"
        Me.CustomerJobListToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.CustomerJobListToolStripMenuItem.Text = "Customer: Job List"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.ProductPageToolStripMenuItem, Me.RegistrationToolStripMenuItem, Me.UpdatesToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'RegistrationToolStripMenuItem
        '
        Me.RegistrationToolStripMenuItem.Name = "RegistrationToolStripMenuItem"
        Me.RegistrationToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.RegistrationToolStripMenuItem.Text = "Registration"
        '
        'UpdatesToolStripMenuItem
        '
        Me.UpdatesToolStripMenuItem.Name = "UpdatesToolStripMenuItem"
        Me.UpdatesToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.UpdatesToolStripMenuItem.Text = "&Updates"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'btnNewActivity
        '
        Me.btnNewActivity.Location = New System.Drawing.Point(12, 37)
        Me.btnNewActivity.Name = "btnNewActivity"
        Me.btnNewActivity.Size = New System.Drawing.Size(75, 23)
        Me.btnNewActivity.TabIndex = 1
        Me.btnNewActivity.Text = "&New Activity"
        Me.btnNewActivity.UseVisualStyleBackColor = True
        '
        'btnEditActivity
        '
        Me.btnEditActivity.Location = New System.Drawing.Point(93, 37)
        Me.btnEditActivity.Name = "btnEditActivity"
        Me.btnEditActivity.Size = New System.Drawing.Size(75, 23)
        Me.btnEditActivity.TabIndex = 2
        Me.btnEditActivity.Text = "&Edit Activity"
        Me.btnEditActivity.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Enabled = False
        Me.btnStart.Location = New System.Drawing.Point(376, 37)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 3
        Me.btnStart.Text = "&Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'lblCurrentTimer
        '
        Me.lblCurrentTimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentTimer.Location = New System.Drawing.Point(269, 37)
        Me.lblCurrentTimer.Name = "lblCurrentTimer"
        Me.lblCurrentTimer.Size = New System.Drawing.Size(101, 23)
        Me.lblCurrentTimer.TabIndex = 5
        Me.lblCurrentTimer.Text = "---:---"
        Me.lblCurrentTimer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrentActivity
        '
        Me.lblCurrentActivity.AutoSize = True
        Me.lblCurrentActivity.Location = New System.Drawing.Point(9, 76)
        Me.lblCurrentActivity.Name = "lblCurrentActivity"
        Me.lblCurrentActivity.Size = New System.Drawing.Size(52, 13)
        Me.lblCurrentActivity.TabIndex = 6
        Me.lblCurrentActivity.Text = "Activities:"
        '
        'btnExit
        '
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Location = New System.Drawing.Point(538, 383)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 419)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(624, 22)
        Me.StatusStrip1.TabIndex = 10
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(26, 17)
        Me.ToolStripStatusLabel1.Text = "Idle"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 5000
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(221, 553)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(116, 29)
        Me.Button2.TabIndex = 11
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'txtActivitiesID
        '
        Me.txtActivitiesID.Location = New System.Drawing.Point(11, 465)
        Me.txtActivitiesID.Name = "txtActivitiesID"
        Me.txtActivitiesID.Size = New System.Drawing.Size(37, 20)
        Me.txtActivitiesID.TabIndex = 12
        Me.txtActivitiesID.Text = "0"
        '
        'txtRunning
        '
        Me.txtRunning.Location = New System.Drawing.Point(249, 465)
        Me.txtRunning.Name = "txtRunning"
        Me.txtRunning.Size = New System.Drawing.Size(36, 20)
        Me.txtRunning.TabIndex = 13
        Me.txtRunning.Text = "0"
        '
        'txtCustomerJobID
        '
        Me.txtCustomerJobID.Location = New System.Drawing.Point(14, 512)
        Me.txtCustomerJobID.Name = "txtCustomerJobID"
        Me.txtCustomerJobID.Size = New System.Drawing.Size(38, 20)
        Me.txtCustomerJobID.TabIndex = 14
        Me.txtCustomerJobID.Text = "0"
        '
        'txtServiceItemID
        '
        Me.txtServiceItemID.Location = New System.Drawing.Point(14, 562)
        Me.txtServiceItemID.Name = "txtServiceItemID"
        Me.txtServiceItemID.Size = New System.Drawing.Size(31, 20)
        Me.txtServiceItemID.TabIndex = 15
        Me.txtServiceItemID.Text = "0"
        '
        'txtNameID
        '
        Me.txtNameID.Location = New System.Drawing.Point(11, 608)
        Me.txtNameID.Name = "txtNameID"
        Me.txtNameID.Size = New System.Drawing.Size(46, 20)
        Me.txtNameID.TabIndex = 16
        Me.txtNameID.Text = "0"
        '
        'txtClassID
        '
        Me.txtClassID.Location = New System.Drawing.Point(11, 652)
        Me.txtClassID.Name = "txtClassID"
        Me.txtClassID.Size = New System.Drawing.Size(46, 20)
        Me.txtClassID.TabIndex = 17
        Me.txtClassID.Text = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 449)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "txtActivitiesID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 496)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "txtCustomerJobID"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 546)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "txtServiceItemID"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 592)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "txtNameID"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 636)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "txtClassID"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(246, 449)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "txtRunning"
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'txtSeconds
        '
        Me.txtSeconds.Location = New System.Drawing.Point(249, 512)
        Me.txtSeconds.Name = "txtSeconds"
        Me.txtSeconds.Size = New System.Drawing.Size(100, 20)
        Me.txtSeconds.TabIndex = 24
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(246, 496)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "txtSeconds"
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(12, 92)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(601, 270)
        Me.ListView1.TabIndex = 26
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'txtSelectedIndex
        '
        Me.txtSelectedIndex.Location = New System.Drawing.Point(460, 487)
        Me.txtSelectedIndex.Name = "txtSelectedIndex"
        Me.txtSelectedIndex.Size = New System.Drawing.Size(100, 20)
        Me.txtSelectedIndex.TabIndex = 27
        Me.txtSelectedIndex.Text = "0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(461, 468)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(86, 13)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "txtSelectedIndex"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(12, 383)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 27
        Me.btnRefresh.Text = "&Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'chkAutoRefresh
        '
        Me.chkAutoRefresh.AutoSize = True
        Me.chkAutoRefresh.Location = New System.Drawing.Point(405, 545)
        Me.chkAutoRefresh.Name = "chkAutoRefresh"
        Me.chkAutoRefresh.Size = New System.Drawing.Size(103, 17)
        Me.chkAutoRefresh.TabIndex = 29
        Me.chkAutoRefresh.Text = "chkAutoRefresh"
        Me.chkAutoRefresh.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(179, 385)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 30
        Me.Button1.Text = "Test SQLite"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(234, 639)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 13)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "txtVendID"
        '
        'txtVendID
        '
        Me.txtVendID.Location = New System.Drawing.Point(234, 659)
        Me.txtVendID.Name = "txtVendID"
        Me.txtVendID.Size = New System.Drawing.Size(100, 20)
        Me.txtVendID.TabIndex = 32
        Me.txtVendID.Text = "0"
        '
        'ProductPageToolStripMenuItem
        '
        Me.ProductPageToolStripMenuItem.Name = "ProductPageToolStripMenuItem"
        Me.ProductPageToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ProductPageToolStripMenuItem.Text = "Product Page"
        '
        'frmMain
        '
        Me.AcceptButton = Me.btnNewActivity
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnExit
        Me.ClientSize = New System.Drawing.Size(624, 441)
        Me.Controls.Add(Me.txtVendID)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.chkAutoRefresh)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSelectedIndex)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtSeconds)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtClassID)
        Me.Controls.Add(Me.txtNameID)
        Me.Controls.Add(Me.txtServiceItemID)
        Me.Controls.Add(Me.txtCustomerJobID)
        Me.Controls.Add(Me.txtRunning)
        Me.Controls.Add(Me.txtActivitiesID)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lblCurrentActivity)
        Me.Controls.Add(Me.lblCurrentTimer)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnEditActivity)
        Me.Controls.Add(Me.btnNewActivity)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QBTimer by SampleTimeWorks.example"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportQuickbooksListsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportTimeActivitiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewTimerFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenTimerFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseTimerFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupTimerFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreTimerFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CreateNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditCurrentTimeActivityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartTimingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimeActivityLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomerJobListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNewActivity As System.Windows.Forms.Button
    Friend WithEvents btnEditActivity As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents lblCurrentTimer As System.Windows.Forms.Label
    Friend WithEvents lblCurrentActivity As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtActivitiesID As System.Windows.Forms.TextBox
    Friend WithEvents txtRunning As System.Windows.Forms.TextBox
    Friend WithEvents txtCustomerJobID As System.Windows.Forms.TextBox
    Friend WithEvents txtServiceItemID As System.Windows.Forms.TextBox
    Friend WithEvents txtNameID As System.Windows.Forms.TextBox
    Friend WithEvents txtClassID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents txtSeconds As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents txtSelectedIndex As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents chkAutoRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegistrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtVendID As System.Windows.Forms.TextBox
    Friend WithEvents UpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
