' Stands in for Chromium's network stack in the CefSharp stand-in: the result of one request, the
' net error a failed request ends in, and how Chromium tells those errors apart.
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

Namespace CefSharp

Friend NotInheritable Class FetchResult
    Friend Url As String
    Friend Status As Integer
    Friend Headers As New WebHeaderCollection
    Friend Body As Byte()

    Friend ReadOnly Property Text As String
        Get
            Return Encoding.UTF8.GetString(Body)
        End Get
    End Property

    Friend ReadOnly Property IsAttachment As Boolean
        Get
            Return If(Headers("Content-Disposition"), "").Trim().StartsWith("attachment", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ''' <summary>The file name from Content-Disposition, else the last segment of the url.</summary>
    Friend ReadOnly Property FileName As String
        Get
            Dim m = Regex.Match(If(Headers("Content-Disposition"), ""), "filename\s*=\s*(""([^""]*)""|[^;]+)", RegexOptions.IgnoreCase)
            Dim name = If(m.Success, If(m.Groups(2).Success, m.Groups(2).Value, m.Groups(1).Value.Trim()), Uri.UnescapeDataString(New Uri(Url).Segments.Last()))
            name = name.Replace("\"c, "/"c).Split("/"c).Last()
            Return If(name = "", "download", name)
        End Get
    End Property
End Class

''' <summary>A request that ended without a response, with Chromium's net error code.</summary>
Friend NotInheritable Class CefLoadException
    Inherits Exception
    Friend ReadOnly Code As CefErrorCode

    Friend Sub New(code As CefErrorCode, Optional detail As String = Nothing)
        MyBase.New(ErrorText(code) & If(detail Is Nothing, "", " (" & detail & ")"))
        Me.Code = code
    End Sub

    ''' <summary>Chromium's text for a code, e.g. ERR_CONNECTION_REFUSED.</summary>
    Friend Shared Function ErrorText(code As CefErrorCode) As String
        Return "ERR_" & Regex.Replace(code.ToString(), "(?<=[a-z])(?=[A-Z])", "_").ToUpperInvariant()
    End Function

    ''' <summary>Chromium's notion of being online: some network interface is up.</summary>
    Friend Shared Function IsOnline() As Boolean
        Return NetworkInterface.GetAllNetworkInterfaces().Any(AddressOf IsUp)
    End Function

    ''' <summary>
    ''' On Unix the kernel's IFF_UP flag (ioctl SIOCGIFFLAGS) decides, as Mono reports a loopback
    ''' as Unknown whether it is up or down; elsewhere the reported status does.
    ''' </summary>
    Private Shared Function IsUp(n As NetworkInterface) As Boolean
        If Environment.OSVersion.Platform <> PlatformID.Unix Then Return n.OperationalStatus <> OperationalStatus.Down
        Try
            Using s As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                Dim request(39) As Byte, reply(39) As Byte
                Encoding.ASCII.GetBytes(n.Name, 0, Math.Min(15, n.Name.Length), request, 0)
                s.IOControl(&H8913, request, reply)
                Return (reply(16) And 1) = 1
            End Using
        Catch ex As SocketException
            Return n.OperationalStatus <> OperationalStatus.Down
        End Try
    End Function

    ''' <summary>
    ''' Waits for one step of a request: after 60 s it ends in TimedOut, and when the network goes
    ''' away meanwhile in NetworkChanged, as with Chromium's network change notifier.
    ''' </summary>
    Friend Shared Function Await(web As HttpWebRequest, pending As IAsyncResult) As IAsyncResult
        Dim deadline = DateTime.UtcNow.AddSeconds(60)
        Do Until pending.AsyncWaitHandle.WaitOne(250)
            Dim code = If(Not IsOnline(), CefErrorCode.NetworkChanged, If(DateTime.UtcNow > deadline, CefErrorCode.TimedOut, CefErrorCode.None))
            If code <> CefErrorCode.None Then
                web.Abort()
                Throw New CefLoadException(code)
            End If
        Loop
        Return pending
    End Function

    ''' <summary>
    ''' Unreachable network = InternetDisconnected, refused = ConnectionRefused, unknown host =
    ''' NameNotResolved, timeout = TimedOut, reset = ConnectionReset, anything else = Failed.
    ''' </summary>
    Friend Shared Function FromException(ex As Exception) As CefLoadException
        Dim web = TryCast(ex, WebException)
        If web IsNot Nothing AndAlso web.Status = WebExceptionStatus.NameResolutionFailure Then Return New CefLoadException(CefErrorCode.NameNotResolved, ex.Message)
        If web IsNot Nothing AndAlso web.Status = WebExceptionStatus.Timeout Then Return New CefLoadException(CefErrorCode.TimedOut, ex.Message)
        Dim inner = ex
        Do While inner IsNot Nothing AndAlso Not TypeOf inner Is SocketException
            inner = inner.InnerException
        Loop
        Dim code = CefErrorCode.Failed
        If inner IsNot Nothing Then
            Select Case DirectCast(inner, SocketException).SocketErrorCode
                Case SocketError.NetworkUnreachable, SocketError.HostUnreachable, SocketError.NetworkDown : code = CefErrorCode.InternetDisconnected
                Case SocketError.ConnectionRefused : code = CefErrorCode.ConnectionRefused
                Case SocketError.HostNotFound, SocketError.NoData, SocketError.TryAgain : code = CefErrorCode.NameNotResolved
                Case SocketError.TimedOut : code = CefErrorCode.TimedOut
                Case SocketError.ConnectionReset : code = CefErrorCode.ConnectionReset
            End Select
        ElseIf web IsNot Nothing AndAlso web.Status = WebExceptionStatus.ConnectionClosed Then
            code = CefErrorCode.ConnectionClosed
        End If
        Return New CefLoadException(code, ex.Message)
    End Function
End Class

End Namespace
