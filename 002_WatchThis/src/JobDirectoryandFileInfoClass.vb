''' <summary>
''' The catalogue of one job: every watched folder with the files found in it on the last pass.
''' </summary>
Public Class JobDirectoryandFileInfoClass
    Public groupName As String
    Public DirectoryInfoClassList As New List(Of MyDirectoryInfoClass)

    Public Sub addDirectory(ByVal directoryInfo As MyDirectoryInfoClass)
        DirectoryInfoClassList.Add(directoryInfo)
    End Sub

    ''' <summary>
    ''' Takes the other's name and a list of its own, so later changes to the other's list do not
    ''' reach this one.
    ''' </summary>
    Public Sub copyJobDirectoryAndFileInfoClass(ByVal other As JobDirectoryandFileInfoClass)
        groupName = other.groupName
        DirectoryInfoClassList = New List(Of MyDirectoryInfoClass)(other.DirectoryInfoClassList)
    End Sub
End Class
