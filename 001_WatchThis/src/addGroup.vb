''' <summary>
''' Dialog for entering a group name: each edit of the name box enables submit when it holds text
''' and disables it when empty, and Cancel, Submit or the Escape key close the form.
''' </summary>
Public Class addGroup
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        Me.Close()
    End Sub

    Private Sub txtbxGroupName_TextChanged(sender As Object, e As EventArgs) Handles txtbxGroupName.TextChanged
        If txtbxGroupName.Text <> String.Empty Then
            btnSubmit.Enabled = True
        Else
            btnSubmit.Enabled = False
        End If
    End Sub

    Private Sub addGroup_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Focus starts in the name box so the user can type at once.
        txtbxGroupName.Select()
    End Sub

    Private Sub addGroup_Keypress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then
            Me.Close()
            Me.Dispose()
        End If
    End Sub

End Class
