''' <summary>
''' Confirmation dialog whose buttons set DialogResult to OK or Cancel before closing, so a caller
''' using ShowDialog can read the choice.
''' </summary>
Public Class editSettingsWarning
    Private Sub btnOKEdit_Click(sender As Object, e As EventArgs) Handles btnOKEdit.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancelEdit_Click(sender As Object, e As EventArgs) Handles btnCancelEdit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
