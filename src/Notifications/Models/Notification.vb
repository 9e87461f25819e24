' Holds a transformed notification: the combined type, key, body text, link text that is spoken in
' voice mode, alert sound and background colour.
Imports System.Drawing

Namespace Notifications.Models
Public Class Notification
    Public Property Type As String
    Public Property Key() As String
    Public Property Body() As String
    Public Property Link() As String
    Public Property Sound() As AlertWav
    Public Property Color() As Color
End Class
End Namespace
