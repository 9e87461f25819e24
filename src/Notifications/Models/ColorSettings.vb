' Describes a notification's text and background colours, each as separate integer red, green and
' blue channels.
Namespace Notifications.Models
Public Class ColorSettings
    Public Property Txt() As ExtColor
    Public Property Bg() As ExtColor
End Class

Public Class ExtColor
    Public Property R() As Integer
    Public Property G() As Integer
    Public Property B() As Integer
End Class

End Namespace
