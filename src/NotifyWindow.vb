Imports DraraLia.Notifications.Models

''' <summary>
''' The alert pop-up: a small top-most window over the tray in the notification's colour, with
''' its Link as the title and its Body as the text. A click on either raises TitleClicked or
''' TextClicked (sender = this window) and closes it; otherwise closeTimer closes it.
''' </summary>
Public Class NotifyWindow

    Public Event TitleClicked As EventHandler
    Public Event TextClicked As EventHandler

    Private ReadOnly _notification As Notification

    Public Sub New(notification As Notification)
        InitializeComponent()
        _notification = notification
        lblTitle.Text = notification.Link
        lblBody.Text = notification.Body
    End Sub

    ''' <summary>
    ''' The "area.event" kind, e.g. "call.operator_transfer".
    ''' </summary>
    Public ReadOnly Property NotificationType As String
        Get
            Return _notification.Type
        End Get
    End Property

    Public ReadOnly Property NotificationKey As String
        Get
            Return _notification.Key
        End Get
    End Property

    ''' <summary>
    ''' The pop-up must not take the focus: NotificationHandler.PostNotifyAction asks right after
    ''' Notify whether the program is the active window.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Shows the pop-up over the tray and starts the timer that closes it.
    ''' </summary>
    Public Sub Notify()
        Dim back As Color = _notification.Color
        Me.BackColor = back
        ' Dark text on light colours, white text on dark ones (perceived brightness).
        Me.ForeColor = If(back.R * 299 + back.G * 587 + back.B * 114 > 150000, Color.Black, Color.White)
        Main.AlignOverTray(Me)
        Me.Show()
        closeTimer.Start()
    End Sub

    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click
        RaiseEvent TitleClicked(Me, EventArgs.Empty)
        Me.Close()
    End Sub

    Private Sub lblBody_Click(sender As Object, e As EventArgs) Handles lblBody.Click
        RaiseEvent TextClicked(Me, EventArgs.Empty)
        Me.Close()
    End Sub

    Private Sub closeTimer_Tick(sender As Object, e As EventArgs) Handles closeTimer.Tick
        closeTimer.Stop()
        Me.Close()
    End Sub

End Class
