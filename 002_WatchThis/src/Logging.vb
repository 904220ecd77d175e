''' <summary>
''' Writes the service's errors to the event log.
''' </summary>
Public Class Logging
    Public Shared Sub WriteEvent(ByVal message As String, ByVal source As String, ByVal type As EventLogEntryType, ByVal logName As String)
        If Not EventLog.SourceExists(source) Then EventLog.CreateEventSource(source, logName)
        EventLog.WriteEntry(source, message, type)
    End Sub
End Class
