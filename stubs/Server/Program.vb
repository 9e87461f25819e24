' Stands in for the live-chat service's web server (the service at gMainDomain): the update check,
' sign-in, the old and new operator panels with the operator's status and queued page events, the
' SSO provider's hand-off, log-off, a download, and the plain pages DraraLia opens. Its state
' (sessions, statuses, queued events) lives in memory for as long as it runs.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Serves each request on a thread-pool thread. Main reads the port and latest version, loads the
''' accounts, then loops on HttpListener.GetContext. Handle routes each request by its lower-cased
''' path, turns any exception into a 500 and closes the response in every case. A sign-in or SSO
''' hand-off maps a new random session id, sent as a cookie, to the user name, and later requests
''' find their user through that cookie. Every read or write of sessions, statuses and queued events
''' takes the one shared lock; a status defaults to offline, and queued events are removed once the
''' panel's poll takes them.
''' </summary>
Module Program

#Region " State "
    Private Const SessionCookie As String = "ASP.NET_SessionId"
    Private ReadOnly _gate As New Object
    ''' <summary>Read once at start, then only read.</summary>
    Private ReadOnly _accounts As New Dictionary(Of String, Account)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>Session id -> user name.</summary>
    Private ReadOnly _sessions As New Dictionary(Of String, String)
    ''' <summary>User name -> "1" online, "0" offline.</summary>
    Private ReadOnly _statuses As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>User name -> events waiting for a panel page with winApp bound.</summary>
    Private ReadOnly _events As New Dictionary(Of String, List(Of JToken))(StringComparer.OrdinalIgnoreCase)
    Private _latest As Version
    Private _base As String
#End Region

    ''' <summary>
    ''' One line of accounts.txt: name, password, panel ("console" old, "app" new), sso (yes/no).
    ''' </summary>
    Public Class Account
        Public Name As String
        Public Password As String
        Public Panel As String
        Public Sso As Boolean

        Public ReadOnly Property Landing As String
            Get
                Return If(Panel = "app", "/evlatro/app/", "/evlatro/console/?app=true")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Arguments: port [latestVersion]. The latest version defaults to 1.0.0, the program's own.
    ''' </summary>
    Function Main(args As String()) As Integer
        Dim port As Integer
        If args.Length < 1 OrElse Not Integer.TryParse(args(0), port) Then
            Console.Error.WriteLine("usage: mono Server.exe <port> [latestVersion]")
            Return 2
        End If
        _latest = New Version(If(args.Length > 1, args(1), "1.0.0"))
        LoadAccounts(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt"))

        _base = "http://127.0.0.1:" & port
        Dim listener As New HttpListener
        listener.Prefixes.Add(_base & "/")
        listener.Start()
        Console.WriteLine("listening on " & _base & "/")
        Do
            ThreadPool.QueueUserWorkItem(AddressOf Handle, listener.GetContext())
        Loop
    End Function

    Private Sub LoadAccounts(file As String)
        For Each line In System.IO.File.ReadAllLines(file)
            Dim f = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length < 4 OrElse f(0).StartsWith("#") Then Continue For
            _accounts(f(0)) = New Account With {.Name = f(0), .Password = f(1), .Panel = f(2).ToLowerInvariant(), .Sso = f(3).ToLowerInvariant() = "yes"}
        Next
    End Sub

#Region " Requests "
    Private Sub Handle(state As Object)
        Dim ctx As HttpListenerContext = state
        Dim req = ctx.Request, res = ctx.Response
        Try
            Route(req, res)
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            Try
                res.StatusCode = 500
            Catch
            End Try
        Finally
            res.Close()
        End Try
    End Sub

    Private Sub Route(req As HttpListenerRequest, res As HttpListenerResponse)
        Dim q = req.QueryString
        Dim p = req.Url.AbsolutePath.ToLowerInvariant()
        Select Case p
            Case "/evlatro/webservices/checkversion.aspx"
                Dim v As Version = Nothing
                ' Build metadata after "+" (as in "1.0.0+abc"; unescaped in a query it reads as a
                ' space) is not part of the version.
                If Version.TryParse(If(q("ver"), "").Split("+"c, " "c)(0), v) AndAlso v < _latest Then
                    Send(res, 200, "text/plain", "New version available: " & _latest.ToString())
                Else
                    Send(res, 200, "text/plain", "You are running the latest version (" & _latest.ToString() & ")")
                End If
            Case "/evlatro/console/lx.aspx"
                SignIn(req, res)
            Case "/evlatro/console", "/evlatro/app"
                Redirect(res, p & "/" & req.Url.Query)
            Case "/evlatro/console/", "/evlatro/console/default.aspx"
                Panel(req, res, False)
            Case "/evlatro/app/"
                Panel(req, res, True)
            Case "/evlatro/console/download.aspx"
                res.AddHeader("Content-Disposition", "attachment; filename=""transcript.txt""")
                Send(res, 200, "text/plain", "Chat transcript for " & If(CurrentUser(req), "(no session)") & ", " & Now.ToString("u") & vbCrLf)
            Case "/evlatro/webservices/status.aspx"
                SetStatus(req, res)
            Case "/evlatro/webservices/events.aspx"
                TakeEvents(req, res)
            Case "/evlatro/agent/login.aspx"
                AgentLogin(req, res)
            Case "/evlatro/agent/logmeoff.aspx"
                LogMeOff(req, res)
            Case "/evlatro/agent/passwordreminder.aspx"
                Send(res, 200, "text/html", Pages.Plain("Password reminder", "Enter your e-mail address and we will send you your password."))
            Case "/alerter"
                Send(res, 200, "text/html", Pages.Plain("Download DraraLia", "The latest version is " & _latest.ToString() & "."))
            Case "/evlatro/ticketsvisitor.aspx"
                Send(res, 200, "text/html", Pages.Plain("Tickets", "Open a support ticket."))
            Case "/stub/notify"
                Notify(req, res)
            Case "/stub/status"
                If Not _accounts.ContainsKey(If(q("user"), "")) Then
                    Send(res, 404, "text/plain", "unknown user")
                Else
                    Send(res, 200, "text/plain", StatusOf(q("user")))
                End If
            Case Else
                Send(res, 404, "text/plain", "Not found")
        End Select
    End Sub

    ''' <summary>
    ''' lx.aspx: form fields encusername, encpassword, csrf1; JSON {Status, Reason, RedirectTo}.
    ''' </summary>
    Private Sub SignIn(req As HttpListenerRequest, res As HttpListenerResponse)
        If req.HttpMethod <> "POST" Then
            Send(res, 405, "text/plain", "POST only")
            Return
        End If
        Dim form = ReadForm(req)
        Dim acc As Account = Nothing
        Dim reason As String = ""
        If String.IsNullOrEmpty(form("csrf1")) Then
            reason = "Invalid request, please try again"
        ElseIf Not _accounts.TryGetValue(If(form("encusername"), ""), acc) Then
            reason = "Invalid username or password"
        ElseIf acc.Sso Then
            reason = "This account signs in through SSO"
        ElseIf acc.Password <> form("encpassword") Then
            reason = "Invalid username or password"
        End If

        If reason <> "" Then
            Send(res, 200, "application/json", JsonConvert.SerializeObject(New With {.Status = "failed", .Reason = reason, .RedirectTo = ""}))
        Else
            StartSession(res, acc)
            Send(res, 200, "application/json", JsonConvert.SerializeObject(New With {.Status = "success", .Reason = "", .RedirectTo = acc.Landing}))
        End If
    End Sub

    Private Sub Panel(req As HttpListenerRequest, res As HttpListenerResponse, isNew As Boolean)
        Dim user = CurrentUser(req)
        If user Is Nothing Then
            Redirect(res, "/evlatro/agent/login.aspx")
        Else
            Send(res, 200, "text/html", Pages.Panel(isNew, user, StatusOf(user), _base))
        End If
    End Sub

    ''' <summary>
    ''' POST status.aspx, form s=1|0 (the page's SmartStatusSwitcher): stores the session user's status.
    ''' </summary>
    Private Sub SetStatus(req As HttpListenerRequest, res As HttpListenerResponse)
        Dim user = CurrentUser(req)
        If user Is Nothing Then
            Send(res, 401, "text/plain", "no session")
        ElseIf req.HttpMethod <> "POST" Then
            Send(res, 405, "text/plain", "POST only")
        Else
            Dim s = If(ReadForm(req)("s") = "1", "1", "0")
            SyncLock _gate
                _statuses(user) = s
            End SyncLock
            Send(res, 200, "text/plain", s)
        End If
    End Sub

    ''' <summary>
    ''' GET events.aspx (the page's poll): hands over and removes the session user's queued events.
    ''' </summary>
    Private Sub TakeEvents(req As HttpListenerRequest, res As HttpListenerResponse)
        Dim user = CurrentUser(req)
        If user Is Nothing Then
            Send(res, 401, "text/plain", "no session")
            Return
        End If
        Dim list As New JArray
        SyncLock _gate
            If _events.ContainsKey(user) Then
                For Each ev In _events(user)
                    list.Add(ev)
                Next
                _events.Remove(user)
            End If
        End SyncLock
        Send(res, 200, "application/json", list.ToString(Formatting.None))
    End Sub

    ''' <summary>
    ''' POST /stub/notify?user=U with the event JSON as body: queues it for U's panel page.
    ''' </summary>
    Private Sub Notify(req As HttpListenerRequest, res As HttpListenerResponse)
        Dim user = req.QueryString("user")
        If req.HttpMethod <> "POST" Then
            Send(res, 405, "text/plain", "POST only")
            Return
        ElseIf Not _accounts.ContainsKey(If(user, "")) Then
            Send(res, 404, "text/plain", "unknown user")
            Return
        End If
        Dim ev As JToken
        Try
            Using reader As New StreamReader(req.InputStream, Encoding.UTF8)
                ev = JToken.Parse(reader.ReadToEnd())
            End Using
        Catch ex As Exception
            Send(res, 400, "text/plain", "invalid JSON: " & ex.Message)
            Return
        End Try
        SyncLock _gate
            If Not _events.ContainsKey(user) Then _events(user) = New List(Of JToken)
            _events(user).Add(ev)
        End SyncLock
        Send(res, 200, "text/plain", "queued")
    End Sub

    ''' <summary>
    ''' The agent login page; with sso=true and u=an SSO account it stands in for the sign-in
    ''' provider: it starts the session and sends the browser on to the account's panel.
    ''' </summary>
    Private Sub AgentLogin(req As HttpListenerRequest, res As HttpListenerResponse)
        Dim acc As Account = Nothing
        If req.QueryString("sso") = "true" Then
            If _accounts.TryGetValue(If(req.QueryString("u"), ""), acc) AndAlso acc.Sso Then
                StartSession(res, acc)
                Redirect(res, acc.Landing)
            Else
                Send(res, 200, "text/html", Pages.Plain("Login", "No SSO account named '" & req.QueryString("u") & "'."))
            End If
        Else
            Send(res, 200, "text/html", Pages.Plain("Login", "Please sign in."))
        End If
    End Sub

    Private Sub LogMeOff(req As HttpListenerRequest, res As HttpListenerResponse)
        Dim user = CurrentUser(req)
        If user IsNot Nothing Then
            SyncLock _gate
                _sessions.Remove(req.Cookies(SessionCookie).Value)
                _statuses(user) = "0"
            End SyncLock
        End If
        res.AppendHeader("Set-Cookie", SessionCookie & "=; expires=Thu, 01 Jan 1970 00:00:00 GMT; path=/")
        Send(res, 200, "text/html", Pages.Plain("Logged off", "You have been logged off."))
    End Sub
#End Region

#Region " Helpers "
    Private Sub StartSession(res As HttpListenerResponse, acc As Account)
        Dim id = Guid.NewGuid().ToString("N")
        SyncLock _gate
            _sessions(id) = acc.Name
            If Not _statuses.ContainsKey(acc.Name) Then _statuses(acc.Name) = "0"
        End SyncLock
        res.AppendHeader("Set-Cookie", SessionCookie & "=" & id & "; path=/; HttpOnly")
        res.AppendHeader("Set-Cookie", "evlatroPanelVersion=" & acc.Panel & "; path=/")
    End Sub

    ''' <summary>The user of the request's session cookie, or Nothing.</summary>
    Private Function CurrentUser(req As HttpListenerRequest) As String
        Dim c = req.Cookies(SessionCookie)
        If c Is Nothing Then Return Nothing
        SyncLock _gate
            Dim user As String = Nothing
            Return If(_sessions.TryGetValue(c.Value, user), user, Nothing)
        End SyncLock
    End Function

    Private Function StatusOf(user As String) As String
        SyncLock _gate
            Dim s As String = Nothing
            Return If(_statuses.TryGetValue(user, s), s, "0")
        End SyncLock
    End Function

    Private Function ReadForm(req As HttpListenerRequest) As NameValueCollection
        Dim form As New NameValueCollection
        Using reader As New StreamReader(req.InputStream, Encoding.UTF8)
            For Each pair In reader.ReadToEnd().Split("&"c)
                Dim kv = pair.Split(New Char() {"="c}, 2)
                If kv.Length = 2 Then form(Decode(kv(0))) = Decode(kv(1))
            Next
        End Using
        Return form
    End Function

    Private Function Decode(s As String) As String
        Return Uri.UnescapeDataString(s.Replace("+", " "))
    End Function

    Private Sub Redirect(res As HttpListenerResponse, path As String)
        res.StatusCode = 302
        res.RedirectLocation = _base & path
    End Sub

    Private Sub Send(res As HttpListenerResponse, status As Integer, type As String, text As String)
        Dim bytes = Encoding.UTF8.GetBytes(text)
        res.StatusCode = status
        res.ContentType = type & "; charset=utf-8"
        res.ContentLength64 = bytes.Length
        res.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub
#End Region

End Module
