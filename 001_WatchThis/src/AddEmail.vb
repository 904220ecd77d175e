' A modal dialog that collects one email address. OK stays disabled while the text box is empty.
' Pressing OK checks the text against a regular expression: a match closes the dialog with
' DialogResult.OK, and a mismatch shows the error label and leaves the dialog open. Cancel closes
' it with DialogResult.Cancel.
Imports System.Windows.Forms
Imports System.Text.RegularExpressions

Public Class AddEmail

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        If ValidateEmailAddress(txtbxAdd1.Text) = True Then
            lblAddEmailError.Hide()
            lblAddEmailError.Text = String.Empty
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else

            lblAddEmailError.Show()
            lblAddEmailError.Text = "Address not valid. Please make sure it is correct before submitting."

        End If

    End Sub

    Private Sub txtbxAdd1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtbxAdd1.TextChanged
        ' Emptying the box also clears any earlier error, so a stale message never sits beside a
        ' disabled OK button.
        If txtbxAdd1.Text <> String.Empty Then

            btnOK.Enabled = True

        Else

            btnOK.Enabled = False
            lblAddEmailError.Text = String.Empty
            lblAddEmailError.Hide()

        End If

    End Sub

    Private Function ValidateEmailAddress(ByVal emailAddress As String) As Boolean
        ' The whole text must be one address; dots in either part and longer endings are allowed.
        Dim pattern = "^[\w.+'-]+@[a-zA-Z0-9_-]+(\.[a-zA-Z0-9_-]+)*\.[a-zA-Z]{2,}$"
        Try
            If Regex.IsMatch(emailAddress, pattern) Then

                Return True
            Else
                Return False
            End If

        Catch ex As Exception

        End Try
        Return False
    End Function

    Private Sub AddEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Puts the caret in the address box so the user can type at once.
        txtbxAdd1.Select()
    End Sub


    Private Sub AddEmail_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        If e.KeyChar = Chr(Keys.Escape) Then

            Me.Close()
            Me.Dispose()

        End If

    End Sub
End Class
