<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class editSettingsWarning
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(editSettingsWarning))
        Me.lblEditSettingsMsg = New System.Windows.Forms.Label()
        Me.btnOKEdit = New System.Windows.Forms.Button()
        Me.btnCancelEdit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblEditSettingsMsg
        '
        Me.lblEditSettingsMsg.Location = New System.Drawing.Point(12, 38)
        Me.lblEditSettingsMsg.Name = "lblEditSettingsMsg"
        Me.lblEditSettingsMsg.Size = New System.Drawing.Size(441, 36)
        Me.lblEditSettingsMsg.TabIndex = 0
        Me.lblEditSettingsMsg.Text = "Editing the settings will stop the service and reload all data when editing is co" & _
    "mpleted. Continue editing? "
        Me.lblEditSettingsMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOKEdit
        '
        Me.btnOKEdit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOKEdit.Location = New System.Drawing.Point(297, 121)
        Me.btnOKEdit.Name = "btnOKEdit"
        Me.btnOKEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnOKEdit.TabIndex = 1
        Me.btnOKEdit.Text = "OK"
        Me.btnOKEdit.UseVisualStyleBackColor = True
        '
        'btnCancelEdit
        '
        Me.btnCancelEdit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelEdit.Location = New System.Drawing.Point(378, 121)
        Me.btnCancelEdit.Name = "btnCancelEdit"
        Me.btnCancelEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelEdit.TabIndex = 2
        Me.btnCancelEdit.Text = "Cancel"
        Me.btnCancelEdit.UseVisualStyleBackColor = True
        '
        'editSettingsWarning
        '
        Me.AcceptButton = Me.btnOKEdit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancelEdit
        Me.ClientSize = New System.Drawing.Size(464, 157)
        Me.Controls.Add(Me.btnCancelEdit)
        Me.Controls.Add(Me.btnOKEdit)
        Me.Controls.Add(Me.lblEditSettingsMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "editSettingsWarning"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Settings Message"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEditSettingsMsg As System.Windows.Forms.Label
    Friend WithEvents btnOKEdit As System.Windows.Forms.Button
    Friend WithEvents btnCancelEdit As System.Windows.Forms.Button
End Class
