Namespace CommonClasses

    ''' <summary>
    ''' One recipient address of a job, kept in emailAddresses.
    ''' </summary>
    Public Class EmailClass
        Public email As String
    End Class

End Namespace
