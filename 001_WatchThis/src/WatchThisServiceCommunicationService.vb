' A remoting object that another process calls through the shared CommunicationService interface
' to show send results and an email preview in this program's UI. Each method first re-invokes
' itself on the thread of the shared window control and only then touches forms. The window
' control must be assigned before either method is called.
Imports System
Imports System.Windows.Forms
Imports WatchThisSharedInterface

Public Class WatchThisServiceCommunicationService
    Inherits MarshalByRefObject
    Implements CommunicationService
    ''' <summary>
    ''' Replaced on every previewEmails call by a freshly deserialized copy.
    ''' </summary>
    Dim watchGroup As New WatchGroupClass
    ''' <summary>
    ''' The window whose thread shows this object's dialogs, set by Form1 before it asks the service
    ''' for a check: remoting calls arrive on their own thread, and Mono's forms crash when two threads draw.
    ''' </summary>
    Public Shared window As Control

    Public Function sendErrorCode(ByVal errorcode As Integer) As Integer Implements WatchThisSharedInterface.CommunicationService.sendErrorCode
        ' Invoke blocks until the re-entered call finishes on the UI thread. There InvokeRequired
        ' is False, so the recursion stops after one hop, and CInt unboxes the Integer that comes
        ' back.
        If window.InvokeRequired Then Return CInt(window.Invoke(New Func(Of Integer, Integer)(AddressOf sendErrorCode), errorcode))

        ' Codes 0 and 4 share the success text, and -1, -2 and -999 share the failure text. Any
        ' unlisted code shows nothing.
        Select Case errorcode

            Case 1
                MsgBox("Please add job, folder, and email information.", MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly, "Send Email")
            Case 2
                MsgBox("Some mail could not be sent. One or more jobs have no folders to watch indicated. Please check jobs and try again.", MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly, "Send Email")
            Case 3
                MsgBox("Some mail could not be sent. One or more jobs have no email address indicated. Please check jobs and try again.", MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly, "Send Email")
            Case 4
                MsgBox("Mail sent. Enabled watched folders with no changes will send according to preference marked on checkbox.", MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly, "Send Email")
            Case 0
                MsgBox("Mail sent. Enabled watched folders with no changes will send according to preference marked on checkbox.", MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly, "Send Email")
            Case -1
                MsgBox("Could not send emails. Check settings and addresses then please try again.", MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly, "Send Email")
            Case -2
                MsgBox("Could not send emails. Check settings and addresses then please try again.", MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly, "Send Email")
            Case -999
                MsgBox("Could not send emails. Check settings and addresses then please try again.", MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly, "Send Email")
        End Select

        ' The caller always gets 0, which tells it only that the message was dismissed.
        Return 0
    End Function

    Public Function previewEmails() As Boolean Implements WatchThisSharedInterface.CommunicationService.previewEmails
        If window.InvokeRequired Then Return CBool(window.Invoke(New Func(Of Boolean)(AddressOf previewEmails)))

        Try
            ' The groups are reloaded from storage on each call, so the preview reflects the
            ' latest saved settings.
            watchGroup = WatchGroupClass.DeserializeGroups

            If watchGroup.seePreview = True Then


                Dim timeNow As String = DateTime.Now.ToString
                If watchGroup.GroupsInWatch.Count > 0 Then
                    Dim newPreview As New previewEmail(watchGroup.GroupsInWatch, timeNow)
                    ' ShowDialog blocks until the preview closes, and the result is read before
                    ' the form is disposed.
                    Dim dResult As DialogResult = newPreview.ShowDialog()
                    newPreview.Dispose()

                    If dResult = DialogResult.OK Then
                        Return True

                    Else
                        Return False

                    End If

                End If

            End If

        Catch ex As Exception

        End Try
        ' This is reached when the preview is turned off, when there are no groups, or when
        ' loading or showing threw. The caller sees all of these the same way as a declined
        ' preview.
        Return False
    End Function
End Class
