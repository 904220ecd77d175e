''' <summary>
''' Drives the desktop program's windows the way a user does.
''' </summary>
Public Module Ui

    ''' <summary>
    ''' Acts on the next window of type T once it is open (a modal dialog or a message box),
    ''' from inside its own message loop.
    ''' </summary>
    Public Sub Answer(Of T As Form)(ByVal act As Action(Of T))
        Answer(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    Public Sub Answer(ByVal isWanted As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim found As Form = Nothing
                                   Try
                                       found = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(open) open.Visible AndAlso isWanted(open))
                                   Catch ex As InvalidOperationException
                                   End Try
                                   If found Is Nothing Then Return
                                   timer.Stop()
                                   ' Through the window's own thread: the service's calls show theirs on a remoting thread.
                                   found.BeginInvoke(Sub() act(found))
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Closes the next message box and returns a function that gives its text.</summary>
    Public Function AnswerMessage() As Func(Of String)
        Dim text As String = Nothing
        Answer(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f)
                                                                   text = CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f))
                                                                   f.Close()
                                                               End Sub)
        Return Function() text
    End Function

    ''' <summary>Lets the window system deliver its events until done() holds or the time is up.</summary>
    Public Sub Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 2)
        Dim watch As Stopwatch = Stopwatch.StartNew
        While Not done() AndAlso watch.Elapsed.TotalSeconds < seconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Raises a handler that no control raises in a test (Leave, MouseMove, KeyPress...).</summary>
    Public Sub Raise(ByVal target As Object, ByVal handler As String, ByVal e As EventArgs)
        CallPrivate(target, handler, target, e)
    End Sub

    ''' <summary>Calls a private or protected method, as the program's own events and timers do.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim method As Reflection.MethodInfo = target.GetType.GetMethods(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Single(Function(m) m.Name = name AndAlso m.GetParameters.Length = args.Length)
        Return method.Invoke(target, args)
    End Function

    ''' <summary>A private field or WithEvents member.</summary>
    Public Function Member(ByVal target As Object, ByVal name As String) As Object
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim field As Reflection.FieldInfo = target.GetType.GetField(name, flags)
        Return If(field IsNot Nothing, field.GetValue(target), target.GetType.GetProperty(name, flags).GetValue(target))
    End Function

    ''' <summary>Runs an X tool (xwininfo, xdotool) on the test display and returns what it prints.</summary>
    Public Function X(ByVal tool As String, ByVal arguments As String) As String
        Using running As Process = Process.Start(New ProcessStartInfo(tool, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return running.StandardOutput.ReadToEnd
        End Using
    End Function

    ''' <summary>Whether the form is really on screen: its X window mapped, and all windows around it.</summary>
    Public Function OnScreen(ByVal form As Form) As Boolean
        Return X("xwininfo", "-id " & form.Handle.ToString).Contains("IsViewable")
    End Function

    ''' <summary>
    ''' Minimizes the form as the title bar's button does: the window manager iconifies the top-level
    ''' X window, the parent of the form's handle under Mono.
    ''' </summary>
    Public Sub MinimizeByWindowManager(ByVal form As Form)
        Dim tree As String = X("xwininfo", "-tree -id " & form.Handle.ToString)
        X("xdotool", "windowminimize " & Text.RegularExpressions.Regex.Match(tree, "Parent window id: (0x[0-9a-f]+)").Groups(1).Value)
    End Sub

    ''' <summary>Opens the main window with the given settings saved, as a start of the program does.</summary>
    Public Function Start(ByVal settings As WatchGroupClass) As WatchThis.Form1
        WatchGroupClass.SerializeGroups(settings)
        Dim main As New WatchThis.Form1
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    ''' <summary>Settings with email set up and the given jobs, each with one folder and one address.</summary>
    Public Function Saved(ParamArray jobs() As String) As WatchGroupClass
        Dim settings As New WatchGroupClass With {.username = "user", .password = "secret", .server = "127.0.0.1", .port = 2525, .sender = "watch@example.com"}
        For Each job As String In jobs
            Dim group As New FoldersGroupClass With {.groupName = job, .subject = "Subject [JOBNAME]", .textboxBody = "Body [JOBNAME]", .timerInterval = 15}
            group.foldersInGroup.Add(New FolderClass With {.folderPath = IO.Path.Combine(Machine.Folder, job)})
            group.emailAddresses.Add(New EmailClass With {.email = job.ToLower & "@example.com"})
            settings.GroupsInWatch.Add(group)
        Next
        Return settings
    End Function
End Module
