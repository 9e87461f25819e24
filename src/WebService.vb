Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading.Tasks
Imports DraraLia.Notifications.Models

''' <summary>
''' Calls out of the program: the system browser, the error log, and the small web service the
''' older tray alerter (frmAlert) polls. Each service call is one POST to
''' gMainDomain/evlatro/webservices/&lt;name&gt;.aspx with the operator's credentials as form fields,
''' through the proxy in gProxy* when gProxyIP1 is set. The reply is plain text: a number on the
''' first line, an optional alert text on the next lines. Result codes handed back: 0 reply read,
''' 1 no credentials, 2 login refused, 4 service unreachable (error reply or no number),
''' 13 connection failed, -1/-2 the service's own refusals of a login.
''' </summary>
Public Module WebService

#Region " Browser and log "
    ''' <summary>
    ''' Opens url in the system browser. name is the old browser-window name; the system browser
    ''' has none, so it only goes into the log when the start fails.
    ''' </summary>
    Public Sub LaunchBrowseWindow(url As String, name As String)
        Try
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' Mono's shell execute does not reach the desktop's opener, so it is called by name.
                Process.Start("xdg-open", """" & url & """")
            Else
                Process.Start(url)
            End If
        Catch ex As Exception
            LogError("Alerter", ex.ToString, ex.Message, ex.Source & " | WebService.LaunchBrowseWindow " & url & " " & name)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one log entry with the application, source, message, OS and details.
    ''' </summary>
    Public Sub LogError(sApp As String, sDetails As String, sMessage As String, sSource As String)
        Main.LogIT(sApp & " | " & sSource & " | " & sMessage & " | " & Main.GetOSInfo() & " | " & sDetails)
    End Sub
#End Region

#Region " Service calls (frmAlert) "
    ''' <summary>
    ''' Checks gUserName/gPassword. True (code 0) sets gOperatorID from the reply and bLoggedIN.
    ''' </summary>
    Public Function ValidateLogin(ByRef code As Integer) As Boolean
        If String.IsNullOrEmpty(gUserName) OrElse String.IsNullOrEmpty(gPassword) Then
            code = 1
            Return False
        End If
        Dim text As String = Nothing
        Dim operatorId As Integer = Ask("ValidateLogin", code, text)
        If code <> 0 Then
            code = 4
        ElseIf operatorId > 0 Then
            gOperatorID = operatorId
            bLoggedIN = True
            Return True
        ElseIf operatorId = -1 OrElse operatorId = -2 Then
            code = operatorId
        Else
            code = 2
        End If
        Return False
    End Function

    ''' <summary>
    ''' Sets the operator online on the service; True when it answers 1.
    ''' </summary>
    Public Function LogMeOn() As Boolean
        Dim code As Integer, text As String = Nothing
        Return Ask("LogMeOn", code, text) = 1 AndAlso code = 0
    End Function

    ''' <summary>
    ''' Sets the operator offline on the service; True when it answers 1.
    ''' </summary>
    Public Function LogMeOff() As Boolean
        Dim code As Integer, text As String = Nothing
        Return Ask("LogMeOff", code, text) = 1 AndAlso code = 0
    End Function

    Public Function IsOperatorOnline(ByRef code As Integer) As Boolean
        Dim text As String = Nothing
        Return Ask("IsOperatorOnline", code, text) = 1 AndAlso code = 0
    End Function

    ''' <summary>
    ''' The reply's number says what waits: 1 a chat, 2 a callback request, 3 a ticket (shown only
    ''' when ticket alerts are on), 0 nothing.
    ''' </summary>
    Public Function HasNewChatsCallsTickets(ByRef code As Integer) As Boolean
        Dim text As String = Nothing
        Return AlertChatsCallsTickets(Ask("HasNewChatsCallsTickets", code, text), code, text)
    End Function

    ''' <summary>
    ''' The same check as HasNewChatsCallsTickets with the request on a background task; the alert
    ''' is raised back on the calling (UI) thread.
    ''' </summary>
    Public Async Function HasNewChatsCallsTicketsAsync() As Task(Of Boolean)
        Try
            Dim code As Integer, text As String = Nothing
            Dim kind As Integer = Await Task.Run(Function() Ask("HasNewChatsCallsTickets", code, text))
            Return AlertChatsCallsTickets(kind, code, text)
        Catch ex As Exception
            LogError("Alerter", ex.ToString, ex.Message, ex.Source & " | WebService.HasNewChatsCallsTicketsAsync")
            Return False
        End Try
    End Function

    Public Function HasNewChatterMessages(ByRef code As Integer) As Boolean
        Return HasNews("HasNewChatterMessages", code, LinkType.ChatterMessage, AlertWav.NewMessage, Main.NotificationType.NewChatterMessage)
    End Function

    Public Function HasNewOperatorMessages(ByRef code As Integer) As Boolean
        Return HasNews("HasNewOperatorMessages", code, LinkType.OperatorMessage, AlertWav.Whisper, Main.NotificationType.NewOperatorMessage)
    End Function

    Public Function HasNewVisitors(ByRef code As Integer) As Boolean
        Return HasNews("HasNewVisitors", code, LinkType.Visitor, AlertWav.Optoop, Main.NotificationType.NewVisitor)
    End Function

    Public Function HasNewAnnouncements(ByRef code As Integer) As Boolean
        Return HasNews("HasNewAnnouncements", code, LinkType.Announcement, AlertWav.Bells, Main.NotificationType.NewAnnouncement)
    End Function

    ''' <summary>
    ''' Fetches today's statistics and announces them; the reply's text is the alert's text.
    ''' </summary>
    Public Sub TodayStats()
        Dim code As Integer, text As String = Nothing
        Ask("TodayStats", code, text)
        If code <> 0 Then Return
        Alert(LinkType.Stats, AlertWav.Space, Main.NotificationType.TodayStats, text)
    End Sub

    Private Function AlertChatsCallsTickets(kind As Integer, code As Integer, text As String) As Boolean
        If code <> 0 Then Return False
        Select Case kind
            Case 1
                Alert(LinkType.Chat, AlertWav.Space, Main.NotificationType.NewChat, text)
            Case 2
                Alert(LinkType.Call, AlertWav.Bells, Main.NotificationType.NewCall, text)
            Case 3
                If gNewTicketAlert = 0 Then Return False
                Alert(LinkType.Ticket, AlertWav.TicketResponse, Main.NotificationType.NewTicket, text)
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' A count above 0 in the reply raises the alert and returns True.
    ''' </summary>
    Private Function HasNews(name As String, ByRef code As Integer, link As LinkType, wav As AlertWav, kind As Main.NotificationType) As Boolean
        Dim text As String = Nothing
        If Ask(name, code, text) <= 0 OrElse code <> 0 Then Return False
        Alert(link, wav, kind, text)
        Return True
    End Function

    ''' <summary>
    ''' Raises an older-style alert the way frmAlert does: gLinkType and gAlertWav, then Notify.
    ''' </summary>
    Private Sub Alert(link As LinkType, wav As AlertWav, kind As Main.NotificationType, text As String)
        gLinkType = link
        gAlertWav = wav
        Main.Notify(kind, text)
    End Sub

    ''' <summary>
    ''' One service call: the reply's first-line number (0 on failure, with code 4 or 13) and its
    ''' remaining text in text.
    ''' </summary>
    Private Function Ask(name As String, ByRef code As Integer, ByRef text As String) As Integer
        text = ""
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create(gMainDomain & "/evlatro/webservices/" & name & ".aspx"), HttpWebRequest)
            request.Method = "POST"
            request.Timeout = 15000
            request.ContentType = "application/x-www-form-urlencoded"
            If Not String.IsNullOrEmpty(gProxyIP1) Then request.Proxy = ServiceProxy()
            Dim form As Byte() = Encoding.UTF8.GetBytes("username=" & Uri.EscapeDataString(gUserName) &
                                                        "&password=" & Uri.EscapeDataString(gPassword) &
                                                        "&operatorid=" & gOperatorID)
            request.ContentLength = form.Length
            Using body As Stream = request.GetRequestStream()
                body.Write(form, 0, form.Length)
            End Using
            Dim reply As String
            Using response As WebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
                reply = reader.ReadToEnd().Trim()
            End Using
            Dim lines As String() = reply.Split(New Char() {ControlChars.Lf}, 2)
            Dim number As Integer
            If Not Integer.TryParse(lines(0).Trim(), number) Then
                code = 4
                Return 0
            End If
            If lines.Length > 1 Then text = lines(1).Trim()
            code = 0
            Return number
        Catch ex As WebException
            ' An error reply means the service is there but failed the call; none means no connection.
            code = If(ex.Response Is Nothing, 13, 4)
            LogError("Alerter", ex.ToString, ex.Message, ex.Source & " | WebService." & name)
        Catch ex As Exception
            code = 13
            LogError("Alerter", ex.ToString, ex.Message, ex.Source & " | WebService." & name)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The proxy gProxyIP1..4:gProxyPort, with gProxyUserName/gProxyPassword/gProxyDomain when a
    ''' user name is set.
    ''' </summary>
    Private Function ServiceProxy() As WebProxy
        Dim address As String = gProxyIP1 & "." & gProxyIP2 & "." & gProxyIP3 & "." & gProxyIP4
        Dim proxy As New WebProxy(If(String.IsNullOrEmpty(gProxyPort), address, address & ":" & gProxyPort))
        If Not String.IsNullOrEmpty(gProxyUserName) Then
            proxy.Credentials = New NetworkCredential(gProxyUserName, gProxyPassword, gProxyDomain)
        End If
        Return proxy
    End Function
#End Region

End Module
