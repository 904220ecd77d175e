<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnRemoveAddress = New System.Windows.Forms.Button()
        Me.btnAddAddress = New System.Windows.Forms.Button()
        Me.txtbxSubj = New System.Windows.Forms.TextBox()
        Me.txtbxBody = New System.Windows.Forms.TextBox()
        Me.listbxAddress = New System.Windows.Forms.ListBox()
        Me.grpbxPreview = New System.Windows.Forms.GroupBox()
        Me.chkbxPreview = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCheckNow = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnRemoveFolder = New System.Windows.Forms.Button()
        Me.btnAddFolder = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.listbxFolders = New System.Windows.Forms.ListBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.tblPanelJobs = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnDeleteGroup = New System.Windows.Forms.Button()
        Me.btnAddGroup = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.listbxGroups = New System.Windows.Forms.ListBox()
        Me.ttGroups = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttFolders = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttAddress = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpbxJobSettings = New System.Windows.Forms.GroupBox()
        Me.lblCurrentJobName = New System.Windows.Forms.Label()
        Me.chkboxEmptyEmail = New System.Windows.Forms.CheckBox()
        Me.chkboxJobEnabled = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.updownTimeMin = New System.Windows.Forms.NumericUpDown()
        Me.Form1SystemTray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.SystemTrayMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailSettingsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpbxServiceControl = New System.Windows.Forms.GroupBox()
        Me.lblEditSettings = New System.Windows.Forms.Label()
        Me.lblServiceStatus = New System.Windows.Forms.Label()
        Me.picboxServiceStatus = New System.Windows.Forms.PictureBox()
        Me.btnStopService = New System.Windows.Forms.Button()
        Me.btnStartService = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpbxPreview.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tblPanelJobs.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.grpbxJobSettings.SuspendLayout()
        CType(Me.updownTimeMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SystemTrayMenuStrip1.SuspendLayout()
        Me.grpbxServiceControl.SuspendLayout()
        CType(Me.picboxServiceStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.btnRemoveAddress)
        Me.GroupBox1.Controls.Add(Me.btnAddAddress)
        Me.GroupBox1.Controls.Add(Me.txtbxSubj)
        Me.GroupBox1.Controls.Add(Me.txtbxBody)
        Me.GroupBox1.Controls.Add(Me.listbxAddress)
        Me.GroupBox1.Location = New System.Drawing.Point(566, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(386, 381)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Email Addresses"
        '
        'btnRemoveAddress
        '
        Me.btnRemoveAddress.Location = New System.Drawing.Point(92, 337)
        Me.btnRemoveAddress.Name = "btnRemoveAddress"
        Me.btnRemoveAddress.Size = New System.Drawing.Size(27, 23)
        Me.btnRemoveAddress.TabIndex = 4
        Me.btnRemoveAddress.Text = "-"
        Me.btnRemoveAddress.UseVisualStyleBackColor = True
        '
        'btnAddAddress
        '
        Me.btnAddAddress.Location = New System.Drawing.Point(35, 337)
        Me.btnAddAddress.Name = "btnAddAddress"
        Me.btnAddAddress.Size = New System.Drawing.Size(27, 23)
        Me.btnAddAddress.TabIndex = 3
        Me.btnAddAddress.Text = "+"
        Me.btnAddAddress.UseVisualStyleBackColor = True
        '
        'txtbxSubj
        '
        Me.txtbxSubj.Location = New System.Drawing.Point(165, 44)
        Me.txtbxSubj.Name = "txtbxSubj"
        Me.txtbxSubj.Size = New System.Drawing.Size(215, 20)
        Me.txtbxSubj.TabIndex = 1
        '
        'txtbxBody
        '
        Me.txtbxBody.Location = New System.Drawing.Point(165, 83)
        Me.txtbxBody.Multiline = True
        Me.txtbxBody.Name = "txtbxBody"
        Me.txtbxBody.Size = New System.Drawing.Size(215, 239)
        Me.txtbxBody.TabIndex = 2
        '
        'listbxAddress
        '
        Me.listbxAddress.FormattingEnabled = True
        Me.listbxAddress.Location = New System.Drawing.Point(6, 45)
        Me.listbxAddress.Name = "listbxAddress"
        Me.listbxAddress.ScrollAlwaysVisible = True
        Me.listbxAddress.Size = New System.Drawing.Size(150, 277)
        Me.listbxAddress.TabIndex = 0
        '
        'grpbxPreview
        '
        Me.grpbxPreview.Controls.Add(Me.chkbxPreview)
        Me.grpbxPreview.Controls.Add(Me.Label3)
        Me.grpbxPreview.Controls.Add(Me.btnCheckNow)
        Me.grpbxPreview.Enabled = False
        Me.grpbxPreview.Location = New System.Drawing.Point(565, 467)
        Me.grpbxPreview.Name = "grpbxPreview"
        Me.grpbxPreview.Size = New System.Drawing.Size(225, 165)
        Me.grpbxPreview.TabIndex = 2
        Me.grpbxPreview.TabStop = False
        '
        'chkbxPreview
        '
        Me.chkbxPreview.AutoSize = True
        Me.chkbxPreview.Checked = True
        Me.chkbxPreview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkbxPreview.Location = New System.Drawing.Point(40, 57)
        Me.chkbxPreview.Name = "chkbxPreview"
        Me.chkbxPreview.Size = New System.Drawing.Size(137, 17)
        Me.chkbxPreview.TabIndex = 13
        Me.chkbxPreview.Text = "Preview before sending"
        Me.chkbxPreview.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 13)
        Me.Label3.MinimumSize = New System.Drawing.Size(220, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(220, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = " Manual Test"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCheckNow
        '
        Me.btnCheckNow.Location = New System.Drawing.Point(40, 96)
        Me.btnCheckNow.Name = "btnCheckNow"
        Me.btnCheckNow.Size = New System.Drawing.Size(156, 26)
        Me.btnCheckNow.TabIndex = 7
        Me.btnCheckNow.Text = "Check and Send Email Now"
        Me.btnCheckNow.UseVisualStyleBackColor = True
        Me.btnCheckNow.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnRemoveFolder)
        Me.GroupBox3.Controls.Add(Me.btnAddFolder)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.listbxFolders)
        Me.GroupBox3.Location = New System.Drawing.Point(283, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(257, 381)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'btnRemoveFolder
        '
        Me.btnRemoveFolder.Location = New System.Drawing.Point(141, 337)
        Me.btnRemoveFolder.Name = "btnRemoveFolder"
        Me.btnRemoveFolder.Size = New System.Drawing.Size(27, 23)
        Me.btnRemoveFolder.TabIndex = 2
        Me.btnRemoveFolder.Text = "-"
        Me.btnRemoveFolder.UseVisualStyleBackColor = True
        '
        'btnAddFolder
        '
        Me.btnAddFolder.Location = New System.Drawing.Point(84, 337)
        Me.btnAddFolder.Name = "btnAddFolder"
        Me.btnAddFolder.Size = New System.Drawing.Size(27, 23)
        Me.btnAddFolder.TabIndex = 1
        Me.btnAddFolder.Text = "+"
        Me.btnAddFolder.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Watched Folders In Job"
        '
        'listbxFolders
        '
        Me.listbxFolders.FormattingEnabled = True
        Me.listbxFolders.Location = New System.Drawing.Point(6, 44)
        Me.listbxFolders.Name = "listbxFolders"
        Me.listbxFolders.ScrollAlwaysVisible = True
        Me.listbxFolders.Size = New System.Drawing.Size(245, 277)
        Me.listbxFolders.TabIndex = 0
        '
        'tblPanelJobs
        '
        Me.tblPanelJobs.ColumnCount = 3
        Me.tblPanelJobs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.82143!))
        Me.tblPanelJobs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.17857!))
        Me.tblPanelJobs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 412.0!))
        Me.tblPanelJobs.Controls.Add(Me.GroupBox1, 2, 0)
        Me.tblPanelJobs.Controls.Add(Me.GroupBox3, 1, 0)
        Me.tblPanelJobs.Controls.Add(Me.GroupBox4, 0, 0)
        Me.tblPanelJobs.Location = New System.Drawing.Point(69, 34)
        Me.tblPanelJobs.Name = "tblPanelJobs"
        Me.tblPanelJobs.RowCount = 1
        Me.tblPanelJobs.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 80.67227!))
        Me.tblPanelJobs.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 392.0!))
        Me.tblPanelJobs.Size = New System.Drawing.Size(976, 392)
        Me.tblPanelJobs.TabIndex = 4
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnDeleteGroup)
        Me.GroupBox4.Controls.Add(Me.btnAddGroup)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.listbxGroups)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(257, 381)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        '
        'btnDeleteGroup
        '
        Me.btnDeleteGroup.Location = New System.Drawing.Point(141, 337)
        Me.btnDeleteGroup.Name = "btnDeleteGroup"
        Me.btnDeleteGroup.Size = New System.Drawing.Size(27, 23)
        Me.btnDeleteGroup.TabIndex = 2
        Me.btnDeleteGroup.Text = "-"
        Me.btnDeleteGroup.UseVisualStyleBackColor = True
        '
        'btnAddGroup
        '
        Me.btnAddGroup.Location = New System.Drawing.Point(84, 337)
        Me.btnAddGroup.Name = "btnAddGroup"
        Me.btnAddGroup.Size = New System.Drawing.Size(27, 23)
        Me.btnAddGroup.TabIndex = 1
        Me.btnAddGroup.Text = "+"
        Me.btnAddGroup.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Job Names"
        '
        'listbxGroups
        '
        Me.listbxGroups.FormattingEnabled = True
        Me.listbxGroups.Location = New System.Drawing.Point(6, 44)
        Me.listbxGroups.Name = "listbxGroups"
        Me.listbxGroups.ScrollAlwaysVisible = True
        Me.listbxGroups.Size = New System.Drawing.Size(245, 277)
        Me.listbxGroups.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1094, 24)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmailSettingsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.SettingsToolStripMenuItem.Text = "&Menu"
        '
        'EmailSettingsToolStripMenuItem
        '
        Me.EmailSettingsToolStripMenuItem.Name = "EmailSettingsToolStripMenuItem"
        Me.EmailSettingsToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.EmailSettingsToolStripMenuItem.Text = "Email &Settings"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'grpbxJobSettings
        '
        Me.grpbxJobSettings.Controls.Add(Me.lblCurrentJobName)
        Me.grpbxJobSettings.Controls.Add(Me.chkboxEmptyEmail)
        Me.grpbxJobSettings.Controls.Add(Me.chkboxJobEnabled)
        Me.grpbxJobSettings.Controls.Add(Me.Label2)
        Me.grpbxJobSettings.Controls.Add(Me.Label1)
        Me.grpbxJobSettings.Controls.Add(Me.updownTimeMin)
        Me.grpbxJobSettings.Location = New System.Drawing.Point(91, 467)
        Me.grpbxJobSettings.Name = "grpbxJobSettings"
        Me.grpbxJobSettings.Size = New System.Drawing.Size(450, 165)
        Me.grpbxJobSettings.TabIndex = 9
        Me.grpbxJobSettings.TabStop = False
        '
        'lblCurrentJobName
        '
        Me.lblCurrentJobName.AutoSize = True
        Me.lblCurrentJobName.Location = New System.Drawing.Point(49, 70)
        Me.lblCurrentJobName.Name = "lblCurrentJobName"
        Me.lblCurrentJobName.Size = New System.Drawing.Size(126, 13)
        Me.lblCurrentJobName.TabIndex = 18
        Me.lblCurrentJobName.Text = "Settings for selected job: "
        '
        'chkboxEmptyEmail
        '
        Me.chkboxEmptyEmail.AutoSize = True
        Me.chkboxEmptyEmail.Checked = True
        Me.chkboxEmptyEmail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkboxEmptyEmail.Location = New System.Drawing.Point(52, 40)
        Me.chkboxEmptyEmail.Name = "chkboxEmptyEmail"
        Me.chkboxEmptyEmail.Size = New System.Drawing.Size(220, 17)
        Me.chkboxEmptyEmail.TabIndex = 17
        Me.chkboxEmptyEmail.Text = "All Jobs: Do not send email if no changes"
        Me.chkboxEmptyEmail.UseVisualStyleBackColor = True
        '
        'chkboxJobEnabled
        '
        Me.chkboxJobEnabled.AutoSize = True
        Me.chkboxJobEnabled.Checked = True
        Me.chkboxJobEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkboxJobEnabled.Location = New System.Drawing.Point(52, 130)
        Me.chkboxJobEnabled.Name = "chkboxJobEnabled"
        Me.chkboxJobEnabled.Size = New System.Drawing.Size(85, 17)
        Me.chkboxJobEnabled.TabIndex = 16
        Me.chkboxJobEnabled.Text = "Job Enabled"
        Me.chkboxJobEnabled.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(438, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Job Settings"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(49, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Outgoing Email Alerts Interval (min):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'updownTimeMin
        '
        Me.updownTimeMin.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.updownTimeMin.Location = New System.Drawing.Point(253, 93)
        Me.updownTimeMin.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updownTimeMin.Name = "updownTimeMin"
        Me.updownTimeMin.Size = New System.Drawing.Size(120, 20)
        Me.updownTimeMin.TabIndex = 10
        Me.updownTimeMin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Form1SystemTray
        '
        Me.Form1SystemTray.ContextMenuStrip = Me.SystemTrayMenuStrip1
        Me.Form1SystemTray.Icon = CType(resources.GetObject("Form1SystemTray.Icon"), System.Drawing.Icon)
        Me.Form1SystemTray.Text = "Watch This"
        Me.Form1SystemTray.Visible = True
        '
        'SystemTrayMenuStrip1
        '
        Me.SystemTrayMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RestoreToolStripMenuItem, Me.EmailSettingsToolStripMenuItem1, Me.ExitToolStripMenuItem1})
        Me.SystemTrayMenuStrip1.Name = "ContextMenuStrip1"
        Me.SystemTrayMenuStrip1.Size = New System.Drawing.Size(166, 70)
        '
        'RestoreToolStripMenuItem
        '
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        Me.RestoreToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.RestoreToolStripMenuItem.Text = "Open Watch This"
        '
        'EmailSettingsToolStripMenuItem1
        '
        Me.EmailSettingsToolStripMenuItem1.Name = "EmailSettingsToolStripMenuItem1"
        Me.EmailSettingsToolStripMenuItem1.Size = New System.Drawing.Size(165, 22)
        Me.EmailSettingsToolStripMenuItem1.Text = "Email Settings"
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(165, 22)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'grpbxServiceControl
        '
        Me.grpbxServiceControl.Controls.Add(Me.lblEditSettings)
        Me.grpbxServiceControl.Controls.Add(Me.lblServiceStatus)
        Me.grpbxServiceControl.Controls.Add(Me.picboxServiceStatus)
        Me.grpbxServiceControl.Controls.Add(Me.btnStopService)
        Me.grpbxServiceControl.Controls.Add(Me.btnStartService)
        Me.grpbxServiceControl.Controls.Add(Me.Label8)
        Me.grpbxServiceControl.Location = New System.Drawing.Point(815, 467)
        Me.grpbxServiceControl.Name = "grpbxServiceControl"
        Me.grpbxServiceControl.Size = New System.Drawing.Size(180, 165)
        Me.grpbxServiceControl.TabIndex = 16
        Me.grpbxServiceControl.TabStop = False
        '
        'lblEditSettings
        '
        Me.lblEditSettings.Location = New System.Drawing.Point(3, 72)
        Me.lblEditSettings.Name = "lblEditSettings"
        Me.lblEditSettings.Size = New System.Drawing.Size(174, 20)
        Me.lblEditSettings.TabIndex = 22
        Me.lblEditSettings.Text = "Edit Settings"
        Me.lblEditSettings.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblServiceStatus
        '
        Me.lblServiceStatus.AutoSize = True
        Me.lblServiceStatus.Location = New System.Drawing.Point(36, 45)
        Me.lblServiceStatus.Name = "lblServiceStatus"
        Me.lblServiceStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblServiceStatus.TabIndex = 21
        '
        'picboxServiceStatus
        '
        Me.picboxServiceStatus.Image = CType(resources.GetObject("picboxServiceStatus.Image"), System.Drawing.Image)
        Me.picboxServiceStatus.InitialImage = Nothing
        Me.picboxServiceStatus.Location = New System.Drawing.Point(7, 38)
        Me.picboxServiceStatus.Name = "picboxServiceStatus"
        Me.picboxServiceStatus.Size = New System.Drawing.Size(25, 25)
        Me.picboxServiceStatus.TabIndex = 20
        Me.picboxServiceStatus.TabStop = False
        '
        'btnStopService
        '
        Me.btnStopService.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnStopService.Location = New System.Drawing.Point(30, 96)
        Me.btnStopService.Name = "btnStopService"
        Me.btnStopService.Size = New System.Drawing.Size(120, 26)
        Me.btnStopService.TabIndex = 15
        Me.btnStopService.Text = "Start Editing Settings"
        Me.btnStopService.UseVisualStyleBackColor = True
        '
        'btnStartService
        '
        Me.btnStartService.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnStartService.Location = New System.Drawing.Point(30, 125)
        Me.btnStartService.Name = "btnStartService"
        Me.btnStartService.Size = New System.Drawing.Size(120, 26)
        Me.btnStartService.TabIndex = 16
        Me.btnStartService.Text = "Stop Editing Settings"
        Me.btnStartService.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(2, 13)
        Me.Label8.MinimumSize = New System.Drawing.Size(175, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(175, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Windows Service Control"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1094, 652)
        Me.Controls.Add(Me.grpbxServiceControl)
        Me.Controls.Add(Me.grpbxJobSettings)
        Me.Controls.Add(Me.grpbxPreview)
        Me.Controls.Add(Me.tblPanelJobs)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Watch This"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpbxPreview.ResumeLayout(False)
        Me.grpbxPreview.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tblPanelJobs.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.grpbxJobSettings.ResumeLayout(False)
        Me.grpbxJobSettings.PerformLayout()
        CType(Me.updownTimeMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SystemTrayMenuStrip1.ResumeLayout(False)
        Me.grpbxServiceControl.ResumeLayout(False)
        Me.grpbxServiceControl.PerformLayout()
        CType(Me.picboxServiceStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemoveAddress As System.Windows.Forms.Button
    Friend WithEvents btnAddAddress As System.Windows.Forms.Button
    Friend WithEvents txtbxSubj As System.Windows.Forms.TextBox
    Friend WithEvents txtbxBody As System.Windows.Forms.TextBox
    Friend WithEvents listbxAddress As System.Windows.Forms.ListBox
    Friend WithEvents grpbxPreview As System.Windows.Forms.GroupBox
    Friend WithEvents btnCheckNow As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents listbxFolders As System.Windows.Forms.ListBox
    Friend WithEvents btnRemoveFolder As System.Windows.Forms.Button
    Friend WithEvents btnAddFolder As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tblPanelJobs As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDeleteGroup As System.Windows.Forms.Button
    Friend WithEvents btnAddGroup As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents listbxGroups As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ttGroups As System.Windows.Forms.ToolTip
    Friend WithEvents ttFolders As System.Windows.Forms.ToolTip
    Friend WithEvents ttAddress As System.Windows.Forms.ToolTip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkbxPreview As System.Windows.Forms.CheckBox
    Friend WithEvents grpbxJobSettings As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents updownTimeMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Form1SystemTray As System.Windows.Forms.NotifyIcon
    Friend WithEvents SystemTrayMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailSettingsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpbxServiceControl As System.Windows.Forms.GroupBox
    Friend WithEvents btnStopService As System.Windows.Forms.Button
    Friend WithEvents btnStartService As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblServiceStatus As System.Windows.Forms.Label
    Friend WithEvents picboxServiceStatus As System.Windows.Forms.PictureBox
    Friend WithEvents chkboxEmptyEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkboxJobEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblCurrentJobName As System.Windows.Forms.Label
    Friend WithEvents lblEditSettings As System.Windows.Forms.Label
End Class
