' Stand-in for the Windows Service Control Manager: a command line in the manner of Windows' sc
' (create, start, stop, pause, continue, query, control) and the host that runs a registered
' service exe through its own Main, as Mono's mono-service does. ServiceBase.Run hands the services
' to the internal static field ServiceBase.RunService when it is set; the host sets it, starts the
' services and carries out the controls that ServiceController leaves in the folder.
Imports System.ServiceProcess

Public Module ServiceControlManager

    Private hostedName As String

    Public Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.WriteLine("usage: sc create NAME EXE | start NAME | stop NAME | pause NAME | continue NAME | query NAME | control NAME N")
            Return 1
        End If
        Dim controller As New ServiceController(args(1))
        Try
            Select Case args(0)
                Case "create"
                    IO.File.WriteAllText(ServiceController.FileOf(args(1), "exe"), IO.Path.GetFullPath(args(2)))
                Case "start"
                    controller.Start()
                    controller.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                Case "stop"
                    controller.Stop()
                    controller.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                Case "pause", "continue"
                    controller.Send(args(0))
                Case "control"
                    controller.ExecuteCommand(CInt(args(2)))
                Case "host"
                    Host(args(1))
                    Return 0
            End Select
            Console.WriteLine("SERVICE_NAME: " & args(1) & "  STATE: " & controller.Status.ToString)
            Return 0
        Catch ex As Exception
            Console.WriteLine("sc: " & ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Runs the registered exe's Main in a domain of its own, so that the exe is that domain's entry
    ''' assembly (My.Application.Info reads it); its ServiceBase.Run comes back to RunServices.
    ''' </summary>
    Private Sub Host(ByVal name As String)
        hostedName = name
        Dim domain As AppDomain = AppDomain.CreateDomain(name)
        domain.SetData("service", name)
        domain.DoCallBack(AddressOf HandOver)
        Try
            domain.ExecuteAssembly(IO.File.ReadAllText(ServiceController.FileOf(name, "exe")))
        Finally
            SetState(ServiceControllerStatus.Stopped)
        End Try
    End Sub

    ''' <summary>
    ''' Runs in the service's domain and sets ServiceBase.RunService there.
    ''' </summary>
    Private Sub HandOver()
        hostedName = CStr(AppDomain.CurrentDomain.GetData("service"))
        Dim runService As FieldInfo = Type.GetType("System.ServiceProcess.ServiceBase, System.ServiceProcess, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a").GetField("RunService", BindingFlags.Static Or BindingFlags.NonPublic)
        runService.SetValue(Nothing, [Delegate].CreateDelegate(runService.FieldType, GetType(ServiceControlManager).GetMethod("RunServices")))
    End Sub

    Private Sub SetState(ByVal state As ServiceControllerStatus)
        IO.File.WriteAllText(ServiceController.FileOf(hostedName, "state"), state.ToString)
    End Sub

    Private Sub Invoke(ByVal services() As Object, ByVal method As String, ParamArray args() As Object)
        For Each service As Object In services
            service.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(service, args)
        Next
    End Sub

    Public Sub RunServices(ByVal services() As Object)
        Invoke(services, "OnStart", New Object() {New String() {}})
        SetState(ServiceControllerStatus.Running)
        Do
            For Each controlFile As String In IO.Directory.GetFiles(ServiceController.Folder, hostedName & ".ctl.*").OrderBy(Function(f) f)
                Dim control As String = IO.File.ReadAllText(controlFile)
                IO.File.Delete(controlFile)
                Select Case control
                    Case "stop"
                        Invoke(services, "OnStop")
                        Exit Sub
                    Case "pause"
                        Invoke(services, "OnPause")
                        SetState(ServiceControllerStatus.Paused)
                    Case "continue"
                        Invoke(services, "OnContinue")
                        SetState(ServiceControllerStatus.Running)
                    Case Else
                        Invoke(services, "OnCustomCommand", CInt(control))
                End Select
            Next
            Threading.Thread.Sleep(100)
        Loop
    End Sub

End Module
