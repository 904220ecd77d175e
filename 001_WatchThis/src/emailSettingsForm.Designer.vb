<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class emailSettingsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(emailSettingsForm))
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkboxAnonLogin = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtbxPort = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtbxServer = New System.Windows.Forms.TextBox()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.txtbxSender = New System.Windows.Forms.TextBox()
        Me.lblSender = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtbxPassword = New System.Windows.Forms.TextBox()
        Me.txtbxUser = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.btnEmailSave = New System.Windows.Forms.Button()
        Me.btnEmailCancel = New System.Windows.Forms.Button()
        Me.lblPortError = New System.Windows.Forms.Label()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkboxAnonLogin)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.txtbxPort)
        Me.GroupBox5.Controls.Add(Me.lblPort)
        Me.GroupBox5.Controls.Add(Me.txtbxServer)
        Me.GroupBox5.Controls.Add(Me.lblServer)
        Me.GroupBox5.Controls.Add(Me.txtbxSender)
        Me.GroupBox5.Controls.Add(Me.lblSender)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.txtbxPassword)
        Me.GroupBox5.Controls.Add(Me.txtbxUser)
        Me.GroupBox5.Controls.Add(Me.lblPassword)
        Me.GroupBox5.Controls.Add(Me.lblUser)
        Me.GroupBox5.Location = New System.Drawing.Point(38, 23)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(445, 366)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        '
        'chkboxAnonLogin
        '
        Me.chkboxAnonLogin.AutoSize = True
        Me.chkboxAnonLogin.Location = New System.Drawing.Point(15, 300)
        Me.chkboxAnonLogin.Name = "chkboxAnonLogin"
        Me.chkboxAnonLogin.Size = New System.Drawing.Size(146, 17)
        Me.chkboxAnonLogin.TabIndex = 31
        Me.chkboxAnonLogin.Text = "Enable Anonymous Login"
        Me.chkboxAnonLogin.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Server Information"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "User Information"
        '
        'txtbxPort
        '
        Me.txtbxPort.Location = New System.Drawing.Point(176, 257)
        Me.txtbxPort.Name = "txtbxPort"
        Me.txtbxPort.Size = New System.Drawing.Size(48, 20)
        Me.txtbxPort.TabIndex = 5
        Me.txtbxPort.Text = "587"
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(12, 260)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(29, 13)
        Me.lblPort.TabIndex = 27
        Me.lblPort.Text = "Port:"
        '
        'txtbxServer
        '
        Me.txtbxServer.Location = New System.Drawing.Point(176, 222)
        Me.txtbxServer.Name = "txtbxServer"
        Me.txtbxServer.Size = New System.Drawing.Size(207, 20)
        Me.txtbxServer.TabIndex = 4
        Me.txtbxServer.Text = "mail.example.com"
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(12, 225)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(148, 13)
        Me.lblServer.TabIndex = 25
        Me.lblServer.Text = "Outgoing Mail Server (SMTP):"
        '
        'txtbxSender
        '
        Me.txtbxSender.Location = New System.Drawing.Point(176, 78)
        Me.txtbxSender.Name = "txtbxSender"
        Me.txtbxSender.Size = New System.Drawing.Size(207, 20)
        Me.txtbxSender.TabIndex = 1
        Me.txtbxSender.Text = "myemail@example.com"
        '
        'lblSender
        '
        Me.lblSender.AutoSize = True
        Me.lblSender.Location = New System.Drawing.Point(12, 85)
        Me.lblSender.Name = "lblSender"
        Me.lblSender.Size = New System.Drawing.Size(36, 13)
        Me.lblSender.TabIndex = 17
        Me.lblSender.Text = "From: "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(173, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Set Email Settings"
        '
        'txtbxPassword
        '
        Me.txtbxPassword.Location = New System.Drawing.Point(176, 152)
        Me.txtbxPassword.Name = "txtbxPassword"
        Me.txtbxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtbxPassword.Size = New System.Drawing.Size(207, 20)
        Me.txtbxPassword.TabIndex = 3
        '
        'txtbxUser
        '
        Me.txtbxUser.Location = New System.Drawing.Point(176, 117)
        Me.txtbxUser.Name = "txtbxUser"
        Me.txtbxUser.Size = New System.Drawing.Size(207, 20)
        Me.txtbxUser.TabIndex = 2
        Me.txtbxUser.Text = "myemail@example.com"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(12, 155)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 3
        Me.lblPassword.Text = "Password:"
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(12, 120)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(58, 13)
        Me.lblUser.TabIndex = 2
        Me.lblUser.Text = "Username:"
        '
        'btnEmailSave
        '
        Me.btnEmailSave.Location = New System.Drawing.Point(346, 395)
        Me.btnEmailSave.Name = "btnEmailSave"
        Me.btnEmailSave.Size = New System.Drawing.Size(75, 23)
        Me.btnEmailSave.TabIndex = 6
        Me.btnEmailSave.Text = "Save"
        Me.btnEmailSave.UseVisualStyleBackColor = True
        '
        'btnEmailCancel
        '
        Me.btnEmailCancel.Location = New System.Drawing.Point(427, 395)
        Me.btnEmailCancel.Name = "btnEmailCancel"
        Me.btnEmailCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnEmailCancel.TabIndex = 7
        Me.btnEmailCancel.Text = "Cancel"
        Me.btnEmailCancel.UseVisualStyleBackColor = True
        '
        'lblPortError
        '
        Me.lblPortError.AutoSize = True
        Me.lblPortError.ForeColor = System.Drawing.Color.Firebrick
        Me.lblPortError.Location = New System.Drawing.Point(35, 224)
        Me.lblPortError.Name = "lblPortError"
        Me.lblPortError.Size = New System.Drawing.Size(0, 13)
        Me.lblPortError.TabIndex = 9
        '
        'emailSettingsForm
        '
        Me.AcceptButton = Me.btnEmailSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(531, 430)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblPortError)
        Me.Controls.Add(Me.btnEmailCancel)
        Me.Controls.Add(Me.btnEmailSave)
        Me.Controls.Add(Me.GroupBox5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "emailSettingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Outgoing Email Settings"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtbxPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtbxServer As System.Windows.Forms.TextBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtbxSender As System.Windows.Forms.TextBox
    Friend WithEvents lblSender As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtbxPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtbxUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents btnEmailSave As System.Windows.Forms.Button
    Friend WithEvents btnEmailCancel As System.Windows.Forms.Button
    Friend WithEvents lblPortError As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkboxAnonLogin As System.Windows.Forms.CheckBox
End Class
