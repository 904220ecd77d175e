''' <summary>
''' Editing jobs in the main window while the service is stopped; after each edit the lists and
''' the settings file agree.
''' </summary>
<Collection("WatchThis")>
Public Class JobEditingTests
    Inherits WatchThisTest

    <Fact>
    Public Sub AddJobTakesOnlyANewNameAndGivesItTheDefaultText()
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        ' Starts True so that the check at the end fails if the dialog handler never ran and so
        ' never recorded the button's state.
        Dim submitWhenEmpty As Boolean = True
        ' The answer is registered before the click that opens the dialog. It reads the submit
        ' button before typing, so it sees the state with an empty name box.
        Answer(Of WatchThis.addGroup)(Sub(dialog)
                                          submitWhenEmpty = dialog.btnSubmit.Enabled
                                          dialog.txtbxGroupName.Text = "Gamma"
                                          dialog.btnSubmit.PerformClick()
                                      End Sub)
        main.btnAddGroup.PerformClick()
        Assert.False(submitWhenEmpty)
        Assert.Equal({"Alpha", "Gamma"}, main.listbxGroups.Items.Cast(Of String))
        ' Gamma is added after Alpha at index 1, and the list selects the new job.
        Assert.Equal(1, main.listbxGroups.SelectedIndex)
        ' The job is read back from the settings file, so this checks what was saved rather than
        ' only what the list box shows.
        Dim added As FoldersGroupClass = WatchGroupClass.DeserializeGroups.GroupsInWatch(1)
        Assert.Equal("Gamma", added.groupName)
        Assert.Equal("Subject: Changes in [JOBNAME]'s files. ", added.subject)
        ' The default body holds both placeholders that previewEmail replaces: [JOBNAME] with the
        ' job name and [NOW] with the run time.
        Assert.Equal("The changes made to [JOBNAME] are listed below. Application executed at: [NOW] <br/><br/>", added.textboxBody)

        ' A second add with the same name must be refused with a message box instead of creating a
        ' duplicate job.
        Answer(Of WatchThis.addGroup)(Sub(dialog)
                                          dialog.txtbxGroupName.Text = "Gamma"
                                          dialog.btnSubmit.PerformClick()
                                      End Sub)
        Dim message As Func(Of String) = AnswerMessage()
        main.btnAddGroup.PerformClick()
        Assert.Equal("Job name already exists. Please try again.", message())
        ' The count is still 2, so the refused name never reached the file.
        Assert.Equal(2, WatchGroupClass.DeserializeGroups.GroupsInWatch.Count)
        main.Close()
    End Sub

    <Fact>
    Public Sub DeleteJobRemovesTheSelectedJob()
        Dim main As WatchThis.Form1 = Start(Saved("Alpha", "Beta", "Gamma"))
        ' Index 1 is Beta, the middle job, so the jobs on either side must survive in their order.
        main.listbxGroups.SelectedIndex = 1
        main.btnDeleteGroup.PerformClick()
        Assert.Equal({"Alpha", "Gamma"}, main.listbxGroups.Items.Cast(Of String))
        Assert.Equal({"Alpha", "Gamma"}, WatchGroupClass.DeserializeGroups.GroupsInWatch.Select(Function(g) g.groupName))
        main.Close()
    End Sub

    <Fact>
    Public Sub SelectingAJobShowsItsSettings()
        Dim settings As WatchGroupClass = Saved("Alpha", "Beta")
        ' Only the second job gets values that differ from the first, so the fields can only match
        ' if the view switched to Beta's settings.
        settings.GroupsInWatch(1).timerInterval = 30
        settings.GroupsInWatch(1).subject = "Beta subject"
        settings.GroupsInWatch(1).enableJob = False
        Dim main As WatchThis.Form1 = Start(settings)
        main.listbxGroups.SelectedIndex = 1
        Assert.Equal({IO.Path.Combine(Machine.Folder, "Beta")}, main.listbxFolders.Items.Cast(Of String))
        Assert.Equal({"beta@example.com"}, main.listbxAddress.Items.Cast(Of String))
        Assert.Equal("Beta subject", main.txtbxSubj.Text)
        ' The expected value is written as 30D because NumericUpDown.Value is a Decimal.
        Assert.Equal(30D, main.updownTimeMin.Value)
        Assert.False(main.chkboxJobEnabled.Checked)
        Assert.Equal("Settings for selected job: Beta", main.lblCurrentJobName.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub AddFolderRefusesOneAlreadyInTheJobAndOneNotAccessible()
        ' A real folder is created first so that it passes the accessibility check the first time
        ' it is added.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(Machine.Folder, "added")).FullName
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        ' Sets the path the folder browser will report, then answers the dialog whose type is
        ' named DialogForm with OK.
        Dim pick = Sub(path As String)
                       main.FolderBrowserDialog1.SelectedPath = path
                       Answer(Function(f) f.GetType.Name = "DialogForm", Sub(f) f.DialogResult = DialogResult.OK)
                   End Sub

        pick(folder)
        main.btnAddFolder.PerformClick()
        ' The new folder is at index 1 because the job already had one folder at index 0.
        Assert.Equal(folder, main.listbxFolders.Items(1))
        Assert.Equal(folder, WatchGroupClass.DeserializeGroups.GroupsInWatch(0).foldersInGroup(1).folderPath)

        pick(folder)
        Dim message As Func(Of String) = AnswerMessage()
        main.btnAddFolder.PerformClick()
        Assert.Equal("Folder is already in job. Please check path and try again.", message())

        ' This path is never created, so the access check refuses it.
        pick(IO.Path.Combine(Machine.Folder, "missing"))
        message = AnswerMessage()
        main.btnAddFolder.PerformClick()
        Assert.Equal("Folder is not accessible", message())
        ' There are still two folders: neither refused folder was saved.
        Assert.Equal(2, WatchGroupClass.DeserializeGroups.GroupsInWatch(0).foldersInGroup.Count)
        main.Close()
    End Sub

    <Fact>
    Public Sub RemoveFolderRemovesTheSelectedOne()
        Dim settings As WatchGroupClass = Saved("Alpha")
        ' The path is never created. The test only checks that removing by index updates both the
        ' list and the file.
        settings.GroupsInWatch(0).foldersInGroup.Add(New FolderClass With {.folderPath = "/second"})
        Dim main As WatchThis.Form1 = Start(settings)
        main.listbxFolders.SelectedIndex = 0
        main.btnRemoveFolder.PerformClick()
        Assert.Equal({"/second"}, main.listbxFolders.Items.Cast(Of String))
        Assert.Equal({"/second"}, WatchGroupClass.DeserializeGroups.GroupsInWatch(0).foldersInGroup.Select(Function(f) f.folderPath))
        main.Close()
    End Sub

    <Fact>
    Public Sub AddAddressKeepsAnInvalidOneOpenAndRefusesADuplicate()
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        Dim errorsShown As New List(Of String)
        Answer(Of WatchThis.AddEmail)(Sub(dialog)
                                          ' Both texts are refused, even the second one that
                                          ' contains an address, so the check must match the whole
                                          ' text and not just find an address inside it.
                                          For Each text As String In {"not an address", "write to bob@example.com please"}
                                              dialog.txtbxAdd1.Text = text
                                              dialog.btnOK.PerformClick()
                                              ' An error is recorded only while the dialog stays
                                              ' open with its error label shown, so an accepted
                                              ' text adds nothing.
                                              If dialog.Visible AndAlso dialog.lblAddEmailError.Visible Then errorsShown.Add(dialog.lblAddEmailError.Text)
                                          Next
                                          ' An address with a subdomain is accepted and closes the
                                          ' dialog.
                                          dialog.txtbxAdd1.Text = "new.one@mail.example.com"
                                          dialog.btnOK.PerformClick()
                                      End Sub)
        main.btnAddAddress.PerformClick()
        ' Exactly two identical errors are expected, one for each refused text.
        Assert.Equal(Enumerable.Repeat("Address not valid. Please make sure it is correct before submitting.", 2), errorsShown)
        ' The new address follows the job's existing one.
        Assert.Equal({"alpha@example.com", "new.one@mail.example.com"}, main.listbxAddress.Items.Cast(Of String))
        Assert.Equal("new.one@mail.example.com", WatchGroupClass.DeserializeGroups.GroupsInWatch(0).emailAddresses(1).email)

        Answer(Of WatchThis.AddEmail)(Sub(dialog)
                                          dialog.txtbxAdd1.Text = "new.one@mail.example.com"
                                          dialog.btnOK.PerformClick()
                                      End Sub)
        Dim message As Func(Of String) = AnswerMessage()
        main.btnAddAddress.PerformClick()
        Assert.Equal("Address already exists. Please try again.", message())
        Assert.Equal(2, WatchGroupClass.DeserializeGroups.GroupsInWatch(0).emailAddresses.Count)
        main.Close()
    End Sub

    <Fact>
    Public Sub RemoveAddressRemovesTheSelectedOne()
        Dim settings As WatchGroupClass = Saved("Alpha")
        settings.GroupsInWatch(0).emailAddresses.Add(New EmailClass With {.email = "second@example.com"})
        Dim main As WatchThis.Form1 = Start(settings)
        main.listbxAddress.SelectedIndex = 0
        main.btnRemoveAddress.PerformClick()
        Assert.Equal({"second@example.com"}, main.listbxAddress.Items.Cast(Of String))
        Assert.Equal({"second@example.com"}, WatchGroupClass.DeserializeGroups.GroupsInWatch(0).emailAddresses.Select(Function(e) e.email))
        main.Close()
    End Sub

    <Fact>
    Public Sub SubjectAndBodyAreStoredWhenFocusLeaves()
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        main.txtbxSubj.Text = "New subject"
        main.txtbxBody.Text = "New body"
        ' Setting Text alone saves nothing. The file keeps the old subject until the Leave
        ' handlers run.
        Assert.Equal("Subject [JOBNAME]", WatchGroupClass.DeserializeGroups.GroupsInWatch(0).subject)
        ' Raise calls the handlers by name, standing in for focus leaving each box.
        Raise(main, "txtbxSubj_Leave", EventArgs.Empty)
        Raise(main, "txtbxBody_Leave", EventArgs.Empty)
        Dim stored As FoldersGroupClass = WatchGroupClass.DeserializeGroups.GroupsInWatch(0)
        Assert.Equal("New subject", stored.subject)
        Assert.Equal("New body", stored.textboxBody)
        main.Close()
    End Sub

    <Fact>
    Public Sub IntervalStepsByFiveAndDisablingAJobEmptiesItsReport()
        Dim settings As WatchGroupClass = Saved("Alpha")
        settings.GroupsInWatch(0).body = "pending report"
        Dim main As WatchThis.Form1 = Start(settings)
        ' One step of the up-down control must store 20 in the file. Changing the interval must
        ' leave the pending report alone.
        main.updownTimeMin.UpButton()
        Assert.Equal(20, WatchGroupClass.DeserializeGroups.GroupsInWatch(0).timerInterval)
        Assert.Equal("pending report", WatchGroupClass.DeserializeGroups.GroupsInWatch(0).body)

        ' Unchecking the box both saves enableJob as False and empties the stored report.
        main.chkboxJobEnabled.Checked = False
        Dim stored As FoldersGroupClass = WatchGroupClass.DeserializeGroups.GroupsInWatch(0)
        Assert.False(stored.enableJob)
        Assert.Equal("", stored.body)
        main.Close()
    End Sub

    <Fact>
    Public Sub AllJobsBoxStoresDoNotSendWithoutChanges()
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))
        ' This box applies to all jobs, so it is stored on WatchGroupClass rather than on a job.
        main.chkboxEmptyEmail.Checked = False
        Assert.False(WatchGroupClass.DeserializeGroups.donotsendBlankEmail)
        main.Close()
    End Sub
End Class
