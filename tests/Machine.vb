''' <summary>
''' What the programs find on a user's machine, set up once for all tests: the stand-in service
''' manager's folder, Mono's local event log, the settings file (kept and put back afterwards),
''' a proxy that answers no update check, and the service registered with the stand-in.
''' </summary>
Public Class Machine
    Implements IDisposable

    Public Const ServiceName As String = "WatchThis_WindowsService"
    Public Shared ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath, "watchthis-tests")
    Public Shared ReadOnly EventFolder As String = IO.Path.Combine(Folder, "events")
    Private ReadOnly saved As Byte()

    Public Sub New()
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
        IO.Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("WATCHTHIS_SCM_DIR", IO.Path.Combine(Folder, "scm"))
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & EventFolder)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
        If IO.File.Exists(WatchGroupClass.settingsPath) Then saved = IO.File.ReadAllBytes(WatchGroupClass.settingsPath)
        ServiceControlManager.Main({"create", ServiceName, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ServiceName & ".exe")})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Status() <> "Stopped" Then ServiceControlManager.Main({"stop", ServiceName})
        If saved IsNot Nothing Then IO.File.WriteAllBytes(WatchGroupClass.settingsPath, saved) Else IO.File.Delete(WatchGroupClass.settingsPath)
    End Sub

    ''' <summary>The service's state as the stand-in reports it.</summary>
    Public Shared Function Status() As String
        Dim controller As Object = Activator.CreateInstance(GetType(ServiceControlManager).Assembly.GetType("System.ServiceProcess.ServiceController"), ServiceName)
        Return controller.Status.ToString
    End Function
End Class

''' <summary>
''' Every test leaves the service stopped, whatever its asserts did.
''' </summary>
Public MustInherit Class WatchThisTest
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        If Machine.Status <> "Stopped" Then ServiceControlManager.Main({"stop", Machine.ServiceName})
    End Sub
End Class

<CollectionDefinition("WatchThis")>
Public Class WatchThisCollection
    Implements ICollectionFixture(Of Machine)
End Class
