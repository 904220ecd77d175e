''' <summary>
''' One watched folder and the files found under it.
''' </summary>
Public Class MyDirectoryInfoClass
    Public MyDirectoryInfo As IO.DirectoryInfo
    Public FileInfoList As New List(Of IO.FileInfo)

    Public Sub New(ByVal path As String)
        MyDirectoryInfo = New IO.DirectoryInfo(path)
    End Sub
End Class
