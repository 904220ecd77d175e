''' <summary>
''' The service's jobs: hosted by the stand-in service manager as a user starts it, or in this
''' process with its handlers called as its timer and the service manager call them.
''' </summary>
<Collection("WatchThis")>
Public Class ServiceTests
    Inherits WatchThisTest

    ''' <summary>
    ''' CreateDirectory returns the folder that already exists, so a job's folder can be asked for
    ''' again, and its files kept, across steps and tests.
    ''' </summary>
    Private Shared Function Folder(ByVal job As String) As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(Machine.Folder, job)).FullName
    End Function

    ''' <summary>Settings that send anonymously to the given server.</summary>
    Private Shared Function Anonymous(ByVal smtp As SmtpServer, ParamArray jobs() As String) As WatchGroupClass
        ' This starts from the user and secret of Saved, then clears them and sets anonLogin. Only
        ' the port is taken from the test server; the server stays 127.0.0.1.
        Dim settings As WatchGroupClass = Saved(jobs)
        settings.anonLogin = True
        settings.username = ""
        settings.password = ""
        settings.port = smtp.Port
        Return settings
    End Function

    Private Shared Function Decoded(ByVal message As String) As String
        ' This undoes quoted-printable soft breaks and the encoded equals sign, so asserts can
        ' match text that was wrapped. For example, "Subj=\r\nect a=3Db" becomes "Subject a=b".
        ' Other escapes are left as they are.
        Return message.Replace("=" & vbCrLf, "").Replace("=3D", "=")
    End Function

    Private Shared Function EventLogText() As String
        ' An empty string stands for nothing logged yet, before the local event log has made its
        ' folder.
        If Not IO.Directory.Exists(Machine.EventFolder) Then Return ""
        Return String.Join(vbLf, IO.Directory.GetFiles(Machine.EventFolder, "*", IO.SearchOption.AllDirectories).Select(Function(f) IO.File.ReadAllText(f)))
    End Function

    ''' <summary>
    ''' The returned predicate is meant for Pump. It turns true once job 0's stored timeLastRun is
    ''' later than since. A read that throws InvalidOperationException counts as not yet, and the
    ''' next poll tries again.
    ''' </summary>
    Private Shared Function Catalogued(ByVal since As Date) As Func(Of Boolean)
        Return Function()
                   Try
                       Return WatchGroupClass.DeserializeGroups.GroupsInWatch(0).timeLastRun > since
                   Catch ex As InvalidOperationException
                       Return False
                   End Try
               End Function
    End Function

    <Fact>
    Public Sub StartCataloguesTheJobsStampsTheirTimeAndSaves()
        Dim settings As WatchGroupClass = Saved("Alpha")
        Folder("Alpha")
        ' The stamp starts a day back. Any value at or after started can therefore only come from
        ' the service.
        settings.GroupsInWatch(0).timeLastRun = Date.UtcNow.AddDays(-1)
        WatchGroupClass.SerializeGroups(settings)
        Dim started As Date = Date.UtcNow
        ServiceControlManager.Main({"start", Machine.ServiceName})
        Pump(Catalogued(started), 10)
        Assert.InRange(WatchGroupClass.DeserializeGroups.GroupsInWatch(0).timeLastRun, started, Date.UtcNow)
    End Sub

    <Fact>
    Public Sub ScheduledCheckMailsTheNewAndDeletedFilesOfEachDueJobWithTheLogo()
        Using smtp As New SmtpServer
            IO.File.WriteAllText(IO.Path.Combine(Folder("Alpha"), "old.txt"), "old")
            ' These folders already hold a file before the service catalogues them, so only
            ' changes made after start can appear in a mail.
            For Each job As String In {"Later", "Off", "Quiet"}
                IO.File.WriteAllText(IO.Path.Combine(Folder(job), "kept.txt"), "kept")
            Next
            Dim settings As WatchGroupClass = Anonymous(smtp, "Alpha", "Later", "Off", "Quiet")
            For Each job As FoldersGroupClass In settings.GroupsInWatch
                ' An interval of 0 makes a job due at every check. Later then gets 10 and Off is
                ' disabled, so neither may send despite its new file. Quiet has no change and,
                ' with the default blank-email setting, is expected to send nothing.
                job.timerInterval = 0
            Next
            settings.GroupsInWatch(1).timerInterval = 10
            settings.GroupsInWatch(2).enableJob = False
            WatchGroupClass.SerializeGroups(settings)
            Dim started As Date = Date.UtcNow
            ServiceControlManager.Main({"start", Machine.ServiceName})
            ' The files are changed only after cataloguing; changes made earlier would be part of
            ' the baseline and never reported.
            Pump(Catalogued(started), 10)
            IO.Directory.CreateDirectory(IO.Path.Combine(Machine.Folder, "Alpha", "sub"))
            IO.File.WriteAllText(IO.Path.Combine(Machine.Folder, "Alpha", "sub", "new.txt"), "new")
            IO.File.Delete(IO.Path.Combine(Machine.Folder, "Alpha", "old.txt"))
            For Each job As String In {"Later", "Off"}
                IO.File.WriteAllText(IO.Path.Combine(Machine.Folder, job, "new.txt"), "not sent")
            Next

            ' The test takes the first message and then asks for two. Getting only one back shows
            ' that no other job mailed.
            Dim mail As String = Decoded(smtp.WaitFor(1, 90).Single)
            Assert.Equal(1, smtp.WaitFor(2, 5).Length)
            Assert.Contains("To: alpha@example.com", mail)
            Assert.Contains("Subject: Subject Alpha", mail)
            Assert.Contains("Body Alpha", mail)
            ' A path is shown relative to the job's folder, with forward slashes and after
            ' "Alpha>>". \s+ allows for the whitespace or wrapping between path and note.
            Assert.Matches("Alpha>> /sub/new.txt:\s+New file\. Added on", mail)
            Assert.Matches("Alpha>> /old.txt:\s+File Deleted\.", mail)
            Assert.Matches("(?i)content-id: <companylogo>", mail)
            ' With anonLogin set, no login reaches the server.
            Assert.Empty(smtp.Logins)
            Dim stored As WatchGroupClass = WatchGroupClass.DeserializeGroups
            Assert.Equal("", stored.GroupsInWatch(0).body)
            ' Later's stamp was set at cataloguing and is not renewed, since Later was never due.
            ' Alpha's stamp is renewed by its send, at least 30 seconds later.
            Assert.True(stored.GroupsInWatch(0).timeLastRun > stored.GroupsInWatch(1).timeLastRun.AddSeconds(30))
        End Using
    End Sub

    <Fact>
    Public Sub CheckNowShowsThePreviewSendsNothingAfterCancelAndSendsNewestFirstAfterSend()
        Using smtp As New SmtpServer
            Folder("Alpha")
            Dim settings As WatchGroupClass = Saved("Alpha")
            settings.port = smtp.Port
            ' The window is opened before the service starts. Check Now therefore acts on a
            ' running service that has catalogued Alpha.
            Dim main As WatchThis.Form1 = Start(settings)
            Dim started As Date = Date.UtcNow
            ServiceControlManager.Main({"start", Machine.ServiceName})
            Pump(Catalogued(started), 10)
            IO.File.WriteAllText(IO.Path.Combine(Machine.Folder, "Alpha", "before.txt"), "before")

            Dim preview As String = Nothing
            ' This handler stores the preview text and cancels. It is armed before the click so
            ' that its timer finds the dialog when it opens.
            Answer(Of WatchThis.previewEmail)(Sub(dialog)
                                                  preview = dialog.txtbxPreview.Text
                                                  dialog.btnCancel.PerformClick()
                                              End Sub)
            Raise(main, "btnCheckNow_Click", EventArgs.Empty)
            Pump(Function() preview IsNot Nothing, 20)
            Assert.Contains("Job: Alpha", preview)
            Assert.Contains("To: alpha@example.com", preview)
            Assert.Contains("Alpha>> /before.txt:", preview)
            ' Three quiet seconds after Cancel show that cancelling sends no mail.
            Assert.Empty(smtp.WaitFor(1, 3))

            Answer(Of WatchThis.previewEmail)(Sub(dialog)
                                                  ' This file is written while the preview is open.
                                                  ' Its later appearance above before.txt shows the
                                                  ' mail is gathered at Send time and lists the newest
                                                  ' first.
                                                  IO.File.WriteAllText(IO.Path.Combine(Machine.Folder, "Alpha", "during.txt"), "during")
                                                  dialog.btnSend.PerformClick()
                                              End Sub)
            Dim result As Func(Of String) = AnswerMessage()
            Raise(main, "btnCheckNow_Click", EventArgs.Empty)
            Pump(Function() result() IsNot Nothing, 20)
            Assert.Equal("Mail sent. Enabled watched folders with no changes will send according to preference marked on checkbox.", result())
            Dim mail As String = Decoded(smtp.WaitFor(1, 10).Single)
            Assert.True(mail.IndexOf("/during.txt") < mail.IndexOf("/before.txt"))
            ' These settings are not anonymous, so the credentials from Saved are used and the
            ' server records them as "user secret".
            Assert.Equal({"user secret"}, smtp.Logins)
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub IncompleteSettingsAndASendThatFailsLaterGoToTheEventLog()
        Dim settings As WatchGroupClass = Saved("Alpha")
        ' With an empty sender the email settings are incomplete. checkAndSend runs directly on a
        ' fresh Service1, as its timer would call it, and must log instead of sending.
        settings.sender = ""
        settings.GroupsInWatch(0).timeLastRun = Date.UtcNow.AddHours(-1)
        WatchGroupClass.SerializeGroups(settings)
        CallPrivate(New WatchThis.Service1, "checkAndSend")
        Assert.Contains("Email Settings are not properly set", EventLogText())

        ' Port 0 lets the system choose a free port. Stopping the listener right away leaves a
        ' port that nothing answers, so the send fails.
        Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        closed.Start()
        Folder("Alpha")
        settings = Saved("Alpha")
        settings.port = CType(closed.LocalEndpoint, Net.IPEndPoint).Port
        closed.Stop()
        ' With no preview and blank mail allowed, Check Now sends Alpha at once even though its
        ' folder is unchanged.
        settings.seePreview = False
        settings.donotsendBlankEmail = False
        Dim main As WatchThis.Form1 = Start(settings)
        ServiceControlManager.Main({"start", Machine.ServiceName})
        Dim result As Func(Of String) = AnswerMessage()
        Raise(main, "btnCheckNow_Click", EventArgs.Empty)
        ' The message box comes back before the failure is logged, so the event log needs its own
        ' wait. The failure arrives after Check Now has already returned.
        Pump(Function() result() IsNot Nothing, 20)
        Pump(Function() EventLogText().Contains("Error occured while sending mail asynchronously"), 10)
        Assert.Contains("Error occured while sending mail asynchronously", EventLogText())
        main.Close()
    End Sub

    <Fact>
    Public Sub SendEmailReturnsWhyNothingWasSent()
        Using smtp As New SmtpServer
            Dim service As New WatchThis.Service1
            Dim send = Function(given As WatchGroupClass, job As String) As Integer
                           ' sendEmail works from the private watchGroup field. Setting that field
                           ' skips the settings file, so each step below changes only what it
                           ' names.
                           service.GetType.GetField("watchGroup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(service, given)
                           Return CInt(CallPrivate(service, "sendEmail", job))
                       End Function
            Dim settings As WatchGroupClass = Anonymous(smtp)
            ' With no jobs the result is 1. Each step after this one adds or removes one condition
            ' and pins the code it leads to.
            Assert.Equal(1, send(settings, "Alpha"))

            settings = Anonymous(smtp, "Alpha")
            Assert.Equal(4, send(settings, "Alpha"))
            settings.donotsendBlankEmail = False
            ' "Other" matches no saved job, which gives -999 even with blank mail allowed.
            Assert.Equal(-999, send(settings, "Other"))
            settings.GroupsInWatch(0).emailAddresses.Clear()
            Assert.Equal(3, send(settings, "Alpha"))
            settings.GroupsInWatch(0).foldersInGroup.Clear()
            ' Addresses alone missing gives 3, but folders and addresses both missing gives 2. So
            ' when both are missing, the folder condition wins.
            Assert.Equal(2, send(settings, "Alpha"))
            ' The manual check does not report success when the email settings are incomplete.
            settings.sender = ""
            ' CheckNowSendEmail reads the same field, which now has an empty sender.
            Assert.Equal(-999, CInt(CallPrivate(service, "CheckNowSendEmail")))
            ' None of the calls above reached the server.
            Assert.Empty(smtp.WaitFor(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub StopSavesAndStopsTheTimerAndPauseAndContinueStopAndRestartIt()
        Folder("Alpha")
        WatchGroupClass.SerializeGroups(Saved("Alpha"))
        Dim service As New WatchThis.Service1
        ' CObj keeps the String array as one argument. Passed as it is, the array would fill the
        ' ParamArray itself, args.Length would be 0, and no one-parameter OnStart would match.
        CallPrivate(service, "OnStart", CObj(New String() {}))
        Dim timer As Timers.Timer = CType(Member(service, "iTimer"), Timers.Timer)
        ' OnStart may enable the timer after it returns, so the test waits before asserting.
        Pump(Function() timer.Enabled, 10)
        Assert.True(timer.Enabled)
        CallPrivate(service, "OnPause")
        Assert.False(timer.Enabled)
        CallPrivate(service, "OnContinue")
        Assert.True(timer.Enabled)

        ' The file is overwritten with empty settings. Alpha can then be read back only if OnStop
        ' saves the service's own in-memory settings.
        WatchGroupClass.SerializeGroups(New WatchGroupClass)
        CallPrivate(service, "OnStop")
        Assert.False(timer.Enabled)
        Assert.Equal("Alpha", WatchGroupClass.DeserializeGroups.GroupsInWatch.Single.groupName)
    End Sub
End Class
