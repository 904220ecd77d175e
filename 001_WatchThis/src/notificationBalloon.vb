''' <summary>
''' A small borderless top-most window near the lower right of the screen that shows a message
''' and closes itself after AutoCloseDelay seconds.
''' </summary>
Public Class notificationBalloon
    Public AutoCloseDelay As Integer = 3

    Public Overloads Sub Show(ByVal text As String)
        lblMessage.Text = text
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.Location = New Point(area.Right - Me.Width - 10, area.Bottom - Me.Height - 10)
        closeTimer.Interval = AutoCloseDelay * 1000
        closeTimer.Start()
        MyBase.Show()
    End Sub

    Private Sub closeTimer_Tick(sender As Object, e As EventArgs) Handles closeTimer.Tick
        closeTimer.Stop()
        Me.Close()
    End Sub
End Class
