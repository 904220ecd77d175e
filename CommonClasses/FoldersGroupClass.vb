Namespace CommonClasses

    ''' <summary>
    ''' One job: the folders it watches, who gets its report and how often.
    ''' </summary>
    Public Class FoldersGroupClass
        Public groupName As String
        Public subject As String
        Public textboxBody As String
        ''' <summary>The report of new and deleted files gathered since the last send.</summary>
        Public body As String = String.Empty
        Public timeLastRun As Date
        Public enableJob As Boolean = True
        ''' <summary>Minutes between reports.</summary>
        Public timerInterval As Integer = 10
        Public foldersInGroup As New List(Of FolderClass)
        Public emailAddresses As New List(Of EmailClass)
    End Class

End Namespace
