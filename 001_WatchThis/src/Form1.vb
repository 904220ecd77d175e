Imports System.ServiceProcess
Imports System.Threading
Imports CommonClasses
Imports System.Text.RegularExpressions
Imports System.Runtime.Remoting.Channels.Ipc
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting


''' <summary>
''' This is the main settings window of the tray tool. It keeps one WatchGroupClass in memory and
''' mirrors it in the list boxes. After each edit, saveGroups writes the whole object back.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Index rule: item i of listbxGroups is GroupsInWatch(i). The same holds for listbxFolders
    ''' with foldersInGroup and listbxAddress with emailAddresses of the selected job. Every add
    ''' appends to both sides and every remove uses one index for both. The handlers index the model
    ''' with a list box SelectedIndex and depend on this.
    ''' </summary>
    Private watchGroup As WatchGroupClass = New WatchGroupClass()
    Private isServiceRunning As Boolean
    Private _ipcForm1CH As IpcChannel = Nothing
    ''' <summary>
    ''' This flag is set only in Form1_Shown. The CheckedChanged handlers test it, so the Checked
    ''' values assigned during Load do not trigger saves. Form1_Load tests it too, so it runs once.
    ''' </summary>
    Private _isDoneLoading As Boolean = False

    ''' <summary>
    ''' -1 means no item is hovered. The MouseMove handlers compare against these so a tooltip is
    ''' shown only when the pointer moves to another item.
    ''' </summary>
    Private oldValueGroups As Integer = -1
    Private oldValueFolders As Integer = -1
    Private oldValueAddress As Integer = -1

    ''' <summary>
    ''' Custom service commands must lie between 128 and 255. 128 (&amp;H80) is the value
    ''' btnCheckNow_Click sends through ExecuteCommand.
    ''' </summary>
    Enum commands
        checkDirectory = &H80
    End Enum

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Mono raises Load again each time the window is made anew (ShowInTaskbar); it runs once, as on Windows.
        If _isDoneLoading Then Exit Sub
        Try
            '-- Set waiting cursor
            Me.Cursor = Cursors.WaitCursor

            '-- Get hidden panel location
            Dim locX As Integer = Me.grpbxPreview.Location.X
            ' The location is read before the panel is hidden. grpbxServiceControl then moves into
            ' that spot.
            Dim locY As Integer = Me.grpbxPreview.Location.Y

            '-- Hopefully hide the preview panel
            Me.grpbxPreview.Visible = False
            Me.grpbxPreview.Enabled = False

            '-- Keep the window in its shape after hiding preview panel
            Me.grpbxServiceControl.Location = New Point(locX, locY)

            '-- Read serialized object file
            watchGroup = WatchGroupClass.DeserializeGroups()

            '-- Check if service is running
            Dim sc As System.ServiceProcess.ServiceController = New System.ServiceProcess.ServiceController("WatchThis_WindowsService")
            ' Reading Status below throws InvalidOperationException when no service with this name
            ' is installed; the service then counts as stopped and Load goes on to list the jobs.

            '-- Get current status of service
            Try
                If sc.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    isServiceRunning = True
                Else
                    isServiceRunning = False
                End If
            Catch ex As InvalidOperationException
                isServiceRunning = False
            End Try

            '-- Populate jobs into list
            If watchGroup.GroupsInWatch.Count > 0 Then
                ' Names are listed in GroupsInWatch order, which sets up the index rule.
                For Each item As FoldersGroupClass In watchGroup.GroupsInWatch
                    listbxGroups.Items.Add(item.groupName)
                Next
            End If
            '-- Select the first job
            If listbxGroups.Items.Count > 0 Then
                ' This raises SelectedIndexChanged, which fills folders, addresses, subject and
                ' body for the first job.
                listbxGroups.SelectedIndex = 0
            End If

            '-- Set checkbox on load for job settings
            chkboxEmptyEmail.Checked = watchGroup.donotsendBlankEmail

            chkbxPreview.Checked = watchGroup.seePreview

            '-- Disable UI if service is not running
            If isServiceRunning Then
                '-- Get the correct image for picboxServiceStatus
                picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Run.png"
                picboxServiceStatus.Visible = True
                lblServiceStatus.Text = "Service is currently running"
                lblServiceStatus.Visible = True
                '-- Disable UI
                Call disableUI()
            Else
                '-- Get the correct image for picboxServiceStatus
                picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Stop.png"
                picboxServiceStatus.Visible = True
                lblServiceStatus.Text = "Service is currently stopped"
                lblServiceStatus.Visible = True
                '-- Enable UI
                Call enableUI()

            End If

            '-- Define selected index once
            Dim selectedJobIndex As Integer = listbxGroups.SelectedIndex

            ' With no jobs, the per-job checkbox and interval stay disabled.
            If selectedJobIndex < -1 Or listbxGroups.Items.Count < 1 Then
                '-- Set checkbox on load for job settings
                Me.chkboxJobEnabled.Enabled = False
                Me.updownTimeMin.Enabled = False
            Else
                '-- Seed the timer numericupdown
                Me.updownTimeMin.Enabled = True
                ' updownTimeMin accepts 10 to 100, because Maximum is left at the control's
                ' default; the arrows move in steps of 5. Assigning a stored interval outside that
                ' range throws ArgumentOutOfRangeException, and the empty Catch then skips the
                ' remaining Load steps. A changed value also raises ValueChanged, which writes the
                ' value back and saves.
                updownTimeMin.Value = watchGroup.GroupsInWatch(selectedJobIndex).timerInterval

                '-- Set checkbox on load for job settings
                Me.chkboxJobEnabled.Enabled = True
                Me.chkboxJobEnabled.Checked = watchGroup.GroupsInWatch(selectedJobIndex).enableJob

                Me.lblCurrentJobName.Text = "Settings for selected job: " & watchGroup.GroupsInWatch(selectedJobIndex).groupName
            End If


        Catch ex As Exception

        Finally
            ' This runs even when a step above throws, so the cursor never stays busy.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Editing is allowed only while the service is stopped. The button roles are crossed:
    ''' btnStartService is labelled Stop Editing Settings and starts the service, and btnStopService
    ''' is labelled Start Editing Settings and stops it. Exactly one of the two is enabled at a
    ''' time.
    ''' </summary>
    Private Sub enableUI()

        '-- Enable the tablelayoutpanel
        Me.tblPanelJobs.Enabled = True
        '-- Enable the job settings
        Me.grpbxJobSettings.Enabled = True

        '-- Change edit settings to enabled
        Me.lblEditSettings.Text = "Edit Settings: Currently editing"
        '-- Enabled Stop Editing Settings button
        Me.btnStartService.Enabled = True
        '-- Disabled Start Editing Settings button
        Me.btnStopService.Enabled = False

    End Sub

    Private Sub disableUI()

        '-- Disable the tablelayoutpanel
        Me.tblPanelJobs.Enabled = False
        '-- Disable the job settings
        Me.grpbxJobSettings.Enabled = False

        '-- Change edit settings to disabled
        Me.lblEditSettings.Text = "Edit Settings: Currently not editing"
        '-- Disabled Stop Editing Settings button
        Me.btnStartService.Enabled = False
        '-- Enabled Start Editing Settings button
        Me.btnStopService.Enabled = True

    End Sub
    Private Sub closeSplash()
        OnLoadSplashScreen.Close()
        OnLoadSplashScreen.Dispose()
    End Sub
    Private Function checkVersion() As Boolean
        Try
            Dim remoteVersionUri As String = "http://www.vendor.example/watchthisversion.txt"
            Dim webClientObj As New System.Net.WebClient
            Dim remoteVersionString As String = webClientObj.DownloadString(remoteVersionUri)
            Dim remoteVersion As New Version(remoteVersionString)
            Dim localVersion As New Version(Application.ProductVersion)
            If remoteVersion > localVersion Then Return True
        Catch ex As Exception
            Return False
        End Try

        Return False

    End Function
    ''' <summary>
    ''' This runs on every selection change, including the ones made in code by Load, add and
    ''' delete. The folder and address lists are cleared first. With no selection (-1) they stay
    ''' empty, and the text boxes, interval and job label keep their previous contents.
    ''' </summary>
    Private Sub listbxGroups_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles listbxGroups.SelectedIndexChanged
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            '-- For the current selected group, iterate through the objects
            '-- Clear the listbox
            Me.listbxFolders.Items.Clear()
            Me.listbxAddress.Items.Clear()

            '-- Define index of the selected record
            Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex

            If selectedGroup > -1 And Me.listbxGroups.Items.Count > 0 Then

                '-- Migrate folders to list
                For Each item As FolderClass In watchGroup.GroupsInWatch(selectedGroup).foldersInGroup
                    Me.listbxFolders.Items.Add(item.folderPath)
                Next

                '-- Migrate email to list
                For Each item As EmailClass In watchGroup.GroupsInWatch(selectedGroup).emailAddresses
                    Me.listbxAddress.Items.Add(item.email)
                Next

                '-- Migrate email body/subject
                Me.txtbxBody.Text = watchGroup.GroupsInWatch(selectedGroup).textboxBody
                Me.txtbxSubj.Text = watchGroup.GroupsInWatch(selectedGroup).subject

                '-- Seed the timer numericupdown
                Me.updownTimeMin.Enabled = True
                ' The same 10 to 100 rule applies here. An out-of-range interval throws, and the
                ' job checkbox and job label then keep showing the previous job.
                updownTimeMin.Value = watchGroup.GroupsInWatch(selectedGroup).timerInterval

                '-- Set checkbox on load for job settings
                Me.chkboxJobEnabled.Enabled = True
                Me.chkboxJobEnabled.Checked = watchGroup.GroupsInWatch(selectedGroup).enableJob

                Me.lblCurrentJobName.Text = "Settings for selected job: " & watchGroup.GroupsInWatch(selectedGroup).groupName

            End If

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try
    End Sub

    ' 1.1.0.8 Start
    Private Sub btnAddFolder_Click(sender As System.Object, e As System.EventArgs) Handles btnAddFolder.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            '-- Check if the listbox is populated and an item is selected, if not cancel
            If Me.listbxGroups.Items.Count > 0 And Me.listbxGroups.SelectedIndex > -1 Then

                '-- Provide business logic to add the folder
                Dim result As DialogResult
                Me.FolderBrowserDialog1.Description = "Select a Folder"
                ' The browser starts at the Computer node, so any drive can be chosen.
                Me.FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
                result = Me.FolderBrowserDialog1.ShowDialog()

                ' 1.1.0.8 End

                '-- Check if user clicks OK
                If result = DialogResult.OK Then

                    '-- Get the selected path name
                    Dim selectedPath As String = FolderBrowserDialog1.SelectedPath

                    ' 1.1.0.8 Start
                    '-- Check if folder already exists in this job; if it exists, display a message box prompt
                    '-- Define index of the selected record
                    Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex

                    Dim folderAlreadyExists As Boolean = False
                    For Each folder As FolderClass In watchGroup.GroupsInWatch(selectedGroup).foldersInGroup
                        ' Paths are compared as exact strings, so different letter case or a
                        ' trailing separator counts as a different folder.
                        If folder.folderPath = selectedPath Then folderAlreadyExists = True
                    Next

                    '-- Check to see if folder path is still accessible and that the folder is not in the current job
                    If IO.Directory.Exists(selectedPath) And folderAlreadyExists = False Then

                        '-- Create a folder class object
                        Dim aFolder As FolderClass = New FolderClass()
                        ' Only an existing directory not already in the job gets here. It is
                        ' appended to the model and to the list together, then saved.
                        aFolder.folderPath = selectedPath

                        ' 1.1.0.8 End

                        '-- Add folder object to the watchGroup object
                        watchGroup.GroupsInWatch(selectedGroup).foldersInGroup.Add(aFolder)

                        '-- Add the path to listbxFolders
                        listbxFolders.Items.Add(selectedPath)

                        '-- Set the listbxfolder to last item
                        Me.listbxFolders.SelectedIndex = Me.listbxFolders.Items.Count - 1

                        '-- Call save code
                        saveGroups()
                    Else
                        ' 1.1.0.8 Start
                        If folderAlreadyExists Then
                            MsgBox("Folder is already in job. Please check path and try again.")
                        Else
                            MsgBox("Folder is not accessible")
                        End If
                        ' 1.1.0.8 End
                    End If

                End If

            End If
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try

    End Sub

    Private Sub btnRemoveFolder_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveFolder.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            '-- Check if the listbox is populated and an item is selected, if not cancel
            If Me.listbxFolders.Items.Count > 0 And Me.listbxFolders.SelectedIndex > -1 Then

                '-- Provide business logic to remove the folder
                '-- Define index of the selected record
                Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex
                Dim selectedFolder As Integer = Me.listbxFolders.SelectedIndex

                ' 1.1.0.8 Start
                '-- Delete in business logic, then update listbox
                '-- Delete item, then save
                ' The model entry is removed before the list box item, and both use the list box
                ' index.
                watchGroup.GroupsInWatch(selectedGroup).foldersInGroup.RemoveAt(selectedFolder)
                Me.listbxFolders.Items.RemoveAt(selectedFolder)

                '-- Call save code
                saveGroups()
                ' 1.1.0.8 End

            End If

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try

    End Sub

    Private Sub btnAddAddress_Click(sender As System.Object, e As System.EventArgs) Handles btnAddAddress.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            '-- Check if the listbox is populated and an item is selected, if not cancel
            If Me.listbxGroups.Items.Count > 0 And Me.listbxGroups.SelectedIndex > -1 Then

                '-- Provide business logic to add the email
                Dim result As DialogResult

                ' 1.1.0.8 Start
                Dim newEmail As New AddEmail()
                If newEmail.txtbxAdd1.CanFocus Then newEmail.txtbxAdd1.Focus()
                ' The dialog stays readable after it closes, for the same reason as the add-job
                ' dialog.
                result = newEmail.ShowDialog

                ' 1.1.0.8 End

                '-- Check if user clicks OK
                If result = DialogResult.OK Then

                    '-- Check if email address is already there
                    '-- Define index of the selected record
                    Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex

                    ' 1.1.0.8 Start
                    Dim isNewAddressExists As Boolean = False
                    For Each item As EmailClass In watchGroup.GroupsInWatch(selectedGroup).emailAddresses
                        ' The match is exact and case-sensitive, so the same address in different
                        ' letter case is accepted as new.
                        If item.email = newEmail.txtbxAdd1.Text Then isNewAddressExists = True
                    Next

                    If isNewAddressExists Then
                        MsgBox("Address already exists. Please try again.")
                    Else

                        '-- Create new email object
                        Dim newAddress As EmailClass = New EmailClass()
                        newAddress.email = newEmail.txtbxAdd1.Text

                        '-- Add new item to watchGroup
                        watchGroup.GroupsInWatch(selectedGroup).emailAddresses.Add(newAddress)
                        ' 1.1.0.8 End

                        '-- Add to listbx
                        Me.listbxAddress.Items.Add(newEmail.txtbxAdd1.Text)

                        '-- Set focus to last item
                        Me.listbxAddress.SelectedIndex = Me.listbxAddress.Items.Count - 1

                        '-- Call save code
                        saveGroups()

                    End If

                End If

            End If
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try

    End Sub

    Private Sub btnRemoveAddress_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveAddress.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            '-- Check if the listbox is populated and an item is selected, if not cancel
            If Me.listbxAddress.Items.Count > 0 And Me.listbxAddress.SelectedIndex > -1 Then

                '-- Provide business logic to remove the email
                Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex
                ' Here the list box item is removed before the model entry, the reverse of folder
                ' removal. Both use the same index.
                Dim selectedAddress As Integer = Me.listbxAddress.SelectedIndex

                '-- Continue on with the deletion
                Me.listbxAddress.Items.RemoveAt(selectedAddress)

                ' 1.1.0.8 Start
                '-- Remove item with business logic
                watchGroup.GroupsInWatch(selectedGroup).emailAddresses.RemoveAt(selectedAddress)


                ' 1.1.0.8 End
                '-- Call save code
                saveGroups()

            End If

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try

    End Sub

    '-- End of btn code block

    Private Sub btnAddGroup_Click(sender As System.Object, e As System.EventArgs) Handles btnAddGroup.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            '-- Provide business logic to add the group/job
            Dim result As DialogResult

            '-- Call a new form to add groups
            Dim addGroupForm As New addGroup
            ' The dialog's text box is read after ShowDialog returns. A modally shown form is
            ' hidden, not disposed, on close, so its controls still hold the entered text.
            result = addGroupForm.ShowDialog()

            '-- Check for OK result and add group
            If result = DialogResult.OK Then
                '-- Verify that group does not exist
                Dim isGroupExists = False
                For Each item As FoldersGroupClass In watchGroup.GroupsInWatch
                    ' Job names must be unique, compared exactly and case-sensitively. saveGroups
                    ' relies on this to match jobs by name.
                    If item.groupName = addGroupForm.txtbxGroupName.Text Then isGroupExists = True
                Next

                If isGroupExists Then
                    MsgBox("Job name already exists. Please try again.")
                Else
                    ' 1.1.0.8 End
                    Dim newGroup As New FoldersGroupClass

                    newGroup.groupName = addGroupForm.txtbxGroupName.Text
                    ' The bracketed tokens are stored as typed; nothing in this form substitutes
                    ' them.
                    newGroup.subject = "Subject: Changes in [JOBNAME]'s files. "
                    newGroup.textboxBody = "The changes made to [JOBNAME] are listed below. " & _
                        "Application executed at: [NOW] <br/><br/>"
                    '-- Initailize for the next iteration; prevents program from crashing when this object is null
                    newGroup.body = String.Empty
                    ' The time is stored in UTC, not local time.
                    newGroup.timeLastRun = Date.UtcNow
                    watchGroup.GroupsInWatch.Add(newGroup)

                    ' 1.1.0.8 Start
                    '-- Add to the business logic code
                    Me.listbxGroups.Items.Add(addGroupForm.txtbxGroupName.Text)

                    '-- Call save code
                    '-- Set focus to last item
                    Me.listbxGroups.SelectedIndex = Me.listbxGroups.Items.Count - 1
                    ' Setting SelectedIndex just above has already raised SelectedIndexChanged.
                    ' That loads the new job into the editors before this save.
                    saveGroups()


                End If
            End If

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try

    End Sub

    ''' <summary>
    ''' With nothing selected, the file is still rewritten with unchanged data.
    ''' </summary>
    Private Sub btnDeleteGroup_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteGroup.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            '-- Check if the listbox is populated and an item is selected, if not cancel
            If Me.listbxGroups.Items.Count > 0 And Me.listbxGroups.SelectedIndex > -1 Then

                '-- Provide business logic to delete the group/job
                Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex
                ' The model is changed first, then the list, both at selectedGroup, so list item i
                ' stays GroupsInWatch(i).
                watchGroup.GroupsInWatch.RemoveAt(selectedGroup)
                ' Removing the selected item clears the selection and raises SelectedIndexChanged.
                ' That handler empties the folder and address lists but leaves body and subject
                ' alone, hence the explicit clears below.
                Me.listbxGroups.Items.RemoveAt(selectedGroup)
                Me.txtbxBody.Text = String.Empty
                Me.txtbxSubj.Text = String.Empty

                '-- Update the role in job settings
                Me.chkboxJobEnabled.Enabled = False
                Me.updownTimeMin.Enabled = False

            End If
            '-- Call save code
            saveGroups()

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try

    End Sub

    '-- Modularized text area code to save
    Private Sub saveGroups()

        ' saveGroups reads the stored groups again before writing. Each enabled job then takes its
        ' body from that file copy, so the body on file survives this save instead of being
        ' replaced by the copy loaded at startup. Jobs are matched by groupName, which
        ' btnAddGroup_Click keeps unique. Every call ends with a 150 ms sleep on the UI thread.
        Dim refreshGroup As WatchGroupClass = WatchGroupClass.DeserializeGroups()

        '-- Save the body from file
        For Each item As FoldersGroupClass In watchGroup.GroupsInWatch
            For Each itemRef As FoldersGroupClass In refreshGroup.GroupsInWatch
                ' Only enabled jobs are refreshed from the file. A disabled job keeps its
                ' in-memory body, and chkboxJobEnabled_CheckedChanged empties that body on
                ' uncheck, so disabling a job writes an empty body.
                If item.groupName = itemRef.groupName AndAlso item.enableJob = True Then
                    item.body = itemRef.body
                End If
            Next
        Next
        '-- End

        '-- Serialize the object
        WatchGroupClass.SerializeGroups(watchGroup)

        '-- Sleep the thread for the data to settle
        System.Threading.Thread.Sleep(150)

    End Sub

    '-- Stop restart service
    Private Sub restartWatchThisService()
        Try
            ' A start is attempted only after a confirmed stop.
            Dim isStopped As Boolean = StopWatchThisService()
            If Not isStopped Then
                '-- Signalled could not stop, bail
                picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Stop.png"
                lblServiceStatus.Text = "Service is currently stopped"
                Exit Sub
            End If

            Dim isStarted As Boolean = StartWatchThisService()
            If Not isStarted Then
                '-- Signalled did not start, advise user
                '-- Get the correct image for picboxServiceStatus
                picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Stop.png"
                lblServiceStatus.Text = "Service is currently stopped"
            Else
                '-- Signalled started, advise user
                '-- Get the correct image for picboxServiceStatus
                picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Run.png"
                lblServiceStatus.Text = "Service is currently running"
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' This updates memory only; the caller persists the change with saveGroups.
    ''' </summary>
    Private Sub saveSubject()
        Try
            '-- Check if the subject is populated
            If Me.listbxGroups.Items.Count > 0 And Me.listbxGroups.SelectedIndex > -1 Then
                '-- Business rule/logic
                '-- Define index of the selected record
                Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex

                watchGroup.GroupsInWatch(selectedGroup).subject = txtbxSubj.Text
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This updates memory only; the caller persists the change with saveGroups.
    ''' </summary>
    Private Sub saveBody()
        Try
            '-- Check if the textbody is populated
            If Me.listbxGroups.Items.Count > 0 And Me.listbxGroups.SelectedIndex > -1 Then
                '-- Business rule/logic
                Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex

                watchGroup.GroupsInWatch(selectedGroup).textboxBody = txtbxBody.Text
            End If
        Catch ex As Exception

        End Try
    End Sub
    '-- Modularized saving procedures END

    '-- Main form testing buttons
    Private Sub btnCheckNow_Click(sender As System.Object, e As System.EventArgs) Handles btnCheckNow.Click
        ' Command 128 is sent only when the username is not the placeholder and the service is
        ' Running. When the service is stopped nothing is sent and no message is shown.
        Try
            '-- Advise user that email settings are insufficient
            If isEmailSettingsDone() = False Then
                MsgBox("Please check email settings for invalid values.")
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            '-- Attempt to open remoting
            Try
                Me.Cursor = Cursors.Default
                ' RegisterChannel throws when the same port name is already registered, as on a
                ' second click. The inner Catch swallows that, so the command below is still sent.
                ' Create a IDictionary object and set values.
                Dim parms As IDictionary = New Hashtable()
                parms.Add("authorizedGroup", "Everyone")
                parms.Add("portName", "WatchThisForm1Channel")
                ' rejectRemoteRequests limits the channel to callers on this machine, and
                ' authorizedGroup Everyone lets any local account connect.
                parms.Add("rejectRemoteRequests", True)

                ' Create an IpcChannel object that has the specified priority.
                _ipcForm1CH = New IpcChannel(parms, Nothing, Nothing)

                '-- Register channel
                ChannelServices.RegisterChannel(_ipcForm1CH, False)

                ' Register as an available service.
                RemotingConfiguration.RegisterWellKnownServiceType( _
                    GetType(WatchThisServiceCommunicationService), _
                    "WatchThisForm1RemoteObj", _
                    WellKnownObjectMode.Singleton)

            Catch ex As Exception
            End Try
            WatchThisServiceCommunicationService.window = Me
            Dim commandService As System.ServiceProcess.ServiceController = New System.ServiceProcess.ServiceController("WatchThis_WindowsService")
            '-- Trigger service status
            If commandService.Status = ServiceProcess.ServiceControllerStatus.Running Then
                '-- Command that makes the service check its directories
                commandService.ExecuteCommand(commands.checkDirectory)
            End If
            '-- End service status

            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' Only the in-memory bodies are cleared; nothing here writes the file.
    ''' </summary>
    Private Sub clearEmailBody()
        '-- Clear each group's email body so that the broadcast will not resend email
        For Each foundGroup As FoldersGroupClass In watchGroup.GroupsInWatch
            foundGroup.body = String.Empty
        Next
    End Sub
    '-- End of testing buttons

    '-- Validate email address
    Private Function ValidateEmailAddress(ByVal emailAddress As String) As Boolean
        Try
            '-- Validate email address
            Dim ToEmail As String = emailAddress
            ' The pattern is not anchored, so IsMatch succeeds when any part of the text fits. It
            ' needs word characters, @, a label of letters, digits or underscore, a dot, then two
            ' or three letters. Surrounding text is ignored, and a four-letter ending still
            ' matches on its first three letters.
            Dim r As New Regex("\w+@[a-zA-Z0-9_]+?\.[a-zA-Z]{2,3}")
            '-- Checking to see if ToEmail is a valid email format
            If r.IsMatch(ToEmail) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' IndexFromPoint returns -1 when the pointer is below the last item. The tooltip is re-shown
    ''' only when the index changes, since MouseMove fires on every small movement.
    ''' </summary>
    Private Sub listbxGroups_MouseMove(sender As Object, e As System.EventArgs) Handles listbxGroups.MouseMove
        Try
            '-- Instantiate new point and get mouse cursor
            '-- Translate point
            Dim clientPoint As Point = listbxGroups.PointToClient(MousePosition())

            '-- Get index from point
            Dim itemIndex As Integer = listbxGroups.IndexFromPoint(clientPoint)

            '-- Check if point on ListBox
            If itemIndex > -1 And oldValueGroups <> itemIndex Then
                ttGroups.Active = False
                ttGroups.Active = True
                ttGroups.Show(listbxGroups.Items(itemIndex).ToString, listbxGroups)
            ElseIf itemIndex = -1 Then
                ttGroups.Active = False
            End If

            '-- Update oldValue
            oldValueGroups = itemIndex
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This uses the same logic as listbxGroups_MouseMove, with its own last-index field.
    ''' </summary>
    Private Sub listbxFolders_MouseMove(sender As Object, e As System.EventArgs) Handles listbxFolders.MouseMove
        Try
            '-- Instantiate new point and get mouse cursor
            '-- Translate point
            Dim clientPoint As Point = listbxFolders.PointToClient(MousePosition())

            '-- Get index from point
            Dim itemIndex As Integer = listbxFolders.IndexFromPoint(clientPoint)

            '-- Check if point on ListBox
            If itemIndex > -1 And itemIndex <> oldValueFolders Then
                ttFolders.Active = False
                ttFolders.Active = True
                ttFolders.Show(listbxFolders.Items(itemIndex).ToString, listbxFolders)
            ElseIf itemIndex = -1 Then
                ttFolders.Active = False
            End If

            '-- Update oldValue
            oldValueFolders = itemIndex
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This uses the same logic as listbxGroups_MouseMove, with its own last-index field.
    ''' </summary>
    Private Sub listbxAddress_MouseMove(sender As Object, e As System.EventArgs) Handles listbxAddress.MouseMove
        Try
            '-- Instantiate new point and get mouse cursor
            '-- Translate point
            Dim clientPoint As Point = listbxAddress.PointToClient(MousePosition())

            '-- Get index from point
            Dim itemIndex As Integer = listbxAddress.IndexFromPoint(clientPoint)

            '-- Check if point on ListBox
            If itemIndex > -1 And oldValueAddress <> itemIndex Then
                ttAddress.Active = False
                ttAddress.Active = True
                ttAddress.Show(listbxAddress.Items(itemIndex).ToString, listbxAddress)
            ElseIf itemIndex = -1 Then
                ttAddress.Active = False
            End If

            '-- Update oldValue
            oldValueAddress = itemIndex
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' While the service runs, the user must confirm first. The service is then stopped and the
    ''' dialog shown. A start is attempted afterwards whether or not the stop succeeded or OK was
    ''' clicked. Cancelling the confirmation changes nothing. EmailSettingsToolStripMenuItem1_Click
    ''' repeats this flow for the tray menu.
    ''' </summary>
    Private Sub EmailSettingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EmailSettingsToolStripMenuItem.Click
        Try
            '-- Verify if service is not running; instantiate commandService outside of the If to avoid multiple conditions
            Dim commandService As System.ServiceProcess.ServiceController = New System.ServiceProcess.ServiceController("WatchThis_WindowsService")

            If commandService.Status = ServiceProcess.ServiceControllerStatus.Running Then
                '-- Get a confirmation dialog
                Dim confirmDialog As editSettingsWarning = New editSettingsWarning()
                Dim confirmResult As DialogResult = confirmDialog.ShowDialog()

                '-- Define/intialize space where we stop, start and modify
                If confirmResult = DialogResult.OK Then

                    '-- Define the variables
                    Dim isStopped As Boolean = StopWatchThisService()

                    '-- Check if service is running signal
                    If isStopped Then
                        '-- Set UI to not running
                        '-- Get the correct image for picboxServiceStatus
                        picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Stop.png"
                        lblServiceStatus.Text = "Service is currently stopped"

                    Else
                        '-- Service did not respond; stay on current status so user manually verifies
                        lblServiceStatus.Text = "Service did not respond"
                    End If

                    '-- Show settings form
                    Dim settingsForm As emailSettingsForm = New emailSettingsForm(watchGroup.username, watchGroup.password, watchGroup.port.ToString, _
                                                                                  watchGroup.server, watchGroup.sender, watchGroup.anonLogin)
                    Dim settingsDialog As DialogResult = settingsForm.ShowDialog()

                    '-- Check if user clicked OK
                    If settingsDialog = DialogResult.OK Then
                        '-- Update settings to memory
                        watchGroup.password = settingsForm.txtbxPassword.Text
                        watchGroup.sender = settingsForm.txtbxSender.Text
                        watchGroup.server = settingsForm.txtbxServer.Text
                        watchGroup.username = settingsForm.txtbxUser.Text
                        watchGroup.anonLogin = settingsForm.chkboxAnonLogin.Checked
                        ' The dialog returns OK only for a port from 1 to 65535, so this parse succeeds.
                        Integer.TryParse(settingsForm.txtbxPort.Text, watchGroup.port)

                        '-- Save data
                        saveGroups()

                    End If

                    '-- Restart the service
                    Dim isStarted As Boolean = StartWatchThisService()

                    '-- Service is started signal
                    If isStarted Then
                        '-- Set UI to running
                        '-- Get the correct image for picboxServiceStatus
                        picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Run.png"
                        lblServiceStatus.Text = "Service is currently running"
                    Else
                        '-- Service did not respond; stay on current status so user manually verifies
                        '-- Get the correct image for picboxServiceStatus
                        picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Stop.png"
                        lblServiceStatus.Text = "Service is currently stopped"
                    End If
                End If

            Else
                '-- Show settings form
                Dim settingsForm As emailSettingsForm = New emailSettingsForm(watchGroup.username, watchGroup.password, watchGroup.port.ToString, _
                                                                                 watchGroup.server, watchGroup.sender, watchGroup.anonLogin)
                Dim settingsDialog As DialogResult = settingsForm.ShowDialog()

                '-- Check if user clicked OK
                If settingsDialog = DialogResult.OK Then
                    '-- Update settings to memory
                    watchGroup.password = settingsForm.txtbxPassword.Text
                    watchGroup.sender = settingsForm.txtbxSender.Text
                    watchGroup.server = settingsForm.txtbxServer.Text
                    watchGroup.username = settingsForm.txtbxUser.Text
                    watchGroup.anonLogin = settingsForm.chkboxAnonLogin.Checked
                    Integer.TryParse(settingsForm.txtbxPort.Text, watchGroup.port)

                    '-- Save data
                    saveGroups()

                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This handler is not guarded by _isDoneLoading, so it also runs when Load or a job switch
    ''' assigns a different Value. By then SelectedIndex already points at the job whose value was
    ''' loaded. The write-back stores that job's own interval and rewrites the file.
    ''' </summary>
    Private Sub updownTimeMin_ValueChanged(sender As System.Object, e As System.EventArgs) Handles updownTimeMin.ValueChanged
        '-- Make the time sync
        '-- Check if the textbody is populated
        Me.Cursor = Cursors.WaitCursor
        Me.UseWaitCursor = True
        Try
            Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex

            If selectedGroup > -1 And Me.listbxGroups.Items.Count > 0 Then
                '-- Apply timer and save settings
                watchGroup.GroupsInWatch(selectedGroup).timerInterval = System.Convert.ToInt32(updownTimeMin.Value)

                '-- Call save code
                saveGroups()
            End If


        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' The body is stored only when focus leaves the box.
    ''' </summary>
    Private Sub txtbxBody_Leave(sender As System.Object, e As System.EventArgs) Handles txtbxBody.Leave
        Me.Cursor = Cursors.WaitCursor
        Me.UseWaitCursor = True
        '-- Call save body code
        saveBody()

        '-- Call save code
        saveGroups()
        Me.Cursor = Cursors.Default
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' The subject is stored once when focus leaves the box, not on every keystroke.
    ''' </summary>
    Private Sub txtbxSubj_Leave(sender As System.Object, e As System.EventArgs) Handles txtbxSubj.Leave
        Me.Cursor = Cursors.WaitCursor
        Me.UseWaitCursor = True
        '-- Call save subject code
        saveSubject()

        '-- Call save code
        saveGroups()
        Me.Cursor = Cursors.Default
        Me.UseWaitCursor = False
    End Sub

    '-- For all code below this, do not make update calls
    Private Sub chkboxEmptyEmail_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkboxEmptyEmail.CheckedChanged
        ' This is a global setting for all jobs, stored on watchGroup rather than on the selected
        ' job.
        If _isDoneLoading Then

            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            '-- This changes the setting to not send empty emails; save the setting with the object
            watchGroup.donotsendBlankEmail = chkboxEmptyEmail.Checked
            saveGroups()
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End If
    End Sub

    Private Sub chkbxPreview_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkbxPreview.CheckedChanged
        '-- This changes the setting to see preview before sending; save the setting with the object
        If _isDoneLoading Then

            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            watchGroup.seePreview = chkbxPreview.Checked
            saveGroups()
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Unchecking disables the job and also empties its body in memory. Because of the enabled-only
    ''' refresh in saveGroups, that empty body is what gets written.
    ''' </summary>
    Private Sub chkboxJobEnabled_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkboxJobEnabled.CheckedChanged
        '-- Update the status of the particular job's running state
        '-- New update as of 1.1.0.8
        If _isDoneLoading Then
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            Dim selectedGroup As Integer = Me.listbxGroups.SelectedIndex

            If selectedGroup > -1 And Me.listbxGroups.Items.Count > 0 Then
                watchGroup.GroupsInWatch(selectedGroup).enableJob = chkboxJobEnabled.Checked

                '-- Take care of checking if the checkbox is set to nothing
                If Me.chkboxJobEnabled.CheckState = CheckState.Unchecked Then
                    '-- Initailize for the next iteration; prevents program from crashing when this object is null
                    '-- This may trigger the local storage to save on disable
                    watchGroup.GroupsInWatch(selectedGroup).body = String.Empty
                End If


                '-- Save information
                saveGroups()

            End If
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End If 'IS DONE

    End Sub
    '-- End

    Private Sub form1_resize(sender As System.Object, e As System.EventArgs) Handles MyBase.Resize
        ' Minimizing hides the window and its taskbar button; the tray icon is then the way back.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
            Me.ShowInTaskbar = False
            Dim balloon As New notificationBalloon
            balloon.AutoCloseDelay = 3
            balloon.Show("WatchThis is still running in the background.")
        ElseIf Me.Visible Then
            ' Mono reports a hidden window as Normal; a late resize of the hidden window must not bring its taskbar button back.
            Me.ShowInTaskbar = True
        End If

    End Sub

    ''' <summary>
    ''' KeyPreview is on, so Esc closes the form even when a child control has focus.
    ''' </summary>
    Private Sub Form1_Keypress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' A left click toggles between normal and minimized, and minimized hides through form1_resize.
    ''' </summary>
    Private Sub Form1SystemTray_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Form1SystemTray.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Mono reports a hidden window as Normal, so a hidden one counts as minimized.
            If Me.Visible AndAlso Me.WindowState = FormWindowState.Normal Then
                Me.WindowState = FormWindowState.Minimized
            Else
                ' form1_resize made the window again while minimized; made again as Normal, it shows on screen.
                Me.WindowState = FormWindowState.Normal
                Me.ShowInTaskbar = True
                Me.Show()
            End If
        End If
    End Sub

    Private Sub RestoreToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RestoreToolStripMenuItem.Click
        ' As in the tray click: Normal first, then ShowInTaskbar makes the window again as Normal.
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
        Me.Show()
    End Sub

    ''' <summary>
    ''' This is the tray-menu copy of EmailSettingsToolStripMenuItem_Click. Both must behave the
    ''' same, so change them together.
    ''' </summary>
    Private Sub EmailSettingsToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles EmailSettingsToolStripMenuItem1.Click
        Try
            '-- Verify if service is not running; instantiate commandService outside of the If to avoid multiple conditions
            Dim commandService As System.ServiceProcess.ServiceController = New System.ServiceProcess.ServiceController("WatchThis_WindowsService")

            If commandService.Status = ServiceProcess.ServiceControllerStatus.Running Then
                '-- Get a confirmation dialog
                Dim confirmDialog As editSettingsWarning = New editSettingsWarning()
                Dim confirmResult As DialogResult = confirmDialog.ShowDialog()

                '-- Define/intialize space where we stop, start and modify
                If confirmResult = DialogResult.OK Then

                    '-- Define the variables
                    Dim isStopped As Boolean = StopWatchThisService()

                    '-- Check if service is running signal
                    If isStopped Then
                        '-- Set UI to not running
                        '-- Get the correct image for picboxServiceStatus
                        picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Stop.png"
                        lblServiceStatus.Text = "Service is currently stopped"

                    Else
                        '-- Service did not respond; stay on current status so user manually verifies
                        lblServiceStatus.Text = "Service did not respond"
                    End If

                    '-- Show settings form
                    Dim settingsForm As emailSettingsForm = New emailSettingsForm(watchGroup.username, watchGroup.password, watchGroup.port.ToString, _
                                                                                  watchGroup.server, watchGroup.sender, watchGroup.anonLogin)
                    Dim settingsDialog As DialogResult = settingsForm.ShowDialog()

                    '-- Check if user clicked OK
                    If settingsDialog = DialogResult.OK Then
                        '-- Update settings to memory
                        watchGroup.password = settingsForm.txtbxPassword.Text
                        watchGroup.sender = settingsForm.txtbxSender.Text
                        watchGroup.server = settingsForm.txtbxServer.Text
                        watchGroup.username = settingsForm.txtbxUser.Text
                        watchGroup.anonLogin = settingsForm.chkboxAnonLogin.Checked
                        Integer.TryParse(settingsForm.txtbxPort.Text, watchGroup.port)

                        '-- Save data
                        saveGroups()

                    End If

                    '-- Restart the service
                    Dim isStarted As Boolean = StartWatchThisService()

                    '-- Service is started signal
                    If isStarted Then
                        '-- Set UI to running
                        '-- Get the correct image for picboxServiceStatus
                        picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Run.png"
                        lblServiceStatus.Text = "Service is currently running"
                    Else
                        '-- Service did not respond; stay on current status so user manually verifies
                        '-- Get the correct image for picboxServiceStatus
                        picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Stop.png"
                        lblServiceStatus.Text = "Service is currently stopped"
                    End If
                End If

            Else
                '-- Show settings form
                Dim settingsForm As emailSettingsForm = New emailSettingsForm(watchGroup.username, watchGroup.password, watchGroup.port.ToString, _
                                                                                 watchGroup.server, watchGroup.sender, watchGroup.anonLogin)
                Dim settingsDialog As DialogResult = settingsForm.ShowDialog()

                '-- Check if user clicked OK
                If settingsDialog = DialogResult.OK Then
                    '-- Update settings to memory
                    watchGroup.password = settingsForm.txtbxPassword.Text
                    watchGroup.sender = settingsForm.txtbxSender.Text
                    watchGroup.server = settingsForm.txtbxServer.Text
                    watchGroup.username = settingsForm.txtbxUser.Text
                    watchGroup.anonLogin = settingsForm.chkboxAnonLogin.Checked
                    Integer.TryParse(settingsForm.txtbxPort.Text, watchGroup.port)

                    '-- Save data
                    saveGroups()

                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ExitToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Function StartWatchThisService() As Boolean
        Dim lastKnownStatus As Boolean = False
        ' lastKnownStatus starts False. True comes back only for a confirmed Running state. Any
        ' exception, including a missing service, returns False and leaves isServiceRunning
        ' unchanged.
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim sc As System.ServiceProcess.ServiceController = New System.ServiceProcess.ServiceController("WatchThis_WindowsService")
            Dim timeout As TimeSpan = TimeSpan.FromMilliseconds(2000) '-- Timeout at 2 sec

            '-- Check if current status is running

            If sc.Status = ServiceProcess.ServiceControllerStatus.Running Then
                lastKnownStatus = True
                isServiceRunning = True
            Else
                '-- If not started then start
                sc.Start()

                '-- Wait for status
                sc.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, timeout)

                ' This point is reached only when WaitForStatus returned within 2 s. On timeout it
                ' throws System.ServiceProcess.TimeoutException and the Catch keeps False. Start
                ' throws as well when the service cannot be started.
                If sc.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    lastKnownStatus = True
                    isServiceRunning = True
                Else
                    lastKnownStatus = False
                    isServiceRunning = False
                End If
            End If

        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try

        Return lastKnownStatus
    End Function
    Private Function StopWatchThisService() As Boolean
        ' lastKnownStatus starts False. True comes back only for a confirmed Stopped state, and
        ' any exception returns False.
        Dim lastKnownStatus As Boolean = False
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim sc As System.ServiceProcess.ServiceController = New System.ServiceProcess.ServiceController("WatchThis_WindowsService")
            Dim timeout As TimeSpan = TimeSpan.FromMilliseconds(2000) '-- Timeout at 2 sec

            '-- Check if current status is stopped
            If sc.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                lastKnownStatus = True
                isServiceRunning = False
            Else
                '-- If not stopped then stop
                sc.Stop()

                '-- Wait for status
                sc.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, timeout)

                ' This point is reached only when the stop completed within 2 s. A timeout throws,
                ' and the Catch returns False without touching isServiceRunning.
                If sc.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    lastKnownStatus = True
                    isServiceRunning = False
                Else
                    lastKnownStatus = False
                End If
            End If

        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try

        Return lastKnownStatus
    End Function

    ''' <summary>
    ''' A confirmed start locks the edit controls. If the start fails they stay unlocked so the user
    ''' can retry.
    ''' </summary>
    Private Sub btnStartService_Click(sender As System.Object, e As System.EventArgs) Handles btnStartService.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            Dim isStarted As Boolean = StartWatchThisService()

            If isStarted Then
                '-- Get the correct image for picboxServiceStatus
                picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Run.png"
                lblServiceStatus.Text = "Service is currently running"

                '-- Disable UI
                Call disableUI()
            Else
                '-- Get the correct image for picboxServiceStatus
                picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Stop.png"
                lblServiceStatus.Text = "Service is currently stopped"

                '-- Enable UI
                Call enableUI()

            End If

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try
    End Sub

    Private Sub Form1_Closing(sender As System.Object, e As System.EventArgs) Handles Me.FormClosing
        '-- Cleanup business logic if any when closing the form
    End Sub

    ''' <summary>
    ''' This acts only when the service is Running; in any other state the click changes nothing. If
    ''' the stop is not confirmed within 2 s, the controls stay locked.
    ''' </summary>
    Private Sub btnStopService_Click(sender As System.Object, e As System.EventArgs) Handles btnStopService.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True

            '-- Verify if service is not running; instantiate commandService outside of the If to avoid multiple conditions
            Dim commandService As System.ServiceProcess.ServiceController = New System.ServiceProcess.ServiceController("WatchThis_WindowsService")

            If commandService.Status = ServiceProcess.ServiceControllerStatus.Running Then
                '-- Get a confirmation dialog
                Dim confirmDialog As editSettingsWarning = New editSettingsWarning()
                Dim confirmResult As DialogResult = confirmDialog.ShowDialog()

                If confirmResult = DialogResult.OK Then
                    '-- Define the variables
                    Dim isStopped As Boolean = StopWatchThisService()

                    '-- Check if service is running signal
                    If isStopped Then
                        '-- Set UI to not running
                        '-- Get the correct image for picboxServiceStatus
                        picboxServiceStatus.ImageLocation = My.Application.Info.DirectoryPath & "\Stop.png"
                        lblServiceStatus.Text = "Service is currently stopped"

                        '-- Enable UI
                        Call enableUI()

                    Else
                        '-- Service did not respond; stay on current status so user manually verifies
                        lblServiceStatus.Text = "Service did not respond"

                        '-- Disable UI
                        Call disableUI()
                    End If
                End If
            End If
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try
    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HelpToolStripMenuItem.Click

        Dim siteToGo As String = "http://www.vendor.example/WatchThisHelp.html"
        ' Mono on Linux cannot open a URL by itself, so the address goes to xdg-open.
        System.Diagnostics.Process.Start("xdg-open", siteToGo)

    End Sub

    ''' <summary>
    ''' Only the stored username is checked. Any value other than the placeholder, even an empty
    ''' one, counts as configured.
    ''' </summary>
    Private Function isEmailSettingsDone() As Boolean
        '-- Check membervarible for basic settings
        Dim emailCorrect As Boolean = True
        If watchGroup.username = "myemail@example.com" Then emailCorrect = False
        Return emailCorrect
    End Function

    ''' <summary>
    ''' Shown runs after Load, so from here on checkbox changes save. While the username is still
    ''' the placeholder, the mail-settings dialog opens before the update check.
    ''' </summary>
    Private Sub Form1_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        '-- Check if form loaded
        _isDoneLoading = True
        '-- Check if intial load, show a window if needed
        Dim emailCorrect As Boolean = isEmailSettingsDone()
        Dim emailSettingsW As emailSettingsForm
        '-- Advise user to specify email information
        If emailCorrect = False Then

            Dim portTemp As String
            ' A port of 0 or less is replaced by 587, the SMTP submission port; this includes the
            ' 0 TryParse leaves for bad text. The value goes into watchGroup at once but reaches
            ' the file only through a later save.
            If watchGroup.port > 0 Then
                portTemp = watchGroup.port.ToString()
            Else
                watchGroup.port = 587
                portTemp = "587"
            End If

            emailSettingsW = New emailSettingsForm(watchGroup.username, watchGroup.password, portTemp, _
                                                    watchGroup.server, watchGroup.sender, watchGroup.anonLogin)

            '-- Restore default cursor
            Me.Cursor = Cursors.Default

            '-- Show form
            Dim settingsDialog As DialogResult = emailSettingsW.ShowDialog()

            '-- Change cursor
            Me.Cursor = Cursors.WaitCursor

            '-- Check if user clicked OK
            If settingsDialog = DialogResult.OK Then
                '-- Update settings to memory
                watchGroup.password = emailSettingsW.txtbxPassword.Text
                watchGroup.sender = emailSettingsW.txtbxSender.Text
                watchGroup.server = emailSettingsW.txtbxServer.Text
                watchGroup.username = emailSettingsW.txtbxUser.Text
                watchGroup.anonLogin = emailSettingsW.chkboxAnonLogin.Checked
                Integer.TryParse(emailSettingsW.txtbxPort.Text, watchGroup.port)

                '-- Save data
                saveGroups()

            End If
        End If

        '-- Check if an update is available
        Dim isUpdateAvail As Boolean
        ' The version download runs on the UI thread. The window does not respond until it returns
        ' or fails.
        isUpdateAvail = checkVersion()
        If isUpdateAvail Then
            updateVersion.ShowDialog()
        End If

    End Sub

End Class
