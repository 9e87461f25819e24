' Models a raw notification with key, type, event and nested display attributes.
' TransformNotification reads these same fields straight from the JSON object instead of through
' this model.
Imports Newtonsoft.Json.Linq

Namespace Notifications.Models
Public Class ExtNotification
    Public Key As String
    Public Type As String
    Public [Event] As String
    Public Attributes As NotificationAttributes
End Class

Public Class NotificationAttributes
    Public Icon As String
    Public Title As String
    Public Subtitle As String
    Public Body As String
    Public Property Colors() As ColorSettings
End Class
End Namespace
