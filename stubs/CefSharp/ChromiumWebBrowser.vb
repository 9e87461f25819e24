' Stands in for CefSharp.WinForms.ChromiumWebBrowser (CefSharp 79-104) with the script, cookie and
' DevTools extension methods DraraLia calls on it (instance methods here, so that VB can late-bind
' them on Object-typed scripts). It paints only the page title and address; loads, scripts,
' timers, cookies, pop-ups and downloads run for real on one worker thread per browser.
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports CefSharp.WinForms.Internals
Imports Newtonsoft.Json

Namespace CefSharp.WinForms

Public Class ChromiumWebBrowser
    Inherits Control
    Implements IWebBrowser

#Region " Events and properties "
    ''' <summary>Raised once, from the browser's own thread, after the control's handle exists.</summary>
    Public Event IsBrowserInitializedChanged As EventHandler
    Public Event LoadingStateChanged As EventHandler(Of LoadingStateChangedEventArgs)
    Public Event AddressChanged As EventHandler(Of AddressChangedEventArgs)
    Public Event TitleChanged As EventHandler(Of TitleChangedEventArgs)
    Public Event LoadError As EventHandler(Of LoadErrorEventArgs)

    Public Property RequestHandler As IRequestHandler
    Public Property LifeSpanHandler As ILifeSpanHandler
    Public Property DownloadHandler As IDownloadHandler
    Public ReadOnly Property Address As String Implements IWebBrowser.Address
    Public ReadOnly Property Title As String = ""
    Public ReadOnly Property IsBrowserInitialized As Boolean

    Public ReadOnly Property JavascriptObjectRepository As IJavascriptObjectRepository
        Get
            Return Repository
        End Get
    End Property

    Friend ReadOnly Property Repository As New Global.CefSharp.JavascriptObjectRepository
#End Region

#Region " Private Members "
    Private ReadOnly _jar As New CookieContainer
    Private ReadOnly _main As New CefBrowser(Me, False)
    Private ReadOnly _queue As New Queue(Of Action)
    Private _worker As Thread
    Private _closed As Boolean
    Private _page As Page
#End Region

    ''' <summary>Initializes Cef with default settings when the program has not; address loads once the browser exists.</summary>
    Public Sub New(Optional address As String = "")
        If Not Cef.IsInitialized Then Cef.Initialize(New CefSettings())
        _Address = If(address, "")
        If _Address <> "" Then Load(_Address)
    End Sub

#Region " Public Methods "
    Public Sub Load(url As String) Implements IWebBrowser.Load
        Post(Sub() Navigate(url))
    End Sub

    ''' <summary>Loads the current address again; there is no cache, so ignoreCache changes nothing.</summary>
    Public Sub Reload(Optional ignoreCache As Boolean = False)
        Post(Sub() Navigate(Address))
    End Sub

    Public Function GetBrowser() As IBrowser Implements IWebBrowser.GetBrowser
        Return _main
    End Function

    Public Function GetCookieManager() As ICookieManager
        Return New CookieManager(_jar)
    End Function

    Public Sub ExecuteScriptAsync(script As String)
        Post(Sub() CurrentPage().Execute(script, Address))
    End Sub

    ''' <summary>Calls methodName with each argument JSON-encoded, e.g. f("1", 2, true).</summary>
    Public Sub ExecuteScriptAsync(methodName As String, ParamArray args As Object())
        ExecuteScriptAsync(methodName & "(" & String.Join(", ", If(args, {}).Select(AddressOf JsonConvert.SerializeObject)) & ");")
    End Sub

    ''' <summary>Completes, off the caller's thread, once the worker has evaluated the script.</summary>
    Public Function EvaluateScriptAsync(script As String) As Task(Of JavascriptResponse)
        Dim tcs As New TaskCompletionSource(Of JavascriptResponse)(TaskCreationOptions.RunContinuationsAsynchronously)
        Post(Sub() tcs.TrySetResult(CurrentPage().Evaluate(script)))
        Return tcs.Task
    End Function

    ''' <summary>There is no inspector here: the request and the page address are logged.</summary>
    Public Sub ShowDevTools()
        Console.Error.WriteLine("[CefSharp] ShowDevTools: no inspector in this stand-in; page address: " & Address)
    End Sub
#End Region

#Region " Worker "
    ''' <summary>
    ''' Like CEF, which creates the browser asynchronously, the worker starts once the UI thread
    ''' has finished the work that created the handle and goes idle.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        If _worker Is Nothing Then AddHandler Application.Idle, AddressOf StartWorker
    End Sub

    Private Sub StartWorker(sender As Object, e As EventArgs)
        RemoveHandler Application.Idle, AddressOf StartWorker
        If _worker IsNot Nothing Then Return
        _worker = New Thread(AddressOf Run) With {.IsBackground = True, .Name = "CefSharp browser"}
        _worker.Start()
    End Sub

    Private Sub Post(work As Action)
        SyncLock _queue
            _queue.Enqueue(work)
            Monitor.Pulse(_queue)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Raises IsBrowserInitializedChanged, then runs the queued work and the current page's due
    ''' timers in order until the browser closes. As with CEF, where a script sent to the page
    ''' before the browser closes still runs, the work queued by then is run before it ends.
    ''' </summary>
    Private Sub Run()
        _IsBrowserInitialized = True
        Raise(Sub() RaiseEvent IsBrowserInitializedChanged(Me, EventArgs.Empty))
        Do
            Dim work As Action = Nothing
            SyncLock _queue
                Do While _queue.Count = 0 AndAlso Not _closed
                    Dim wait = If(_page Is Nothing, -1, _page.MillisecondsToNextTimer())
                    If wait = 0 Then Exit Do
                    Monitor.Wait(_queue, wait)
                Loop
                If _closed AndAlso _queue.Count = 0 Then Return
                If _queue.Count > 0 Then work = _queue.Dequeue()
            End SyncLock
            Try
                If work IsNot Nothing Then work()
                If _page IsNot Nothing AndAlso Not _closed Then _page.RunDueTimers()
            Catch ex As Exception
                Cef.Log(LogSeverity.Error, "Browser worker: " & ex.ToString())
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Raises an event on the worker; a closed browser raises none, as CEF does after closing. An
    ''' exception in the host's event handler is logged and does not stop the browser.
    ''' </summary>
    Private Sub Raise(handler As Action)
        If _closed Then Return
        Try
            handler()
        Catch ex As Exception
            Cef.Log(LogSeverity.Error, "Event handler: " & ex.ToString())
        End Try
    End Sub

    Private Function CurrentPage() As Page
        If _page Is Nothing Then _page = New Page(Me, "about:blank", "")
        Return _page
    End Function

    Private Sub Repaint()
        Try
            If IsHandleCreated Then Me.InvokeOnUiThreadIfRequired(AddressOf Invalidate)
        Catch ex As InvalidOperationException
            Cef.Log(LogSeverity.Verbose, "Repaint after the handle went: " & ex.Message)
        End Try
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        e.Graphics.Clear(Color.White)
        Using bold As New Font(Font, FontStyle.Bold)
            e.Graphics.DrawString(Title, bold, Brushes.Black, 8, 8)
            e.Graphics.DrawString(Address, Font, Brushes.DimGray, 8, 14 + bold.Height)
        End Using
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        Close()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Waits a few seconds for the work queued before the close, as Cef.Shutdown at the program's
    ''' exit waits for its browsers to close.
    ''' </summary>
    Private Sub Close()
        SyncLock _queue
            _closed = True
            Monitor.PulseAll(_queue)
        End SyncLock
        If _worker IsNot Nothing AndAlso _worker IsNot Thread.CurrentThread Then _worker.Join(5000)
    End Sub
#End Region

#Region " Navigation "
    ''' <summary>
    ''' LoadingStateChanged(True), the request, AddressChanged, TitleChanged, the page's scripts,
    ''' LoadingStateChanged(False). A failed request leaves an empty page at the failed address
    ''' and raises LoadError without LoadingStateChanged(False): the page never counts as ready,
    ''' so the host's error panel stays until a reload. An attachment is a download and keeps
    ''' the current page.
    ''' </summary>
    Private Sub Navigate(url As String)
        If String.IsNullOrEmpty(url) Then Return
        If Path.IsPathRooted(url) AndAlso Not url.Contains("://") Then url = New Uri(Path.GetFullPath(url)).AbsoluteUri
        If Not url.Contains(":") Then url = "http://" & url
        Raise(Sub() RaiseEvent LoadingStateChanged(Me, New LoadingStateChangedEventArgs(True)))
        Dim response As FetchResult
        Try
            response = Fetch(url, "GET", Nothing, Nothing, True, _main)
        Catch ex As CefLoadException
            ShowPage(url, "")
            Raise(Sub() RaiseEvent LoadError(Me, New LoadErrorEventArgs(ex.Code, CefLoadException.ErrorText(ex.Code), url)))
            Return
        End Try
        If response.IsAttachment Then
            Download(response, _main)
        Else
            Dim page = ShowPage(response.Url, response.Text)
            OnPageTitle(If(page.Title = "", response.Url, page.Title))
            page.RunScripts()
        End If
        Raise(Sub() RaiseEvent LoadingStateChanged(Me, New LoadingStateChangedEventArgs(False)))
    End Sub

    ''' <summary>Replaces the page (its timers and bound objects go with it) and the address.</summary>
    Private Function ShowPage(url As String, html As String) As Page
        _page = New Page(Me, url, html)
        _main.Open(url)
        If url <> Address Then
            _Address = url
            Raise(Sub() RaiseEvent AddressChanged(Me, New AddressChangedEventArgs(url)))
            Repaint()
        End If
        Return _page
    End Function

    Friend Sub OnPageTitle(text As String)
        _Title = text
        Raise(Sub() RaiseEvent TitleChanged(Me, New TitleChangedEventArgs(text)))
        Repaint()
    End Sub
#End Region

#Region " Requests "
    ''' <summary>
    ''' One request with this browser's cookies, each on a new connection, so that none that the
    ''' server has dropped meanwhile is reused (Chromium sends such a request again on a new one).
    ''' Redirects are followed here, so RequestHandler is asked for each hop and each hop's cookies
    ''' are kept. Files and about:blank are served without the network. A failure throws
    ''' CefLoadException with Chromium's code.
    ''' </summary>
    Friend Function Fetch(url As String, method As String, headers As IDictionary(Of String, String), body As String, isNavigation As Boolean, browser As IBrowser) As FetchResult
        For hop = 0 To 20
            Dim target As Uri = Nothing
            If Not Uri.TryCreate(url, UriKind.Absolute, target) Then Throw New CefLoadException(CefErrorCode.InvalidUrl, url)
            If RequestHandler IsNot Nothing Then
                Dim initiator = If(isNavigation OrElse Not Address.Contains("://"), "", New Uri(Address).GetLeftPart(UriPartial.Authority))
                RequestHandler.GetResourceRequestHandler(Me, browser, browser.MainFrame, New Request(url, method), isNavigation, False, initiator, False)
            End If
            If target.Scheme = "about" Then Return New FetchResult With {.Url = url, .Status = 200, .Body = {}}
            If target.IsFile Then
                If Not File.Exists(target.LocalPath) Then Throw New CefLoadException(CefErrorCode.FileNotFound, target.LocalPath)
                Return New FetchResult With {.Url = target.AbsoluteUri, .Status = 200, .Body = File.ReadAllBytes(target.LocalPath)}
            End If
            If Not CefLoadException.IsOnline() Then Throw New CefLoadException(CefErrorCode.InternetDisconnected)

            Dim web = DirectCast(WebRequest.Create(target), HttpWebRequest)
            web.Method = method
            web.AllowAutoRedirect = False
            web.KeepAlive = False
            web.CookieContainer = _jar
            web.Proxy = Nothing
            web.UserAgent = "Mozilla/5.0 Chrome/104.0 CefSharp stand-in"
            For Each h In If(headers, New Dictionary(Of String, String))
                If h.Key.Equals("Content-Type", StringComparison.OrdinalIgnoreCase) Then web.ContentType = h.Value Else web.Headers(h.Key) = h.Value
            Next
            Dim response As HttpWebResponse
            Try
                If body IsNot Nothing AndAlso method <> "GET" AndAlso method <> "HEAD" Then
                    Dim bytes = System.Text.Encoding.UTF8.GetBytes(body)
                    If String.IsNullOrEmpty(web.ContentType) Then web.ContentType = "text/plain;charset=UTF-8"
                    Using stream = web.EndGetRequestStream(CefLoadException.Await(web, web.BeginGetRequestStream(Nothing, Nothing)))
                        stream.Write(bytes, 0, bytes.Length)
                    End Using
                End If
                response = DirectCast(web.EndGetResponse(CefLoadException.Await(web, web.BeginGetResponse(Nothing, Nothing))), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                response = DirectCast(ex.Response, HttpWebResponse)
            Catch ex As Exception When TypeOf ex Is WebException OrElse TypeOf ex Is IOException
                Throw CefLoadException.FromException(ex)
            End Try

            Using response
                Dim status = CInt(response.StatusCode)
                Dim location = response.Headers("Location")
                If {301, 302, 303, 307, 308}.Contains(status) AndAlso Not String.IsNullOrEmpty(location) Then
                    url = New Uri(target, location).AbsoluteUri
                    If status = 303 OrElse (status < 303 AndAlso method = "POST") Then
                        method = "GET"
                        body = Nothing
                    End If
                    Continue For
                End If
                Try
                    Using stream = response.GetResponseStream(), buffer As New MemoryStream
                        stream.CopyTo(buffer)
                        Return New FetchResult With {.Url = target.AbsoluteUri, .Status = status, .Headers = response.Headers, .Body = buffer.ToArray()}
                    End Using
                Catch ex As Exception When TypeOf ex Is WebException OrElse TypeOf ex Is IOException
                    Throw CefLoadException.FromException(ex)
                End Try
            End Using
        Next
        Throw New CefLoadException(CefErrorCode.TooManyRedirects)
    End Function
#End Region

#Region " Pop-ups and downloads "
    Friend Sub QueuePopup(url As String)
        Post(Sub() OpenPopup(url))
    End Sub

    ''' <summary>
    ''' window.open: LifeSpanHandler may cancel it (True) or give a browser of its own to load the
    ''' url; otherwise a window-less pop-up browser requests it. An attachment is downloaded in
    ''' the pop-up, which then has no document.
    ''' </summary>
    Private Sub OpenPopup(url As String)
        Dim popup As New CefBrowser(Me, True)
        Dim handler = LifeSpanHandler
        If handler IsNot Nothing Then
            Dim info As New PopupInfo
            Dim newBrowser As IWebBrowser = Nothing
            If handler.OnBeforePopup(Me, _main, _main, url, "", WindowOpenDisposition.NewForegroundTab, False, info, info, info, False, newBrowser) Then Return
            If newBrowser IsNot Nothing Then
                newBrowser.Load(url)
                Return
            End If
            handler.OnAfterCreated(Me, popup)
        End If
        Try
            Dim response = Fetch(url, "GET", Nothing, Nothing, True, popup)
            If response.IsAttachment Then Download(response, popup) Else popup.Open(response.Url)
        Catch ex As CefLoadException
            Cef.Log(LogSeverity.Warning, "Pop-up " & url & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' OnBeforeDownload; once the handler called Continue, OnDownloadUpdated in progress (it may
    ''' cancel), the file is written, and OnDownloadUpdated with IsInProgress False. Without a
    ''' handler or Continue the download is dropped, as in Chromium.
    ''' </summary>
    Private Sub Download(response As FetchResult, browser As IBrowser)
        Dim handler = DownloadHandler
        If handler Is Nothing Then Return
        Dim item As New DownloadItem With {.Url = response.Url, .IsInProgress = True, .SuggestedFileName = response.FileName, .TotalBytes = response.Body.LongLength}
        Dim callback As New DownloadCallback
        handler.OnBeforeDownload(Me, browser, item, callback)
        If callback.Path Is Nothing Then Return
        item = New DownloadItem With {.Url = item.Url, .IsInProgress = True, .SuggestedFileName = item.SuggestedFileName, .TotalBytes = item.TotalBytes, .FullPath = callback.TargetFile(item.SuggestedFileName)}
        handler.OnDownloadUpdated(Me, browser, item, callback)
        If Not callback.Cancelled Then
            Directory.CreateDirectory(Path.GetDirectoryName(item.FullPath))
            File.WriteAllBytes(item.FullPath, response.Body)
        End If
        handler.OnDownloadUpdated(Me, browser, New DownloadItem With {.Url = item.Url, .SuggestedFileName = item.SuggestedFileName, .TotalBytes = item.TotalBytes,
            .FullPath = item.FullPath, .IsCancelled = callback.Cancelled, .IsComplete = Not callback.Cancelled}, New DownloadCallback)
    End Sub

    ''' <summary>DoClose returning True keeps the browser; otherwise OnBeforeClose follows.</summary>
    Friend Sub CloseBrowser(browser As CefBrowser)
        Dim handler = LifeSpanHandler
        If handler IsNot Nothing Then
            If handler.DoClose(Me, browser) Then Return
            handler.OnBeforeClose(Me, browser)
        End If
        browser.Closed = True
        If browser Is _main Then Close()
    End Sub
#End Region

End Class

''' <summary>The browser behind a ChromiumWebBrowser or a pop-up, also its host and main frame.</summary>
Friend NotInheritable Class CefBrowser
    Implements IBrowser, IBrowserHost, IFrame
    Private ReadOnly _owner As ChromiumWebBrowser
    Friend Closed As Boolean

    Public ReadOnly Property IsPopup As Boolean Implements IBrowser.IsPopup
    Public ReadOnly Property HasDocument As Boolean Implements IBrowser.HasDocument
    Public ReadOnly Property Url As String = "" Implements IFrame.Url

    Friend Sub New(owner As ChromiumWebBrowser, isPopup As Boolean)
        _owner = owner
        Me.IsPopup = isPopup
    End Sub

    Friend Sub Open(url As String)
        _Url = url
        _HasDocument = True
    End Sub

    Public ReadOnly Property MainFrame As IFrame Implements IBrowser.MainFrame
        Get
            Return Me
        End Get
    End Property

    Public Function GetHost() As IBrowserHost Implements IBrowser.GetHost
        Return Me
    End Function

    ''' <summary>There is no page unload here, so forceClose changes nothing.</summary>
    Public Sub CloseBrowser(forceClose As Boolean) Implements IBrowserHost.CloseBrowser
        If Not Closed Then _owner.CloseBrowser(Me)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Closed = True
    End Sub
End Class

End Namespace

Namespace CefSharp.WinForms.Internals

Public Module ControlExtensions
    ''' <summary>Runs the action on the control's UI thread, queued there when called from elsewhere.</summary>
    <Runtime.CompilerServices.Extension>
    Public Sub InvokeOnUiThreadIfRequired(control As Control, action As Action)
        If control.InvokeRequired Then control.BeginInvoke(action) Else action()
    End Sub
End Module

End Namespace
