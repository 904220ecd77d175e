''' <summary>
''' Dialog for editing outgoing email settings: sender, server, port, user name, password and an
''' anonymous-login flag. The parameterless constructor starts with empty fields and port 587, while
''' the other constructor fills every field from the caller's values. Ticking anonymous login clears
''' and disables the user and password boxes, and unticking enables them again. Save reports OK only
''' when the port is a whole number from 1 to 65535, and Cancel reports Cancel; both close the form.
''' </summary>
Public Class emailSettingsForm
    Public Sub New()
        MyBase.New()
        ' This call is required by the windows Form Designer
        InitializeComponent()
        txtbxUser.Text = String.Empty
        txtbxPassword.Text = String.Empty
        txtbxPort.Text = "587"
        txtbxServer.Text = String.Empty
        txtbxSender.Text = String.Empty
        
    End Sub

    Public Sub New(ByVal user As String, ByVal password As String, _
                   ByVal port As String, ByVal server As String, _
                   ByVal sender As String, ByVal alogin As Boolean)
        MyBase.New()
        ' This call is required by the windows Form Designer
        InitializeComponent()
        txtbxUser.Text = user
        txtbxPassword.Text = password
        txtbxPort.Text = port
        txtbxServer.Text = server
        txtbxSender.Text = sender
        chkboxAnonLogin.Checked = alogin
        ' The boxes are set here directly because CheckedChanged fires only when Checked actually
        ' changes, so the handler cannot be relied on to match them to alogin.
        If chkboxAnonLogin.CheckState = CheckState.Checked Then
            txtbxPassword.Enabled = False
            txtbxUser.Enabled = False
        Else
            txtbxPassword.Enabled = True
            txtbxUser.Enabled = True
        End If

    End Sub

    Private Sub btnEmailSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailSave.Click
        Dim success As Boolean
        Dim portnum As Integer

        'Validate the Port Number
        success = Integer.TryParse(txtbxPort.Text, portnum)
        ' TryParse fails on empty text too, so empty, non-numeric and out-of-range ports are rejected.
        If (Not success) Or (portnum < 1) Or (portnum > 65535) Then
            lblPortError.Text = "Please enter a valid port number."
            lblPortError.Show()
        Else
            ' DialogResult is set before Close so that the caller sees OK rather than the Cancel a
            ' plain close of a modal form gives.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            lblPortError.Hide()
            lblPortError.Text = String.Empty
            Me.Close()
        End If
    End Sub

    Private Sub btnEmailCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        lblPortError.Hide()
        lblPortError.Text = String.Empty
        Me.Close()
    End Sub

    Private Sub chkboxAnonLogin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkboxAnonLogin.CheckedChanged
        If chkboxAnonLogin.CheckState = CheckState.Checked Then
            ' Credentials are discarded on ticking, so unticking leaves the boxes empty rather
            ' than restoring earlier values.
            txtbxPassword.Text = ""
            txtbxUser.Text = ""
            txtbxPassword.Enabled = False
            txtbxUser.Enabled = False
        Else
            txtbxPassword.Enabled = True
            txtbxUser.Enabled = True
        End If


    End Sub

    Private Sub emailSettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtbxSender.Focus()
    End Sub


    Private Sub emailSettingsForm_Keypress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Escape closes without setting DialogResult, so a modal caller gets Cancel, as with
        ' btnEmailCancel.
        If e.KeyChar = Chr(Keys.Escape) Then
            Me.Close()
            Me.Dispose()
        End If
    End Sub
End Class
