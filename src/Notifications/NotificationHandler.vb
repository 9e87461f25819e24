' Decides whether a parsed notification should appear, then shows it with sound or speech and
' updates application state around it. ShowMessage runs a fixed sequence: transform the JSON,
' filter it, record the chat time, show the window, then run follow-up actions such as starting
' the notify timer or updating call status. It reads and writes shared state on Main, so each
' filtering decision depends on what earlier notifications set.
Imports CefSharp
Imports Newtonsoft.Json.Linq
Imports DraraLia.Notifications.Models

Namespace Notifications
Public Class NotificationHandler

    Public Sub ShowMessage(jObj As JObject)
        Dim notification = NotificationHelper.TransformNotification(jObj)

        If Not DisplayNotification(notification) Then Return

        ' The chat timestamp is recorded before the window shows. Any notification in the next
        ' three seconds, including another chat, is then suppressed by DisplayNotification.
        PreNotifyAction(notification)
        Notify(notification)
        PostNotifyAction(notification)
    End Sub

    Private Function DisplayNotification(notification As Notification) As Boolean
        ' Make sure not to display notifications that are too close to start time
        If Now < Main.gStartTime Then Return False

        ' Make sure notifications are throttled after a chat notification
        If DateDiff(DateInterval.Second, Main.gLastChatNotification, Now) < 3 Then Return False

        ' Once both time checks pass, unlisted types such as call forwarding updates are always
        ' shown. For example, chat.response shows only when online and its alert setting is
        ' nonzero.
        Select Case notification.Type
            Case "chat.waiting_to_begin"
                Return Main.bOnline
            Case "visitor.browsing_started"
                ' By De Morgan this equals online And alert setting nonzero.
                Return Not (Not Main.bOnline Or Main.gNewVisitorAlert = 0)
            Case "chat.opened_from_queue"
                Return Main.bOnline
            Case "chat.response"
                Return Not (Not Main.bOnline Or Main.gWaitingForResponseAlert = 0)
            Case "call.created"
                Return Not Main.gNewCallAlert = 0
            Case "ticket.opened"
                Return Not Main.gNewTicketAlert = 0
            Case "ticket.response"
                Return Not Main.gNewTicketAlert = 0
        End Select

        Return True
    End Function

    Public Sub Notify(notification As Notification)

        Try

            Dim notifyWindow As NotifyWindow = New NotifyWindow(notification)
            AddHandler notifyWindow.TitleClicked, AddressOf NotificationTitleClick
            AddHandler notifyWindow.TextClicked, AddressOf NotificationTextClick
            ' Sound starts before the window appears, and in voice mode the link text, not the
            ' body, is spoken.
            NotifySound(notification.Link, notification.Sound)
            notifyWindow.Notify()

        Catch ex As Exception
            Main.LogIT(ex.Message.ToString)
        End Try

    End Sub

    Private Sub NotifySound(text As String, alertWav As AlertWav)
        Try
            If Main.gAlertType = Main.AlertType.Mute Then Exit Sub

            ' A wave file plays when voice mode is off, speech is unavailable, or Speak fails.
            ' OrElse skips Speak entirely unless both voice conditions hold.
            If Not (Main.gAlertType = Main.AlertType.Voice And Main.bSpeechAvailable) OrElse Not Speak(text) Then
                If alertWav = AlertWav.Space Then
                    Main.oSound.PlayWaveResource("notification.wav")
                ElseIf alertWav = AlertWav.NewMessage Then
                    Main.oSound.PlayWaveResource("bikebell.wav")
                ElseIf alertWav = AlertWav.Optoop Then
                    Main.oSound.PlayWaveResource("optoop.wav")
                ElseIf alertWav = AlertWav.Whisper Then
                    Main.oSound.PlayWaveResource("whisper.wav")
                Else
                    ' AlertWav.Bells and any unlisted value play bells.wav.
                    Main.oSound.PlayWaveResource("bells.wav")
                End If
            End If
        Catch ex As Exception
            Main.LogIT(ex.Message.ToString)
        End Try
    End Sub

    Private Function Speak(ByVal sayThis As String, Optional ByVal iFlag As SpeechLib.SpeechVoiceSpeakFlags = SpeechLib.SpeechVoiceSpeakFlags.SVSFlagsAsync) As Boolean
        Try
            If Not Main.gAlertType = Main.AlertType.Mute Then
                ' The voice is reselected on every call by index gSpeechSpeaker. An out-of-range
                ' index throws, so Speak returns False and a wave file plays instead.
                Main.oVoice.Voice = Main.oVoice.GetVoices("").Item(Main.gSpeechSpeaker) 'Change Voice
                ' With the default asynchronous flag, True means the speech was queued, not that
                ' it finished.
                Main.oVoice.Speak(sayThis, iFlag)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub PreNotifyAction(notification As Notification)
        If notification.Type = "chat.waiting_to_begin" Then
            Main.gLastChatNotification = Now
        End If
    End Sub

    Private Sub PostNotifyAction(notification As Notification)
        Select Case notification.Type
            Case "chat.waiting_to_begin"
                ' The timer starts only when the application is in the background and the timer is
                ' not already running, so repeated chats do not reset gNotifiedTimes.
                If Not WindowsObjects.ApplicationIsActivated() Then
                    If Not Main.chromiumBrowser.notifyTimer.Enabled Then

                        Main.gNotifiedTimes = 1
                        Main.chromiumBrowser.notifyTimer.Enabled = True
                    End If
                End If
            ' Every call forwarding state passes the notification key to UpdateCallStatus.
            Case "call.forward_connecting"
                Main.chromiumBrowser.UpdateCallStatus(notification.Key)
            Case "call.forward_connected"
                Main.chromiumBrowser.UpdateCallStatus(notification.Key)
            Case "call.forward_closed"
                Main.chromiumBrowser.UpdateCallStatus(notification.Key)
            Case "call.forward_failed"
                Main.chromiumBrowser.UpdateCallStatus(notification.Key)
            Case "call.forward_no_answer"
                Main.chromiumBrowser.UpdateCallStatus(notification.Key)

        End Select
    End Sub

    ''' <summary>
    ''' An operator transfer opens the call window first, and the panel launches in every case.
    ''' LaunchPanel always receives the inverse of isNewPanel.
    ''' </summary>
    Public Sub NotificationTitleClick(sender As Object, e As EventArgs)
        Dim notificationWindow As NotifyWindow = sender
        If notificationWindow.NotificationType = "call.operator_transfer" Then
            Main.chromiumBrowser.OpenCallWindow(notificationWindow.NotificationKey)
        End If
        If Main.isNewPanel Then
            Main.LaunchPanel(False)
        Else
            Main.LaunchPanel(True)
        End If
    End Sub

    ''' <summary>
    ''' Behaves exactly like a title click.
    ''' </summary>
    Sub NotificationTextClick(sender As Object, e As EventArgs)
        Dim notificationWindow As NotifyWindow = sender
        If notificationWindow.NotificationType = "call.operator_transfer" Then
            Main.chromiumBrowser.OpenCallWindow(notificationWindow.NotificationKey)
        End If
        If Main.isNewPanel Then
            Main.LaunchPanel(False)
        Else
            Main.LaunchPanel(True)
        End If
    End Sub

End Class
End Namespace
