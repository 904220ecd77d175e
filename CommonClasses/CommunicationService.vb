Namespace WatchThisSharedInterface

    ''' <summary>
    ''' What the service calls in the desktop program over IPC remoting.
    ''' </summary>
    Public Interface CommunicationService
        Function sendErrorCode(ByVal errorcode As Integer) As Integer
        Function previewEmails() As Boolean
    End Interface

End Namespace
