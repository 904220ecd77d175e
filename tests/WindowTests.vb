''' <summary>
''' The main window's menus, tray, dialogs and start-up checks.
''' </summary>
<Collection("WatchThis")>
Public Class WindowTests
    Inherits WatchThisTest

    <Fact>
    Public Sub FirstRunAsksForEmailSettingsAndSaveStoresThem()
        Dim portError As String = Nothing
        Dim userLocked As Boolean = False
        Answer(Of WatchThis.emailSettingsForm)(Sub(dialog)
                                                   dialog.txtbxSender.Text = "watch@example.com"
                                                   dialog.txtbxServer.Text = "127.0.0.1"
                                                   dialog.txtbxUser.Text = "someone"
                                                   ' A non-numeric port must keep the dialog open with
                                                   ' an error. The error is read only if the dialog is
                                                   ' still visible, so a dialog that closed leaves
                                                   ' portError as Nothing.
                                                   dialog.txtbxPort.Text = "port"
                                                   dialog.btnEmailSave.PerformClick()
                                                   If dialog.Visible Then portError = dialog.lblPortError.Text
                                                   dialog.txtbxPort.Text = "2525"
                                                   ' Anonymous login must empty the user box and
                                                   ' disable it. The stored username and password are
                                                   ' then expected empty.
                                                   dialog.chkboxAnonLogin.Checked = True
                                                   userLocked = dialog.txtbxUser.Text = "" AndAlso Not dialog.txtbxUser.Enabled
                                                   dialog.btnEmailSave.PerformClick()
                                               End Sub)
        Dim main As WatchThis.Form1 = Start(New WatchGroupClass)
        Assert.Equal("Please enter a valid port number.", portError)
        Assert.True(userLocked)
        Dim stored As WatchGroupClass = WatchGroupClass.DeserializeGroups
        Assert.Equal({"watch@example.com", "127.0.0.1", "", ""}, {stored.sender, stored.server, stored.username, stored.password})
        Assert.Equal(2525, stored.port)
        Assert.True(stored.anonLogin)
        main.Close()
    End Sub

    <Fact>
    Public Sub EmailSettingsFromTheMenuStopsAndRestartsARunningServiceAndTheTrayEditsWhileStopped()
        ServiceControlManager.Main({"start", Machine.ServiceName})
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        Dim statusWhileEditing As String = Nothing
        ' Both handlers wait at once, each for its own window type, and each stops after it acts.
        ' The warning comes first and the settings form follows.
        Answer(Of WatchThis.editSettingsWarning)(Sub(dialog) dialog.btnOKEdit.PerformClick())
        Answer(Of WatchThis.emailSettingsForm)(Sub(dialog)
                                                   ' This is read inside the dialog, so it shows the
                                                   ' service's state during editing, before the save
                                                   ' restarts it.
                                                   statusWhileEditing = Machine.Status
                                                   dialog.txtbxServer.Text = "mail.example.org"
                                                   dialog.btnEmailSave.PerformClick()
                                               End Sub)
        main.EmailSettingsToolStripMenuItem.PerformClick()
        Assert.Equal("Stopped", statusWhileEditing)
        Assert.Equal("Running", Machine.Status)
        Assert.Equal("Service is currently running", main.lblServiceStatus.Text)
        Assert.Equal("mail.example.org", WatchGroupClass.DeserializeGroups.server)

        ServiceControlManager.Main({"stop", Machine.ServiceName})
        Answer(Of WatchThis.emailSettingsForm)(Sub(dialog)
                                                   dialog.txtbxPort.Text = "465"
                                                   dialog.btnEmailSave.PerformClick()
                                               End Sub)
        ' The second menu item is used while the service is stopped. No warning is armed for it,
        ' and the service must stay stopped.
        main.EmailSettingsToolStripMenuItem1.PerformClick()
        Assert.Equal(465, WatchGroupClass.DeserializeGroups.port)
        Assert.Equal("Stopped", Machine.Status)
        main.Close()
    End Sub

    <Fact>
    Public Sub MinimizeHidesToTheTrayWithABalloonAndTheTrayBringsItBack()
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        ' The window manager can only iconify a mapped window, so the test waits until xwininfo
        ' reports it viewable.
        Pump(Function() OnScreen(main), 5)
        MinimizeByWindowManager(main)
        Pump(Function() Not main.Visible, 5)
        Assert.False(main.Visible)
        Dim balloon As WatchThis.notificationBalloon = Application.OpenForms.OfType(Of WatchThis.notificationBalloon).Single
        Assert.Equal("WatchThis is still running in the background.", balloon.lblMessage.Text)
        Dim watch As Stopwatch = Stopwatch.StartNew
        ' The balloon is expected to close itself between 2 and 6 seconds after the window is
        ' hidden.
        Pump(Function() balloon.IsDisposed, 6)
        Assert.True(balloon.IsDisposed)
        Assert.InRange(watch.Elapsed.TotalSeconds, 2, 6)

        Dim trayClick As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        ' A left click on the tray toggles the window: this first click shows it in Normal state,
        ' and the second click hides it again.
        Raise(main, "Form1SystemTray_MouseClick", trayClick)
        Pump(Function() OnScreen(main), 5)
        Assert.True(OnScreen(main))
        Assert.Equal(FormWindowState.Normal, main.WindowState)
        Raise(main, "Form1SystemTray_MouseClick", trayClick)
        Pump(Function() Not main.Visible AndAlso Not OnScreen(main), 5)
        Assert.False(OnScreen(main))
        main.RestoreToolStripMenuItem.PerformClick()
        Pump(Function() OnScreen(main), 5)
        Assert.True(OnScreen(main))
        Assert.Equal({"Alpha"}, main.listbxGroups.Items.Cast(Of String))
        main.Close()
        ' Balloons still open are closed here so that none carry over into later tests.
        For Each left As Form In Application.OpenForms.OfType(Of WatchThis.notificationBalloon).ToList
            left.Close()
        Next
    End Sub

    <Fact>
    Public Sub ExitFromTheMenuTheTrayAndEscCloseTheProgram()
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        main.ExitToolStripMenuItem.PerformClick()
        Assert.True(main.IsDisposed)
        main = Start(Saved("Alpha"))
        main.ExitToolStripMenuItem1.PerformClick()
        Assert.True(main.IsDisposed)
        main = Start(Saved("Alpha"))
        ' Keys.Escape as a character goes through the key-press handler, which must close the
        ' window.
        Raise(main, "Form1_Keypress", New KeyPressEventArgs(ChrW(Keys.Escape)))
        Assert.True(main.IsDisposed)
    End Sub

    <Fact>
    Public Sub HelpOpensTheHelpPageInTheBrowser()
        Dim opened As String = IO.Path.Combine(Machine.Folder, "opened.txt")
        Dim bin As String = IO.Directory.CreateDirectory(IO.Path.Combine(Machine.Folder, "bin")).FullName
        ' The script writes its arguments to opened.txt. Put first on PATH, it catches the help
        ' page when the program hands it to xdg-open.
        IO.File.WriteAllText(IO.Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" > " & opened & vbLf)
        ' Without the execute bit the script could not run in place of xdg-open.
        Process.Start("chmod", "+x " & IO.Path.Combine(bin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        main.HelpToolStripMenuItem.PerformClick()
        Pump(Function() IO.File.Exists(opened), 5)
        Assert.Equal("http://www.vendor.example/WatchThisHelp.html", IO.File.ReadAllText(opened).Trim)
        main.Close()
    End Sub

    <Fact>
    Public Sub HoveringAListItemShowsItsTextAsATooltip()
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        For Each pair In {Tuple.Create(main.listbxGroups, main.ttGroups, "listbxGroups_MouseMove"),
                          Tuple.Create(main.listbxFolders, main.ttFolders, "listbxFolders_MouseMove"),
                          Tuple.Create(main.listbxAddress, main.ttAddress, "listbxAddress_MouseMove")}
            Dim item As Rectangle = pair.Item1.GetItemRectangle(0)
            ' The real pointer is moved 5 pixels into item 0. The pump then waits until the list
            ' reports it there, before the handler is raised with the same point.
            Cursor.Position = pair.Item1.PointToScreen(New Point(item.X + 5, item.Y + 5))
            Pump(Function() pair.Item1.PointToClient(Control.MousePosition) = New Point(item.X + 5, item.Y + 5))
            Raise(main, pair.Item3, New MouseEventArgs(MouseButtons.None, 0, item.X + 5, item.Y + 5, 0))
            ' tooltip_window is the private window behind Mono's ToolTip; reflection reads its
            ' text and visibility.
            Dim tip As Control = CType(GetType(ToolTip).GetField("tooltip_window", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(pair.Item2), Control)
            Pump(Function() tip.Visible)
            Assert.Equal(pair.Item1.Items(0).ToString, tip.Text)
            Assert.True(tip.Visible)
        Next
        main.Close()
    End Sub

    <Fact>
    Public Sub ANewerVersionOnTheSiteOpensTheUpdateDialog()
        Dim shown As Boolean = False
        Using New VersionProxy("1.1.0.9")
            Answer(Of WatchThis.updateVersion)(Sub(dialog)
                                                   shown = True
                                                   dialog.btnOK.PerformClick()
                                               End Sub)
            ' The update check runs while the window starts, so the handler is armed before Start.
            ' Closing inside the Using ends the check before the proxy goes away.
            Start(Saved("Alpha")).Close()
        End Using
        Assert.True(shown)
    End Sub

    <Fact>
    Public Sub TheSameOrAnOlderVersionOrNoAnswerIsNoUpdate()
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        Dim checkVersion = Function() CBool(GetType(WatchThis.Form1).GetMethod("checkVersion", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(main, Nothing))
        ' With no VersionProxy in place, the proxy that Machine set gives no answer, and that must
        ' not count as an update.
        Assert.False(checkVersion())
        For Each version As String In {"1.1.0.8", "1.0.9.9"}
            Using New VersionProxy(version)
                Assert.False(checkVersion())
            End Using
        Next
        Using New VersionProxy("1.1.1.0")
            Assert.True(checkVersion())
        End Using
        main.Close()
    End Sub

    <Fact>
    Public Sub TheProgramStartsWithItsSplashThenTheMainWindow()
        WatchGroupClass.SerializeGroups(Saved("Alpha"))
        ' The program runs as its own mono process. It does not share this process's
        ' DefaultWebProxy, so http_proxy gives its update check the same dead proxy.
        Dim start As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WatchThis.exe") & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("http_proxy") = "http://127.0.0.1:9"
        Dim program As Process = Process.Start(start)
        ' These are the window names the test expects in the X tree. They come from both the
        ' splash and the main window.
        Dim shown As New HashSet(Of String) From {"WatchThis", "Version 1.01", "Created by Sample Vendor", "Watch This"}
        Dim seen As New HashSet(Of String)
        Dim watch As Stopwatch = Stopwatch.StartNew
        ' The names seen are gathered over up to 30 seconds of polling. A splash that has already
        ' closed still counts once it was seen.
        While Not shown.IsSubsetOf(seen) AndAlso watch.Elapsed.TotalSeconds < 30
            Dim tree As String = X("xwininfo", "-root -tree")
            seen.UnionWith(shown.Where(Function(name) tree.Contains("""" & name & """")))
        End While
        ' The program would keep running on its own, so it is killed before the assert.
        program.Kill()
        ' Assert.Subset passes when its second set lies inside its first, so every expected name
        ' must have been seen.
        Assert.Subset(seen, shown)
    End Sub
End Class
