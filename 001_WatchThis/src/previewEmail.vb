''' <summary>
''' Shows what each enabled job is about to send. Send returns OK, Cancel returns Cancel.
''' </summary>
Public Class previewEmail

    Public Sub New(ByVal groups As List(Of FoldersGroupClass), ByVal timeNow As String)
        ' This call is required by the windows Form Designer
        InitializeComponent()

        Dim preview As New System.Text.StringBuilder
        For Each fg As FoldersGroupClass In groups
            If fg.enableJob Then
                Dim addresses As New List(Of String)
                For Each em As EmailClass In fg.emailAddresses
                    addresses.Add(em.email)
                Next
                ' The same replacements and joining as the service's sendEmail.
                Dim text As String = (fg.textboxBody & "<br/><br/>" & fg.body).Replace("[JOBNAME]", fg.groupName).Replace("[NOW]", timeNow)
                preview.AppendLine("Job: " & fg.groupName)
                preview.AppendLine("Subject: " & fg.subject.Replace("[JOBNAME]", fg.groupName).Replace("[NOW]", timeNow))
                preview.AppendLine("To: " & String.Join("; ", addresses))
                preview.AppendLine(System.Text.RegularExpressions.Regex.Replace(text, "<br\s*/?>", Environment.NewLine))
                preview.AppendLine()
            End If
        Next
        txtbxPreview.Text = preview.ToString

    End Sub

End Class
