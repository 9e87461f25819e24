' Converts a raw notification JSON object into a Notification, deriving each field from the
' combined type string and the attributes object. The type is built first because the body, link
' text and sound all branch on it.
Imports System.Drawing
Imports Newtonsoft.Json.Linq
Imports DraraLia.Notifications.Models

Namespace Notifications
Public Class NotificationHelper


    Public Shared Function TransformNotification(jObj As JObject) As Notification
        ' Type joins type and event with a dot, so "chat" and "response" give "chat.response". A
        ' missing field becomes an empty part.
        Dim notification As Notification = New Notification() With {
            .Type = String.Format("{0}.{1}", jObj("type"), jObj("event")),
            .Key = jObj("key")
        }

        notification.Body = GetBody(notification.Type, jObj)
        notification.Link = GetLinkText(notification.Type, jObj)
        notification.Sound = GetSound(notification.Type)
        notification.Color = GetColor(jObj)

        Return notification
    End Function

    Private Shared Function GetBody(notType As String, jObj As JObject) As String
        If notType = "chat.operator_message" Then Return "You received a new message from an agent"
        Dim bodyToken As JToken = jObj("attributes")("body")
        ' A body with no child values, such as a plain string, falls back to the subtitle. A body
        ' object holding data returns that data, and any other body gives empty text.
        If bodyToken Is Nothing OrElse Not bodyToken.HasValues Then Return jObj("attributes")("subtitle")
        If Not (bodyToken("data")) Is Nothing Then Return bodyToken("data")
        Return ""
    End Function

    Private Shared Function GetColor(jObj As JObject) As Color
        If jObj("attributes")("colors") Is Nothing Then
            ' Without colours, the background defaults to yellow (red 255, green 255, blue 0).
            Return Color.FromArgb(255, 255, 0)
        End If
        Dim bg = jObj("attributes")("colors")("bg")
        Return Color.FromArgb(bg("r"), bg("g"), bg("b"))
    End Function

    Private Shared Function GetLinkText(type As String, jObj As JObject) As String
        Select Case type
            Case "chat.waiting_to_begin"
                Return "Incoming Chat"
            Case "chat.response"
                Return "New message in chat"
            Case "chat.opened_from_queue"
                Return "Visitor chat is queued to you"
            Case "chat.transferred"
                Return "Chat transfer"
            Case "chat.whisper_message"
                Return "Operator whispered in your chat"
            Case "chat.operator_message"
                Return "New operator message"
            Case Else
                ' All other types use the attributes title as the link text.
                Return jObj("attributes")("title")
        End Select
    End Function

    Private Shared Function GetSound(type As String) As AlertWav
        Select Case type
            Case "chat.operator_message"
                Return AlertWav.Optoop
            Case "chat.whisper_message"
                Return AlertWav.Whisper
            Case "chat.response"
                Return AlertWav.NewMessage
            Case "ticket.response"
                Return AlertWav.NewMessage
            Case "visitor.browsing_started"
                Return AlertWav.Bells
            Case Else
                ' Unlisted types, including chat.waiting_to_begin, use the Space sound, which
                ' plays notification.wav.
                Return AlertWav.Space
        End Select
    End Function

End Class
End Namespace
