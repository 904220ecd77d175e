Namespace CommonClasses

    ''' <summary>
    ''' One watched folder path of a job, kept in foldersInGroup.
    ''' </summary>
    Public Class FolderClass
        Public folderPath As String
    End Class

End Namespace
