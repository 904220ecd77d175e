''' <summary>
''' Tells the user that a newer version is available; OK closes it.
''' </summary>
Public Class updateVersion

End Class
