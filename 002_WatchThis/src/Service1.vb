Imports System.Timers

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class Service1
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Custom command codes accepted by OnCustomCommand.
    ''' </summary>
    Public Enum commands
        checkDirectory = 128

    End Enum


    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Replaced wholesale each time settings are loaded, and shared by the catalogue, timer and
    ''' manual workers.
    ''' </summary>
    Private watchGroup As New WatchGroupClass

    'keep a previous file info class list state
    Dim jobAllInfoList As New List(Of JobDirectoryandFileInfoClass)

    Private WithEvents iTimer As New Timers.Timer


    Private WithEvents bwCheckDirectoryAndSendEmail As New System.ComponentModel.BackgroundWorker
    Private WithEvents bwTimerCheckAndSend As New System.ComponentModel.BackgroundWorker
    Private WithEvents bwCheckInitialCatalogue As New System.ComponentModel.BackgroundWorker
    ' Held by the manual and the timer check, so they never change watchGroup, the bodies and
    ' jobAllInfoList, or save, at the same time.
    Private ReadOnly checkLock As New Object
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not (components Is Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <System.Diagnostics.DebuggerNonUserCode()> _
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may be run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Service1}

        ' Blocks until all services in the process have stopped.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub


    '' NOTE: The following procedure is required by the Windows Form Designer
    ''It can be modified using the Windows Form Designer.  
    ''Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ServiceName = "WatchThis_WindowsService"
    End Sub

#Region "timer and timer over-rides"
    Private Sub WriteToLogFile(ByVal inSTR As String)

    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Add code here to start your service. This method should set things
        ' in motion so your service can do its work.
        WriteToLogFile("On Start 1")


        ' The catalogue is built on a worker so OnStart returns without waiting for the directory
        ' walk.
        Process()
        WriteToLogFile("On Start 2")



    End Sub

    Private Sub Process()
        WriteToLogFile("in Process 1")



        bwCheckDirectoryAndSendEmail.WorkerReportsProgress = True
        bwCheckDirectoryAndSendEmail.WorkerSupportsCancellation = True
        bwTimerCheckAndSend.WorkerReportsProgress = True
        bwTimerCheckAndSend.WorkerSupportsCancellation = True

        bwCheckInitialCatalogue.WorkerReportsProgress = True
        bwCheckInitialCatalogue.WorkerSupportsCancellation = True

        WriteToLogFile("in Process 2")


        bwCheckInitialCatalogue.RunWorkerAsync()


        WriteToLogFile("in Process 3")

    End Sub

    Private Sub bwCheckInitialCatalogue_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwCheckInitialCatalogue.DoWork
        WriteToLogFile("in BW CiC 1")
        watchGroup = WatchGroupClass.DeserializeGroups
        WriteToLogFile("in BW CiC 2")
        ' With no groups nothing is catalogued, but the timer still starts.
        If watchGroup.GroupsInWatch.Count > 0 Then
            WriteToLogFile("in BW CiC 3")
            For Each fg As FoldersGroupClass In watchGroup.GroupsInWatch
                WriteToLogFile("in BW CiC, processing folder group " & fg.groupName.ToString)
                Dim tempJobInfo As New JobDirectoryandFileInfoClass
                tempJobInfo.groupName = fg.groupName

                For Each groupFolder As FolderClass In fg.foldersInGroup
                    Dim tempDirInfo As New MyDirectoryInfoClass(groupFolder.folderPath)

                    recursiveJobInfo(groupFolder.folderPath, tempDirInfo.FileInfoList)

                    tempJobInfo.addDirectory(tempDirInfo)
                    WriteToLogFile("in BW CiC - Finished Processing TempJobInfo for Job: " & tempJobInfo.groupName.ToString & " containing: " & tempDirInfo.FileInfoList.Count.ToString & " Items")

                Next
                ' This list lives only in memory. After a restart the baseline is rebuilt, so
                ' files added or deleted while the service was stopped are never reported.
                jobAllInfoList.Add(tempJobInfo)
                ' Marks the baseline time, so the first report for each job comes one interval
                ' after start.
                fg.timeLastRun = DateTime.UtcNow
            Next
            saveGroups()

        End If
        WriteToLogFile("in BW CiC 6")

    End Sub


    ''' <summary>
    ''' This also runs when DoWork threw, so the timer then starts with whatever part of the
    ''' catalogue was built. Starting the timer only here means the first comparison always has a
    ''' baseline.
    ''' </summary>
    Private Sub bwCheckInitialCatalogue_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwCheckInitialCatalogue.RunWorkerCompleted
        'after checking out all the directories into memory, we want to start the timer

        iTimer.Enabled = True
        ' AutoReset keeps its default, so Elapsed fires every minute. Each tick only decides
        ' whether a job is due.
        iTimer.Interval = 60000 '1 min interval
        iTimer.Start()
    End Sub

    Protected Overrides Sub OnStop()
        ' Add code here to perform any tear-down necessary to stop your service.
        Try

            WriteToLogFile("On Stop 1")


            'savefilecatalogue
            saveGroups()
            WriteToLogFile("On Stop 2")

            iTimer.Stop()
            WriteToLogFile("On Stop 3")

        Catch ex As Exception
            Logging.WriteEvent(ex.Message, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")
        End Try
    End Sub


    Protected Overrides Sub OnPause()
        iTimer.Stop()
    End Sub

    Protected Overrides Sub OnContinue()
        iTimer.Start()
    End Sub


    Protected Overrides Sub OnCustomCommand(ByVal command As Integer)

        Select Case command
            ' Service custom commands must be in the range 128 to 255, because lower values are
            ' reserved by Windows. A request that arrives while a manual check is running is
            ' ignored.
            Case commands.checkDirectory
                If Not bwCheckDirectoryAndSendEmail.IsBusy Then


                    bwCheckDirectoryAndSendEmail.RunWorkerAsync()
                End If
        End Select

    End Sub
#End Region

#Region "catalogue creation"
    ''' <summary>
    ''' Walks Path and every sub-directory it can reach, adding each file to fileInfoList.
    ''' </summary>
    Private Sub recursiveJobInfo(ByVal Path As String, ByRef fileInfoList As List(Of IO.FileInfo))

        'adds the fileinfolist to the list passed from the function
        'loops through subdirectories until it cannot find additional ones
        Dim tempDirectoryInfo As New IO.DirectoryInfo(Path)

        Dim tempFileInfoList As New List(Of IO.FileInfo) 'temp List for this current iteration of the sub

        Try

            ' A directory whose files cannot be listed contributes no files, but its
            ' sub-directories are still visited.
            For Each fileI As IO.FileInfo In tempDirectoryInfo.GetFiles()
                WriteToLogFile("in recursive job info, processing file " & fileI.FullName.ToString)

                fileInfoList.Add(fileI)
            Next
        Catch ex As UnauthorizedAccessException

        End Try

        ' GetDirectories is outside any Try. On the top folder an exception goes to the caller,
        ' while deeper ones reach the catch around the recursive call below if they are
        ' UnauthorizedAccessException.
        For Each dirI In tempDirectoryInfo.GetDirectories() 'note that .getdirectories has ACLs set so it will only return the directories it has access to
            WriteToLogFile("in recursive job info, processing new sub directory " & dirI.FullName)

            Try
                ' A denied sub-tree is skipped and its remaining siblings are still walked.
                recursiveJobInfo(dirI.FullName, fileInfoList) 'the byRef lets the List(Fileinfo) be passed to subsequent iterations

            Catch ex As UnauthorizedAccessException

            End Try
        Next
    End Sub

    'checks the folders and send the email to the address provided on an active job at the specified time intervals.
    'if any of these fields is not specified as active, then it is ignored. 
    Private Sub checkAndSend()

        Dim dtNow As DateTime = DateTime.UtcNow
        Dim errorMessage As String = String.Empty


        Try
            '------------------------------------------------------
            'change #6538 update how the service picks up the settings.xml file for changes 

            'check if the config file has changed or any one of the variables were changed
            WriteToLogFile("check and send 1")

            ' Settings are reloaded from disk on every check so edits from the desktop program
            ' take effect. This also replaces the in-memory timeLastRun and body, so changes to
            ' them survive only through the saveGroups after each send.
            watchGroup = WatchGroupClass.DeserializeGroups

            '-------------------------------------------
            'end of change
            If isEmailSettingsDone() Then

                For Each fg As FoldersGroupClass In watchGroup.GroupsInWatch 'for each directory
                    WriteToLogFile("check and send 2 :" & fg.groupName.ToString)

                    If fg.enableJob Then
                        'Note that this conditional was moved from within the sendEmail because the conditional statement was
                        'not checking time intervals yet they were clearing the folder and email body.
                        'We only want to clear folders and email body if we send the email.

                        ' The next due time is timeLastRun plus timerInterval minutes. With a last
                        ' run at 10:00 UTC and an interval of 30, the job qualifies on the first
                        ' tick after 10:30. An interval of 0 makes it run on every one-minute
                        ' tick.
                        Dim NextTimeSendEmail As DateTime = fg.timeLastRun.AddMinutes(fg.timerInterval)

                        If NextTimeSendEmail < dtNow Then
                            ' This is set before the check and send, so a job whose send fails is
                            ' not retried on the next tick.
                            fg.timeLastRun = dtNow

                            WriteToLogFile("check and send 3 :" & fg.groupName.ToString)
                            checkDirectoryInfo(fg.groupName)
                            WriteToLogFile("check and send 4 :" & fg.groupName.ToString)


                            Dim errorcode As Integer = sendEmail(fg.groupName)

                            WriteToLogFile("check and send 5 :" & fg.groupName.ToString)
                            ' The body is cleared whatever code came back. The message already
                            ' holds its own copy of the text, so a queued send is not affected.
                            clearEmailBody(fg.groupName)
                            saveGroups()


                            ' Codes 0 and 4 leave errorMessage unchanged, and each later failing
                            ' group overwrites it, so one event is logged carrying the last error.
                            Select Case errorcode
                                Case 1
                                    errorMessage = "Error in Watch This: Please add job, folder, and email information."
                                Case 2
                                    errorMessage = "Error in Watch This: Some mail could not be sent. One or more jobs have no folders to watch indicated."
                                Case 3
                                    errorMessage = "Error in Watch This: Some mail could not be sent. One or more jobs have no email address indicated."
                                Case -1
                                    errorMessage = "Error in Watch This: Could not send emails. Check settings and addresses then please try again."
                                Case -2
                                    errorMessage = "Error in Watch This: Could not send emails. Check settings and addresses then please try again."
                                Case -999
                                    errorMessage = "Error in Watch This: Could not send emails. Check settings and addresses then please try again."
                            End Select
                        End If
                    End If
                Next

            Else
                errorMessage = "Error in Watch This: Email Settings are not properly set. Check settings then please try again."
            End If

            If errorMessage <> String.Empty Then
                Logging.WriteEvent(errorMessage, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")
            End If

        Catch ex As Exception
            Logging.WriteEvent(ex.Message, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")
        End Try
    End Sub


    Private Sub iTimer_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs) Handles iTimer.Elapsed
        WriteToLogFile("Timer Tick 1")


        ' Elapsed runs on a thread-pool thread. If the previous check is still running this tick
        ' is skipped, so timer checks never overlap each other.
        If Not bwTimerCheckAndSend.IsBusy Then
            WriteToLogFile("Timer Tick 2 - calling bwtimercheckandsend.runworkerasync")

            bwTimerCheckAndSend.RunWorkerAsync()
        End If

        WriteToLogFile("Timer Tick 3")
    End Sub

    'checks email is done before sending
    Private Function isEmailSettingsDone() As Boolean
        ' Anonymous mode needs only port, sender and server. Otherwise username and password are
        ' also required.
        Dim isEmailDone As Boolean = True

        'do email settings
        ' check each of the items of email settings (sender, reciever, port,text)

        If watchGroup.anonLogin Then
            ' In VB, comparing a String with = Nothing is also true for an empty string, so a
            ' blank server fails the check. Or evaluates every operand.
            If watchGroup.port = 0 Or watchGroup.sender = String.Empty Or watchGroup.server = Nothing Then
                isEmailDone = False
            End If

        Else
            If watchGroup.password = String.Empty Or watchGroup.port = 0 Or watchGroup.sender = String.Empty Or watchGroup.server = Nothing Or watchGroup.username = String.Empty Then
                isEmailDone = False
            End If

        End If

        Return isEmailDone

    End Function

    Private Sub clearEmailBody(ByVal groupname As String)
        For Each fg As FoldersGroupClass In watchGroup.GroupsInWatch
            ' Group names act as keys. With duplicate names only the first match is cleared here,
            ' while other loops touch every match.
            If fg.groupName = groupname Then
                fg.body = String.Empty
                Exit Sub
            End If
        Next
    End Sub

    Private Sub clearEmailBody()
        For Each fg As FoldersGroupClass In watchGroup.GroupsInWatch

            fg.body = String.Empty
        Next
    End Sub

    Private Sub saveGroups()


        WriteToLogFile("SaveGroups 1")
        WatchGroupClass.SerializeGroups(watchGroup)
        WriteToLogFile("SaveGroups 2")


        WriteToLogFile("SaveGroups 3")

    End Sub
#End Region

#Region "Email Sending"
    ''' <summary>
    ''' UserState must be the MailMessage passed as the second argument to SendAsync, otherwise the
    ''' cast fails.
    ''' </summary>
    Public Sub SmtpClient_OnCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        Dim mailMessage As System.Net.Mail.MailMessage = CType(e.UserState, System.Net.Mail.MailMessage)

        'Determine if an error occurred during transmission
        If e.Cancelled Then
            'Message (send) was cancelled
            Logging.WriteEvent("Send mail cancelled.", "WatchThis_WindowsService", EventLogEntryType.Error, "Application")

        End If

        If e.Error IsNot Nothing Then
            'An error occurred

            Logging.WriteEvent("Error occured while sending mail asynchronously: " & e.Error.ToString, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")
        End If

        'If no error occurred, mail is sent!

        ' The message, with the logo's stream, and the client are done with once the send ends.
        ' Mono's MailMessage.Dispose leaves the views open, so they are disposed here as well.
        For Each view As System.Net.Mail.AlternateView In mailMessage.AlternateViews
            view.Dispose()
        Next
        mailMessage.Dispose()
        CType(sender, System.Net.Mail.SmtpClient).Dispose()
    End Sub
    ''' <summary>
    ''' Sends the report for one named group. enableJob is not checked here; the caller does that.
    ''' </summary>
    Private Function sendEmail(ByVal groupname As String) As Integer
        'return 0 - successful
        'return 1 - no groups
        'return 2 - no folder
        'return 3 - no emails (but with folder)
        'return 4 - no emails and no files and donotsendmail is enabled
        'return -1 - SmtpException
        'return -2 - Exception e

        Try
            WriteToLogFile("sendEmail 1")


            Dim noEmail As Boolean = False
            Dim noFoldersRecorded As Boolean = False
            Dim subject As String
            Dim timestr As String = DateTime.Now.ToString

            Dim isNoFilesFound = True
            Dim isMailSent As Boolean = False
            If watchGroup.GroupsInWatch.Count > 0 Then
                WriteToLogFile("sendEmail 2")


                For Each fg As FoldersGroupClass In watchGroup.GroupsInWatch
                    'sends the emails independently of the configruation of the groups.
                    'configuration to include added/deleted files within the attachment
                    If groupname = fg.groupName Then

                        If fg.emailAddresses.Count <= 0 Then
                            noEmail = True
                        End If

                        If fg.foldersInGroup.Count > 0 Then
                            If fg.body <> String.Empty Then
                                isNoFilesFound = False
                            End If


                            If fg.body <> String.Empty Or (watchGroup.donotsendBlankEmail = False And fg.body = String.Empty) Then
                                'If they do have added/deleted files, send email based on the body created
                                WriteToLogFile("sendEmail 3")


                                Dim message As New System.Net.Mail.MailMessage
                                message.From = New System.Net.Mail.MailAddress(watchGroup.sender)

                                Dim emailAddressListIsEmpty As Boolean = True

                                For Each em As EmailClass In fg.emailAddresses
                                    message.To.Add(em.email)
                                    emailAddressListIsEmpty = False

                                Next
                                WriteToLogFile("sendEmail 4")

                                If emailAddressListIsEmpty = False Then
                                    WriteToLogFile("sendEmail 5")

                                    subject = fg.subject

                                    ' Placeholders are replaced literally and case-sensitively.
                                    ' [NOW] is local time, while scheduling uses UTC.
                                    subject = subject.Replace("[JOBNAME]", fg.groupName)
                                    subject = subject.Replace("[NOW]", timestr)
                                    message.Subject = subject


                                    Dim msgBody As String = fg.textboxBody + "<br/><br/>" + fg.body
                                    msgBody = msgBody.Replace("[JOBNAME]", fg.groupName)
                                    msgBody = msgBody.Replace("[NOW]", timestr)

                                    Dim msgBody1 As String = "You are receiving this email because you have been added to a mailing list by your network administrator. This email is generated by Watch This, an application by Privoto Corporation. "
                                    Dim msgBody2 As String = "Visit <a href=""http://privoto.example"" style =""color:#ff00ff"">privoto.example</a> for more information or contact your network administrator."
                                    Dim msgBody3 As String = "<img src =""cid:companylogo"" alt=""Privoto Corporation - Privoto Oil and Gas Production Software"" height=""112"" width=""200""></img>"


                                    Dim generatedBy As String = "<table>" + "<tr>" + "<td width=""100%"">" + msgBody1 + "</td>" + "</tr>" + "<tr>" + "<td width=""100%"">" + msgBody2 + "</td>" + "</tr>" + "<tr>" + "<td width=""100%"">" + msgBody3 + "</td>" + "</tr>" + "</table>"

                                    Dim sMsg As String = "<table>" + "<tr>" + "<td width=""100%"">" + Environment.NewLine + Environment.NewLine + msgBody + "</td>" + "</tr>" + "</table>"

                                    Dim htmlBody As System.Net.Mail.AlternateView = System.Net.Mail.AlternateView.CreateAlternateViewFromString(sMsg + generatedBy, Nothing, "text/html")

                                    'logo
                                    Dim PathOfLogo As String = My.Application.Info.DirectoryPath & "\mi4Logo.png"
                                    ' The logo file is read from the application folder. If it is
                                    ' missing this throws and the method returns -2. The ContentId
                                    ' must match the "cid:companylogo" reference in the footer
                                    ' HTML.
                                    Dim companyLogo As New System.Net.Mail.LinkedResource(PathOfLogo)
                                    companyLogo.ContentId = "companylogo"
                                    htmlBody.LinkedResources.Add(companyLogo)

                                    message.AlternateViews.Add(htmlBody)
                                    ' An empty body, not none, makes Mono send the logo with the view.
                                    message.Body = String.Empty

                                    Dim smtp As New System.Net.Mail.SmtpClient
                                    If watchGroup.anonLogin Then
                                        ' In anonymous mode no credentials are sent.
                                        smtp.UseDefaultCredentials = False
                                    Else
                                        smtp.Credentials = New System.Net.NetworkCredential(watchGroup.username, watchGroup.password)
                                    End If

                                    smtp.Host = watchGroup.server
                                    smtp.Port = watchGroup.port

                                    ' SendAsync returns before the message is delivered, so
                                    ' isMailSent and a return of 0 mean queued, not delivered.
                                    ' Each message gets its own SmtpClient, because one client
                                    ' cannot start a second SendAsync while busy.
                                    AddHandler smtp.SendCompleted, AddressOf SmtpClient_OnCompleted
                                    smtp.SendAsync(message, message)
                                    isMailSent = True


                                Else
                                    WriteToLogFile("sendEmail 6 : ADDRESSES IS EMPTY <------")

                                End If 'end of email address list is empty
                            End If 'end of fg.body check - if there are notes to send
                        Else
                            noFoldersRecorded = True

                        End If 'end of check for the number of folders in the group

                    End If 'end of check for which foldersgroup class to send out

                Next

            Else 'end of check to see if the watchgroup has groups
                Return 1
            End If

            ' The checks run in this order, so 2 wins over 3, 3 over 4, and 4 over 0.
            If noFoldersRecorded Then
                Return 2
            End If

            If noEmail Then
                Return 3
            End If
            If isNoFilesFound And watchGroup.donotsendBlankEmail Then
                Return 4
            End If

            If isMailSent Then

                Return 0
            Else
                ' Reached when nothing was queued for any other listed reason, for example when no
                ' group has this name.
                Return -999

            End If



        Catch ex As System.Net.Mail.SmtpException
            WriteToLogFile(ex.ToString)
            Return -1


        Catch ex As Exception
            WriteToLogFile(ex.ToString)
            Return -2


        End Try
    End Function
    ''' <summary>
    ''' Sends the reports for every enabled group in one pass.
    ''' </summary>
    Private Function sendEmail() As Integer
        'return 0 - successful
        'return 1 - no groups
        'return 2 - no folder
        'return 3 - no emails (but with folder)
        'return 4 - no emails and no files and donotsendmail is enabled
        'return -1 - SmtpException
        'return -2 - Exception e

        Try
            Dim noEmail As Boolean = False
            Dim noFoldersRecorded As Boolean = False
            Dim subject As String
            Dim timestr As String = DateTime.Now.ToString

            Dim isNoFilesFound = True
            Dim isMailSent As Boolean = False
            If watchGroup.GroupsInWatch.Count > 0 Then

                For Each fg As FoldersGroupClass In watchGroup.GroupsInWatch
                    'sends the emails independently of the configruation of the groups.
                    'configuration to include added/deleted files within the attachment
                    If fg.enableJob Then


                        If fg.emailAddresses.Count <= 0 Then
                            noEmail = True
                        End If

                        If fg.foldersInGroup.Count > 0 Then
                            If fg.body <> String.Empty Then
                                isNoFilesFound = False
                            End If


                            If fg.body <> String.Empty Or (watchGroup.donotsendBlankEmail = False And fg.body = String.Empty) Then
                                'If they do have added/deleted files, send email based on the body created


                                Dim message As New System.Net.Mail.MailMessage
                                message.From = New System.Net.Mail.MailAddress(watchGroup.sender)

                                Dim emailAddressListIsEmpty As Boolean = True

                                For Each em As EmailClass In fg.emailAddresses
                                    ' A malformed address throws here. The catch returns -2 and
                                    ' the loop stops, so later groups get no mail in this pass.
                                    message.To.Add(em.email)
                                    emailAddressListIsEmpty = False

                                Next

                                If emailAddressListIsEmpty = False Then

                                    subject = fg.subject

                                    subject = subject.Replace("[JOBNAME]", fg.groupName)
                                    subject = subject.Replace("[NOW]", timestr)
                                    message.Subject = subject


                                    Dim msgBody As String = fg.textboxBody + "<br/><br/>" + fg.body
                                    msgBody = msgBody.Replace("[JOBNAME]", fg.groupName)
                                    msgBody = msgBody.Replace("[NOW]", timestr)

                                    Dim msgBody1 As String = "You are receiving this email because you have been added to a mailing list by your network administrator. This email is generated by Watch This, an application by Privoto Corporation. "
                                    Dim msgBody2 As String = "Visit <a href=""http://privoto.example"" style =""color:#ff00ff"">privoto.example</a> for more information or contact your network administrator."
                                    Dim msgBody3 As String = "<img src =""cid:companylogo"" alt=""Privoto Corporation - Privoto Oil and Gas Production Software"" height=""112"" width=""200""></img>"


                                    Dim generatedBy As String = "<table>" + "<tr>" + "<td width=""100%"">" + msgBody1 + "</td>" + "</tr>" + "<tr>" + "<td width=""100%"">" + msgBody2 + "</td>" + "</tr>" + "<tr>" + "<td width=""100%"">" + msgBody3 + "</td>" + "</tr>" + "</table>"

                                    Dim sMsg As String = "<table>" + "<tr>" + "<td width=""100%"">" + Environment.NewLine + Environment.NewLine + msgBody + "</td>" + "</tr>" + "</table>"

                                    Dim htmlBody As System.Net.Mail.AlternateView = System.Net.Mail.AlternateView.CreateAlternateViewFromString(sMsg + generatedBy, Nothing, "text/html")

                                    'logo
                                    Dim PathOfLogo As String = My.Application.Info.DirectoryPath & "\mi4Logo.png"
                                    Dim companyLogo As New System.Net.Mail.LinkedResource(PathOfLogo)
                                    companyLogo.ContentId = "companylogo"
                                    htmlBody.LinkedResources.Add(companyLogo)

                                    message.AlternateViews.Add(htmlBody)
                                    ' An empty body, not none, makes Mono send the logo with the view.
                                    message.Body = String.Empty

                                    Dim smtp As New System.Net.Mail.SmtpClient
                                    If watchGroup.anonLogin Then
                                        smtp.UseDefaultCredentials = False
                                    Else
                                        smtp.Credentials = New System.Net.NetworkCredential(watchGroup.username, watchGroup.password)
                                    End If

                                    smtp.Host = watchGroup.server
                                    smtp.Port = watchGroup.port

                                    AddHandler smtp.SendCompleted, AddressOf SmtpClient_OnCompleted
                                    smtp.SendAsync(message, message)
                                    isMailSent = True

                                End If 'end of email address list is empty
                            End If 'end of fg.body check - if there are notes to send
                        Else
                            noFoldersRecorded = True

                        End If 'end of check for the number of folders in the group

                    End If 'end of check for which foldersgroup class to send out

                Next

            Else 'end of check to see if the watchgroup has groups
                Return 1
            End If

            ' In this overload the flags are gathered over all enabled groups, so a single group
            ' without folders makes the result 2 even if mail was queued for the others.
            If noFoldersRecorded Then
                Return 2
            End If

            If noEmail Then
                Return 3
            End If

            If isNoFilesFound And watchGroup.donotsendBlankEmail Then
                Return 4
            End If

            If isMailSent Then
                Return 0
            Else
                ' Reached for example when no group is enabled.
                Return -999

            End If

        Catch ex As System.Net.Mail.SmtpException
            Return -1


        Catch ex As Exception
            Return -2

        End Try
    End Function
#End Region

#Region "Common File functions"

    'detects for changes in the existing watchfoldergroupclasses and overrides the watchfoldersgroupclasses
    Private Sub checkDirectoryInfo(ByVal groupname As String)


        Dim textforemail As String = String.Empty
        Try

            Dim prevJobDirectoryandFileInfoClass As New JobDirectoryandFileInfoClass 'hold the object for previous state
            Dim newJobDirectoryandFileInfoClass As New JobDirectoryandFileInfoClass 'hold the object for current state


            WriteToLogFile("CheckDirectoryInfo inspecting group: " + groupname.ToString)

            'Get the body of the watchfolder group where the contents needs to be replaced
            ' The existing body is set aside and cleared so this pass's entries start from empty.
            ' It is appended back after them in Finally, so the newest changes always come first in
            ' the report.
            For Each foldersgroup As FoldersGroupClass In watchGroup.GroupsInWatch
                If foldersgroup.groupName = groupname Then
                    textforemail = foldersgroup.body
                    foldersgroup.body = String.Empty
                End If
            Next

            For Each jobDirectoryInfo In jobAllInfoList

                If jobDirectoryInfo.groupName = groupname Then
                    'immediately copy the jobDirectoryInfo to prevJobDirectoryandFileInfoClass since we will update it much later.
                    prevJobDirectoryandFileInfoClass.copyJobDirectoryAndFileInfoClass(jobDirectoryInfo)

                    Exit For
                End If
            Next

            For Each watchFG As FoldersGroupClass In watchGroup.GroupsInWatch
                'look for watchfolder group where the current set of attributes are needed to be saved
                If watchFG.groupName = groupname Then

                    newJobDirectoryandFileInfoClass.groupName = watchFG.groupName

                    'this will give us a set of the most up-to-date info of the directories of this watchfoldersgroup
                    For Each watchfolder As FolderClass In watchFG.foldersInGroup
                        Dim tempdirInfo As New MyDirectoryInfoClass(watchfolder.folderPath)
                        recursiveJobInfo(watchfolder.folderPath, tempdirInfo.FileInfoList)

                        newJobDirectoryandFileInfoClass.addDirectory(tempdirInfo)


                    Next

                    Exit For
                End If
            Next


            'Do the filter to the new set. No need to check if it exists.
            'Check for changes in directory - CHECK FILES ONLY.
            'check for the directories (new and modified) - searchong for OLD modified and newly added
            For Each newJobObj As MyDirectoryInfoClass In newJobDirectoryandFileInfoClass.DirectoryInfoClassList


                ' Only folders present in both the previous and the current state are compared. A
                ' folder added to or removed from the group since the last pass adds no lines to
                ' the report.
                If prevJobDirectoryandFileInfoClass.DirectoryInfoClassList.Contains(newJobObj, New MyDirectoryInfoClassComparer) = True Then ' the object is part of the set , find for modofied and added

                    'get the list of the previous state of the directoryinfo object
                    Dim objName As String = newJobObj.MyDirectoryInfo.FullName
                    'get the index of the desired previous state of the directory. Once we get this, there is a need for the currentassociated with this
                    Dim desiredMatch As Integer = prevJobDirectoryandFileInfoClass.DirectoryInfoClassList.FindIndex(Function(dir As MyDirectoryInfoClass) dir.MyDirectoryInfo.FullName.Equals(objName, StringComparison.Ordinal))


                    Dim prevStateofDirCompare As MyDirectoryInfoClass = prevJobDirectoryandFileInfoClass.DirectoryInfoClassList(desiredMatch)



                    ' Except is a set difference under FileInfoComparer and is deferred, so the
                    ' Count in the log and the loop each run the comparison.
                    Dim addedItems = newJobObj.FileInfoList.Except(prevStateofDirCompare.FileInfoList, New FileInfoComparer)
                    WriteToLogFile("NUMBER OF NEW ITEMS " & addedItems.Count)

                    For Each newFileInfo In addedItems
                        Dim location As String = ">> " & newFileInfo.FullName & ":" & Environment.NewLine

                        ' Builds a path relative to the watched folder, prefixed by the folder's
                        ' own name. For folder C:\Data\Docs and file C:\Data\Docs\a\b.txt the
                        ' result is "Docs>> \a\b.txt:" followed by a newline. Replace is
                        ' case-sensitive and removes every occurrence of the folder path.
                        location = newJobObj.MyDirectoryInfo.Name & location
                        location = location.Replace(newJobObj.MyDirectoryInfo.FullName, String.Empty)

                        WriteToLogFile(location & " New file. Added on " & newFileInfo.CreationTime.ToString)

                        For Each fgroup As FoldersGroupClass In watchGroup.GroupsInWatch
                            If fgroup.groupName = newJobDirectoryandFileInfoClass.groupName Then
                                ' Each entry goes in front of the body, so within one pass the
                                ' last file enumerated ends up at the top.
                                fgroup.body = location & " New file. Added on " & newFileInfo.CreationTime.ToString & ". <br /><br /> " & fgroup.body
                                Exit For
                            End If
                        Next

                    Next

                    Dim deletedItems = prevStateofDirCompare.FileInfoList.Except(newJobObj.FileInfoList, New FileInfoComparer)
                    WriteToLogFile("NUMBER OF NEW ITEMS " & deletedItems.Count)

                    For Each deletedFileInfo In deletedItems
                        Dim location As String = ">> " & deletedFileInfo.FullName & ":" & Environment.NewLine

                        location = newJobObj.MyDirectoryInfo.Name & location
                        ' Same relative form as for added files. The folder path removed is the
                        ' one from the previous state, which has the same full name.
                        location = location.Replace(prevStateofDirCompare.MyDirectoryInfo.FullName, String.Empty)


                        WriteToLogFile(location & " File Deleted")

                        For Each fgroup As FoldersGroupClass In watchGroup.GroupsInWatch
                            If fgroup.groupName = newJobDirectoryandFileInfoClass.groupName Then
                                '20111225 take out the date time of deletion as UNAVOIDABLE will use the LastCheckDate+the time interval of the job.
                                fgroup.body = location & "File Deleted. <br /><br /> " & fgroup.body
                                Exit For

                            End If
                        Next
                    Next
                End If


            Next
            'deleted/added directories
            WriteToLogFile("FINISHED COMPARING***************************************************")
            ''copy (replace) the current state of files of newJobDirectoryAndFileInfoClass to the all directory list.
            For Each jobDFIC In jobAllInfoList

                ' Only groups catalogued at start-up have an entry here. For any other group the
                ' new state is not stored, and its previous state above stays empty.
                If jobDFIC.groupName = newJobDirectoryandFileInfoClass.groupName Then
                    'immediately copy the newJobDirectoryandFileInfoClass to the jobDirectoryInfoList
                    jobDFIC.copyJobDirectoryAndFileInfoClass(newJobDirectoryandFileInfoClass)
                    Exit For
                End If
            Next
            Return


        Catch ex As Exception
            Logging.WriteEvent("Error in checkDirectoryInfo(groupname): " & ex.Message, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")
        Finally
            'Return the body of the watchfolder group where the contents from step 1 
            ' This runs also when a folder cannot be walked, so the report keeps the text set aside.
            For Each fg As FoldersGroupClass In watchGroup.GroupsInWatch
                'look for that same watch folder group and add the previously deleted text body
                If fg.groupName = groupname Then
                    fg.body = fg.body & textforemail
                End If
            Next
        End Try

    End Sub


#End Region

#Region "newAsync"


    ''' <summary>
    ''' Rebuilds the report body for every enabled job, but only when email settings are complete.
    ''' Nothing is sent here.
    ''' </summary>
    Private Sub CheckNowCheckDirectory()

        Try

            If isEmailSettingsDone() Then


                For Each fg As FoldersGroupClass In watchGroup.GroupsInWatch
                    If fg.enableJob Then
                        checkDirectoryInfo(fg.groupName)

                    End If

                Next

            End If

        Catch ex As Exception
            Logging.WriteEvent("Error in CheckNowCheckDirectory(): " & ex.Message, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")
        End Try
    End Sub

    Private Function CheckNowSendEmail() As Integer
        'return 0 - successful
        'return 1 - no groups
        'return 2 - no folder
        'return 3 - no emails
        'return -1 - SmtpException
        'return -2 - Exception e
        'return -999 - safetycheckall false
        Try

            If isEmailSettingsDone() Then


                Return sendEmail()

            End If

        Catch ex As Exception
            Logging.WriteEvent("Error in CheckNowSendEmail(): " & ex.Message, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")
        End Try
        Return -999
    End Function
    Private Sub bwCheckDirectoryAndSendEmail_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwCheckDirectoryAndSendEmail.DoWork
        Dim channel As New System.Runtime.Remoting.Channels.Ipc.IpcChannel

        Threading.Monitor.Enter(checkLock)
        Try
            ' The first pass fills the bodies and saves them so the desktop program can show them
            ' in its preview.
            CheckNowCheckDirectory()
            saveGroups()

            ' Registering a second channel with the same default name in the process throws, so
            ' the channel is always unregistered in Finally.
            System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(channel, False)
            Dim interfaceInst As WatchThisSharedInterface.CommunicationService = CType(System.Activator.GetObject(GetType(WatchThisSharedInterface.CommunicationService), "ipc://WatchThisForm1Channel/WatchThisForm1RemoteObj"), WatchThisSharedInterface.CommunicationService)
            ' This blocks until the desktop program answers. If it is not listening, the call
            ' throws and the catch below skips the whole send.
            Dim check As Boolean = interfaceInst.previewEmails()

            ' watchGroup is not reloaded on this path, so seePreview is as of the last load, at
            ' start-up or by a timer check.
            If check = True Or watchGroup.seePreview = False Then

                ' The second pass adds changes made while the preview was open. Earlier text is
                ' kept, so nothing from the first pass is lost.
                CheckNowCheckDirectory()
                saveGroups()


                Dim sendErrorCode As Integer = CheckNowSendEmail()
                interfaceInst.sendErrorCode(sendErrorCode)

                ' Clears every group's body, enabled or not, once the sends are queued.
                clearEmailBody()
                saveGroups()


            End If


        Catch ex As Exception
            Logging.WriteEvent("Error during manual check and send: " & ex.Message, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")


        Finally
            Threading.Monitor.Exit(checkLock)
            If Not IsNothing(channel) Then
                System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(channel)
            End If

        End Try

        Return

    End Sub

    ''' <summary>
    ''' Runs the scheduled check without contacting the desktop program.
    ''' </summary>
    Private Sub bwTimerCheckAndSend_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwTimerCheckAndSend.DoWork

        'this function will contain no IPC channel because we do not want to subscribe to the main program

        Threading.Monitor.Enter(checkLock)
        Try


            WriteToLogFile("bwTimerCheckAndSend DoWork calling check and send")


            checkAndSend()
        Catch ex As Exception
            Logging.WriteEvent("Error during timer check and send: " & ex.Message, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")


        Finally
            Threading.Monitor.Exit(checkLock)
        End Try


    End Sub

    Private Sub bwCheckDirectoryAndSendEmail_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwCheckDirectoryAndSendEmail.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Logging.WriteEvent("Error with backgroundworker for bwCheckDirectoryAndSendEmail: " & e.Error.Message, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")
        End If


    End Sub

    Private Sub bwTimerCheckAndSend_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwTimerCheckAndSend.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Logging.WriteEvent("Error with backgroundworker for bwTimerCheckAndSend: " & e.Error.Message, "WatchThis_WindowsService", EventLogEntryType.Error, "Application")
        End If


    End Sub
#End Region

End Class
