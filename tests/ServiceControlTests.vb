''' <summary>
''' The desktop program's view of the service, through the stand-in service manager.
''' </summary>
<Collection("WatchThis")>
Public Class ServiceControlTests
    Inherits WatchThisTest

    <Fact>
    Public Sub StartShowsTheSavedJobsAndLocksEditingWhileTheServiceRuns()
        Dim settings As WatchGroupClass = Saved("Alpha", "Beta")
        settings.GroupsInWatch(0).enableJob = False
        settings.donotsendBlankEmail = False
        WatchGroupClass.SerializeGroups(settings)
        ServiceControlManager.Main({"start", Machine.ServiceName})
        Dim main As WatchThis.Form1 = Start(settings)

        Assert.Equal({"Alpha", "Beta"}, main.listbxGroups.Items.Cast(Of String))
        Assert.Equal({IO.Path.Combine(Machine.Folder, "Alpha")}, main.listbxFolders.Items.Cast(Of String))
        Assert.Equal({"alpha@example.com"}, main.listbxAddress.Items.Cast(Of String))
        Assert.Equal("Subject [JOBNAME]", main.txtbxSubj.Text)
        Assert.Equal("Body [JOBNAME]", main.txtbxBody.Text)
        ' Saved sets a timerInterval of 15, and the up-down control shows it as the Decimal 15D.
        Assert.Equal(15D, main.updownTimeMin.Value)
        Assert.False(main.chkboxJobEnabled.Checked)
        Assert.False(main.chkboxEmptyEmail.Checked)
        Assert.True(main.chkbxPreview.Checked)
        Assert.Equal("Service is currently running", main.lblServiceStatus.Text)
        Assert.EndsWith("\Run.png", main.picboxServiceStatus.ImageLocation)
        Assert.False(main.tblPanelJobs.Enabled)
        Assert.False(main.grpbxJobSettings.Enabled)
        main.Close()

        ServiceControlManager.Main({"stop", Machine.ServiceName})
        ' The status is read again when a new window opens, so a stopped service now leaves
        ' editing open.
        main = Start(settings)
        Assert.Equal("Service is currently stopped", main.lblServiceStatus.Text)
        Assert.EndsWith("\Stop.png", main.picboxServiceStatus.ImageLocation)
        Assert.True(main.tblPanelJobs.Enabled)
        main.Close()

        ' With no service installed the jobs are listed all the same, and editing is open.
        Dim services As String = Environment.GetEnvironmentVariable("WATCHTHIS_SCM_DIR")
        Environment.SetEnvironmentVariable("WATCHTHIS_SCM_DIR", IO.Path.Combine(Machine.Folder, "none"))
        Try
            main = Start(settings)
        Finally
            Environment.SetEnvironmentVariable("WATCHTHIS_SCM_DIR", services)
        End Try
        Assert.Equal({"Alpha", "Beta"}, main.listbxGroups.Items.Cast(Of String))
        Assert.Equal("Service is currently stopped", main.lblServiceStatus.Text)
        Assert.True(main.tblPanelJobs.Enabled)
        main.Close()
    End Sub

    <Fact>
    Public Sub EditingButtonsStopAndStartTheService()
        ServiceControlManager.Main({"start", Machine.ServiceName})
        Dim main As WatchThis.Form1 = Start(Saved("Alpha"))

        ' The handler is armed before the click because the warning is modal and PerformClick does
        ' not return until the warning is answered.
        Answer(Of WatchThis.editSettingsWarning)(Sub(dialog) dialog.btnOKEdit.PerformClick())
        main.btnStopService.PerformClick()
        Assert.Equal("Stopped", Machine.Status)
        Assert.True(main.tblPanelJobs.Enabled)
        Assert.Equal("Edit Settings: Currently editing", main.lblEditSettings.Text)

        main.btnStartService.PerformClick()
        Assert.Equal("Running", Machine.Status)
        Assert.False(main.tblPanelJobs.Enabled)
        Assert.Equal("Service is currently running", main.lblServiceStatus.Text)
        main.Close()
        ServiceControlManager.Main({"stop", Machine.ServiceName})
    End Sub
End Class
