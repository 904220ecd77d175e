Namespace CommonClasses

    ''' <summary>
    ''' Everything both programs keep: the jobs and the outgoing email settings. The whole object
    ''' lives in one XML file (settings.xml) that the desktop program and the service read and
    ''' write.
    ''' </summary>
    Public Class WatchGroupClass
        Public GroupsInWatch As New List(Of FoldersGroupClass)
        Public seePreview As Boolean = True
        Public donotsendBlankEmail As Boolean = True
        ' The placeholder tells both programs that the email settings were never saved.
        Public username As String = "myemail@example.com"
        Public password As String = String.Empty
        Public port As Integer
        Public server As String = String.Empty
        Public sender As String = String.Empty
        Public anonLogin As Boolean

        Public Shared settingsPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "WatchThis", "settings.xml")

        ''' <summary>
        ''' Reads the settings file; with no file, returns a new object with the defaults.
        ''' </summary>
        Public Shared Function DeserializeGroups() As WatchGroupClass
            If Not IO.File.Exists(settingsPath) Then Return New WatchGroupClass
            Using reader As New IO.StreamReader(settingsPath)
                Return CType(New XmlSerializer(GetType(WatchGroupClass)).Deserialize(reader), WatchGroupClass)
            End Using
        End Function

        ''' <summary>
        ''' Writes a new file and puts it in place in one step, so the other program never reads a
        ''' file that is half written.
        ''' </summary>
        Public Shared Sub SerializeGroups(ByVal groups As WatchGroupClass)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(settingsPath))
            Dim written As String = settingsPath & "." & Guid.NewGuid.ToString("N")
            Using writer As New IO.StreamWriter(written)
                Call New XmlSerializer(GetType(WatchGroupClass)).Serialize(writer, groups)
            End Using
            If IO.File.Exists(settingsPath) Then IO.File.Replace(written, settingsPath, Nothing) Else IO.File.Move(written, settingsPath)
        End Sub
    End Class

End Namespace
