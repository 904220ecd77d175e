Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' A small SMTP server on 127.0.0.1 for the tests: it takes every message, with or without
''' AUTH PLAIN or LOGIN, and keeps what it received.
''' </summary>
Public Class SmtpServer
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system choose a free port, and Port reads the one it chose.
    ''' </summary>
    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)
    ''' <summary>
    ''' Each entry holds one message's DATA lines, without the closing dot, each ended with a line
    ''' break.
    ''' </summary>
    Public ReadOnly Messages As New Concurrent.ConcurrentQueue(Of String)
    ''' <summary>
    ''' Each entry is the user and password separated by one space, whichever AUTH kind the client
    ''' used.
    ''' </summary>
    Public ReadOnly Logins As New Concurrent.ConcurrentQueue(Of String)

    Public Sub New()
        listener.Start()
        ' The thread runs in the background so that it never keeps the test process alive.
        Dim serve As New Threading.Thread(AddressOf Accept) With {.IsBackground = True}
        serve.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>Waits up to the given seconds for the count of messages.</summary>
    Public Function WaitFor(ByVal count As Integer, ByVal seconds As Double) As String()
        Pump(Function() Messages.Count >= count, seconds)
        Return Messages.ToArray
    End Function

    Private Sub Accept()
        Try
            ' The loop ends only when Dispose stops the listener. AcceptTcpClient then throws, and
            ' the filtered Catch swallows that.
            Do
                Dim client As TcpClient = listener.AcceptTcpClient()
                ' Each connection gets its own pool thread, so several clients can talk to the
                ' server at once.
                Threading.ThreadPool.QueueUserWorkItem(Sub() Talk(client))
            Loop
        Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is InvalidOperationException
        End Try
    End Sub

    Private Sub Talk(ByVal client As TcpClient)
        Try
            ' A client that drops mid-conversation raises IOException, which ends only that
            ' conversation.
            Converse(client)
        Catch ex As IO.IOException
        End Try
    End Sub

    Private Sub Converse(ByVal client As TcpClient)
        Using client
            Dim reader As New IO.StreamReader(client.GetStream)
            ' SMTP needs CRLF line ends, and AutoFlush sends each reply before the next read waits
            ' on the client.
            Dim writer As New IO.StreamWriter(client.GetStream) With {.AutoFlush = True, .NewLine = vbCrLf}
            writer.WriteLine("220 localhost")
            Do
                Dim line As String = reader.ReadLine
                If line Is Nothing Then Return
                ' Commands are matched on their first word, whatever its case.
                Dim verb As String = line.Split(" "c)(0).ToUpperInvariant
                If verb = "EHLO" Then
                    ' This is a two-line reply: "250-" continues it and "250 " ends it. It
                    ' advertises both AUTH kinds the server handles.
                    writer.WriteLine("250-localhost" & vbCrLf & "250 AUTH PLAIN LOGIN")
                ElseIf line.StartsWith("AUTH PLAIN", StringComparison.OrdinalIgnoreCase) Then
                    ' The third word is the base64 credentials. For example, NUL "bob" NUL "pw"
                    ' becomes " bob pw" after the NULs are replaced with spaces, and Trim leaves
                    ' "bob pw".
                    Logins.Enqueue(Text.Encoding.UTF8.GetString(Convert.FromBase64String(line.Split(" "c)(2))).Replace(ChrW(0), " ").Trim)
                    writer.WriteLine("235 OK")
                ElseIf line.StartsWith("AUTH LOGIN", StringComparison.OrdinalIgnoreCase) Then
                    ' The server sends two fixed base64 prompts, and the client answers each with
                    ' one base64 line: first the user, then the password.
                    writer.WriteLine("334 VXNlcm5hbWU6")
                    Dim user As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(reader.ReadLine))
                    writer.WriteLine("334 UGFzc3dvcmQ6")
                    Logins.Enqueue(user & " " & Text.Encoding.UTF8.GetString(Convert.FromBase64String(reader.ReadLine)))
                    writer.WriteLine("235 OK")
                ElseIf verb = "DATA" Then
                    writer.WriteLine("354 go on")
                    Dim message As New Text.StringBuilder
                    Dim data As String = reader.ReadLine
                    ' A line holding only a dot ends the message, and so does a closed stream.
                    While data IsNot Nothing AndAlso data <> "."
                        message.AppendLine(data)
                        data = reader.ReadLine
                    End While
                    Messages.Enqueue(message.ToString)
                    writer.WriteLine("250 OK")
                ElseIf verb = "QUIT" Then
                    writer.WriteLine("221 bye")
                    Return
                Else
                    ' Every other command, such as MAIL FROM or RCPT TO, is simply accepted.
                    writer.WriteLine("250 OK")
                End If
            Loop
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
    End Sub
End Class

''' <summary>
''' An HTTP proxy on 127.0.0.1 that answers every request with the same text, so the update check
''' reaches no real host.
''' </summary>
Public Class VersionProxy
    Implements IDisposable

    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)

    Public Sub New(ByVal version As String)
        listener.Start()
        ' Requests that use the default proxy come here, so any URL the update check asks for gets
        ' the version text back.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Dim serve As New Threading.Thread(Sub()
                                              Try
                                                  Do
                                                      Using client As TcpClient = listener.AcceptTcpClient()
                                                          Dim reader As New IO.StreamReader(client.GetStream)
                                                          ' Skips the request line and headers up to the blank
                                                          ' line. In VB a Nothing string equals "", so a
                                                          ' closed stream also ends the loop.
                                                          While reader.ReadLine() <> ""
                                                          End While
                                                          ' Content-Length is the character count, which
                                                          ' equals the byte count for ASCII text. For example,
                                                          ' "1.2.3" gives 5.
                                                          Dim answer As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: " & version.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & version)
                                                          client.GetStream.Write(answer, 0, answer.Length)
                                                      End Using
                                                  Loop
                                              Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is InvalidOperationException
                                              End Try
                                          End Sub) With {.IsBackground = True}
        serve.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
        ' The default proxy is pointed at another local port rather than cleared, so requests made
        ' after a test still go to no real host.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9")
    End Sub
End Class
