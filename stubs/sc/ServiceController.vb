' Stand-in for the Windows Service Control Manager: the ServiceController that the desktop program
' uses in place of Mono's, whose Status and ExecuteCommand throw on Linux. It talks to the host in
' ServiceControlManager.vb through plain files in one folder (WATCHTHIS_SCM_DIR, default
' /tmp/watchthis-scm): NAME.exe (the registered exe), NAME.pid and NAME.state (written by the host)
' and NAME.ctl.* (one control each, read and deleted by the host).
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        Paused = 7
    End Enum

    Public Class TimeoutException
        Inherits System.Exception
    End Class

    Public Class ServiceController
        Private ReadOnly name As String

        Public Sub New(ByVal name As String)
            Me.name = name
        End Sub

        Friend Shared ReadOnly Property Folder As String
            Get
                Dim dir As String = Environment.GetEnvironmentVariable("WATCHTHIS_SCM_DIR")
                If String.IsNullOrEmpty(dir) Then dir = "/tmp/watchthis-scm"
                IO.Directory.CreateDirectory(dir)
                Return dir
            End Get
        End Property

        Friend Shared Function FileOf(ByVal name As String, ByVal kind As String) As String
            Return IO.Path.Combine(Folder, name & "." & kind)
        End Function

        ''' <summary>
        ''' The state the host last recorded; a host that is not alive reads as Stopped.
        ''' </summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If Not IO.File.Exists(FileOf(name, "exe")) Then Throw New InvalidOperationException("Service " & name & " was not found.")
                Try
                    If Process.GetProcessById(CInt(IO.File.ReadAllText(FileOf(name, "pid")))).HasExited Then Return ServiceControllerStatus.Stopped
                    Return CType([Enum].Parse(GetType(ServiceControllerStatus), IO.File.ReadAllText(FileOf(name, "state"))), ServiceControllerStatus)
                Catch ex As Exception
                    Return ServiceControllerStatus.Stopped
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Starts a host process that runs the registered exe through its own Main.
        ''' </summary>
        Public Sub Start()
            If Status <> ServiceControllerStatus.Stopped Then Throw New InvalidOperationException("Service " & name & " is already running.")
            For Each control As String In IO.Directory.GetFiles(Folder, name & ".ctl.*")
                IO.File.Delete(control)
            Next
            IO.File.WriteAllText(FileOf(name, "state"), ServiceControllerStatus.StartPending.ToString)
            Dim host As New ProcessStartInfo("mono", """" & GetType(ServiceController).Assembly.Location & """ host " & name)
            host.UseShellExecute = False
            IO.File.WriteAllText(FileOf(name, "pid"), Process.Start(host).Id.ToString)
        End Sub

        Public Sub [Stop]()
            Send("stop")
        End Sub

        Public Sub ExecuteCommand(ByVal command As Integer)
            Send(command.ToString)
        End Sub

        Friend Sub Send(ByVal control As String)
            If Status = ServiceControllerStatus.Stopped Then Throw New InvalidOperationException("Service " & name & " is not running.")
            IO.File.WriteAllText(FileOf(name, "ctl." & DateTime.UtcNow.Ticks.ToString("D19") & "." & Guid.NewGuid.ToString("N")), control)
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
            Dim watch As Stopwatch = Stopwatch.StartNew
            Do Until Status = desiredStatus
                If watch.Elapsed > timeout Then Throw New TimeoutException
                Threading.Thread.Sleep(50)
            Loop
        End Sub
    End Class

End Namespace
