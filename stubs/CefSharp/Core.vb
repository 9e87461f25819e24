' Stands in for CefSharp (CefSharp 79-104, namespace CefSharp): Cef, settings, cookies, the
' browser/frame/request interfaces, the handler interfaces, downloads, JavaScript results and the
' event arguments, only as far as DraraLia calls or implements them.
Imports System.Net

Namespace CefSharp

#Region " Cef and settings "
''' <summary>
''' Process-wide start: checks that the script engine loads, keeps the settings (LogSeverity
''' governs what the browsers log) and tells the browser-process handler.
''' </summary>
Public NotInheritable Class Cef
    Private Shared _settings As CefSettings

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property IsInitialized As Boolean
        Get
            Return _settings IsNot Nothing
        End Get
    End Property

    ''' <summary>False when Cef was already initialized in this process (CEF starts once).</summary>
    Public Shared Function Initialize(settings As CefSettings, Optional performDependencyCheck As Boolean = True, Optional browserProcessHandler As IBrowserProcessHandler = Nothing) As Boolean
        If settings Is Nothing Then Throw New ArgumentNullException(NameOf(settings))
        If Threading.Interlocked.CompareExchange(_settings, settings, Nothing) IsNot Nothing Then Return False
        If performDependencyCheck Then Reflection.Assembly.Load("Jint")
        If browserProcessHandler IsNot Nothing Then browserProcessHandler.OnContextInitialized()
        Return True
    End Function

    ''' <summary>Writes a line to standard error when the configured LogSeverity lets it through.</summary>
    Friend Shared Sub Log(severity As LogSeverity, text As String)
        Dim level = If(_settings Is Nothing, LogSeverity.Default, _settings.LogSeverity)
        If level = LogSeverity.Default Then level = LogSeverity.Info
        If severity >= level AndAlso level <> LogSeverity.Disable Then Console.Error.WriteLine("[CefSharp " & severity.ToString() & "] " & text)
    End Sub
End Class

Public Class CefSettings
    Public ReadOnly Property CefCommandLineArgs As New Dictionary(Of String, String)
    Public Property LogSeverity As LogSeverity = LogSeverity.Default
End Class

Public Enum LogSeverity
    [Default] = 0
    Verbose = 1
    Info = 2
    Warning = 3
    [Error] = 4
    Disable = 99
End Enum

Public Interface IBrowserProcessHandler
    Sub OnContextInitialized()
End Interface

''' <summary>Chromium's net error codes, the ones this stand-in reports.</summary>
Public Enum CefErrorCode
    None = 0
    Failed = -2
    Aborted = -3
    FileNotFound = -6
    TimedOut = -7
    NetworkChanged = -21
    ConnectionClosed = -100
    ConnectionReset = -101
    ConnectionRefused = -102
    NameNotResolved = -105
    InternetDisconnected = -106
    InvalidUrl = -300
    TooManyRedirects = -310
End Enum
#End Region

#Region " Cookies "
Public Class Cookie
    Public Property Name As String
    Public Property Value As String
    Public Property Domain As String
    Public Property Path As String
    Public Property Secure As Boolean
    Public Property HttpOnly As Boolean
    Public Property Expires As DateTime?
End Class

Public Interface ICookieManager
    Function SetCookie(url As String, cookie As Cookie) As Boolean
End Interface

''' <summary>Feeds a browser's cookie jar, which every request of that browser sends.</summary>
Friend NotInheritable Class CookieManager
    Implements ICookieManager
    Private ReadOnly _jar As CookieContainer

    Friend Sub New(jar As CookieContainer)
        _jar = jar
    End Sub

    Public Function SetCookie(url As String, cookie As Cookie) As Boolean Implements ICookieManager.SetCookie
        Try
            Dim target As New Uri(url)
            Dim c As New System.Net.Cookie(cookie.Name, cookie.Value, If(String.IsNullOrEmpty(cookie.Path), "/", cookie.Path)) With {.Secure = cookie.Secure, .HttpOnly = cookie.HttpOnly}
            ' A domain equal to the url's host stays host-only, as the jar then sets it itself.
            If If(cookie.Domain, "").TrimStart("."c) <> "" AndAlso Not cookie.Domain.TrimStart("."c).Equals(target.Host, StringComparison.OrdinalIgnoreCase) Then c.Domain = cookie.Domain
            ' As in CEF, a cookie whose expiry has passed (DateTime.MinValue among them) is not kept.
            If cookie.Expires.HasValue AndAlso cookie.Expires.Value <= DateTime.Now Then Return True
            If cookie.Expires.HasValue Then c.Expires = cookie.Expires.Value
            _jar.Add(target, c)
            Return True
        Catch ex As Exception
            Cef.Log(LogSeverity.Warning, "SetCookie(" & url & "): " & ex.Message)
            Return False
        End Try
    End Function
End Class
#End Region

#Region " Browser and handlers "
Public Interface IWebBrowser
    ReadOnly Property Address As String
    Sub Load(url As String)
    Function GetBrowser() As IBrowser
End Interface

Public Interface IBrowser
    ReadOnly Property IsPopup As Boolean
    ReadOnly Property HasDocument As Boolean
    ReadOnly Property MainFrame As IFrame
    Function GetHost() As IBrowserHost
End Interface

Public Interface IBrowserHost
    Inherits IDisposable
    Sub CloseBrowser(forceClose As Boolean)
End Interface

Public Interface IFrame
    ReadOnly Property Url As String
End Interface

Public Interface IRequest
    ReadOnly Property Url As String
    ReadOnly Property Method As String
End Interface

Friend NotInheritable Class Request
    Implements IRequest
    Public ReadOnly Property Url As String Implements IRequest.Url
    Public ReadOnly Property Method As String Implements IRequest.Method

    Friend Sub New(url As String, method As String)
        Me.Url = url
        Me.Method = method
    End Sub
End Class

Public Interface IRequestHandler
    Function GetResourceRequestHandler(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, request As IRequest, isNavigation As Boolean, isDownload As Boolean, requestInitiator As String, ByRef disableDefaultHandling As Boolean) As IResourceRequestHandler
End Interface

''' <summary>Given by a request handler for one request; the default handling applies either way.</summary>
Public Interface IResourceRequestHandler
End Interface

Public Interface ILifeSpanHandler
    Function OnBeforePopup(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, targetUrl As String, targetFrameName As String, targetDisposition As WindowOpenDisposition, userGesture As Boolean, popupFeatures As IPopupFeatures, windowInfo As IWindowInfo, browserSettings As IBrowserSettings, ByRef noJavascriptAccess As Boolean, ByRef newBrowser As IWebBrowser) As Boolean
    Sub OnAfterCreated(chromiumWebBrowser As IWebBrowser, browser As IBrowser)
    Function DoClose(chromiumWebBrowser As IWebBrowser, browser As IBrowser) As Boolean
    Sub OnBeforeClose(chromiumWebBrowser As IWebBrowser, browser As IBrowser)
End Interface

Public Interface IPopupFeatures
End Interface

Public Interface IWindowInfo
End Interface

Public Interface IBrowserSettings
End Interface

''' <summary>What window.open asked for; the stand-in opens no window of its own.</summary>
Friend NotInheritable Class PopupInfo
    Implements IPopupFeatures, IWindowInfo, IBrowserSettings
End Class

Public Enum WindowOpenDisposition
    Unknown = 0
    CurrentTab
    SingletonTab
    NewForegroundTab
    NewBackgroundTab
    NewPopup
    NewWindow
End Enum
#End Region

#Region " Downloads "
Public Interface IDownloadHandler
    Sub OnBeforeDownload(chromiumWebBrowser As IWebBrowser, browser As IBrowser, downloadItem As DownloadItem, callback As IBeforeDownloadCallback)
    Sub OnDownloadUpdated(chromiumWebBrowser As IWebBrowser, browser As IBrowser, downloadItem As DownloadItem, callback As IDownloadItemCallback)
End Interface

Public Class DownloadItem
    Public Property Url As String
    Public Property SuggestedFileName As String
    Public Property TotalBytes As Long
    Public Property IsInProgress As Boolean
    Public Property IsComplete As Boolean
    Public Property IsCancelled As Boolean
    Public Property FullPath As String
End Class

Public Interface IBeforeDownloadCallback
    Inherits IDisposable
    ReadOnly Property IsDisposed As Boolean
    Sub [Continue](downloadPath As String, showDialog As Boolean)
End Interface

Public Interface IDownloadItemCallback
    Inherits IDisposable
    Sub Cancel()
End Interface

''' <summary>
''' Records where the file goes. There is no save dialog here, so showDialog changes nothing;
''' an empty path means the suggested name, and a bare name goes into the user's Downloads.
''' </summary>
Friend NotInheritable Class DownloadCallback
    Implements IBeforeDownloadCallback, IDownloadItemCallback
    Friend Path As String
    Friend Cancelled As Boolean

    Public ReadOnly Property IsDisposed As Boolean Implements IBeforeDownloadCallback.IsDisposed

    Public Sub [Continue](downloadPath As String, showDialog As Boolean) Implements IBeforeDownloadCallback.Continue
        If IsDisposed Then Throw New ObjectDisposedException("IBeforeDownloadCallback")
        Path = If(downloadPath, "")
    End Sub

    Public Sub Cancel() Implements IDownloadItemCallback.Cancel
        Cancelled = True
    End Sub

    Friend Function TargetFile(suggestedName As String) As String
        Dim target = If(Path = "", suggestedName, Path)
        If IO.Path.IsPathRooted(target) Then Return target
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads", target)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _IsDisposed = True
    End Sub
End Class
#End Region

#Region " JavaScript and event arguments "
Public Class JavascriptResponse
    Public Property Success As Boolean
    Public Property Message As String
    ''' <summary>Boolean, String, Integer or Double; Nothing for null and undefined.</summary>
    Public Property Result As Object
End Class

Public Interface IJavascriptObjectRepository
    Sub Register(name As String, objectToBind As Object, Optional isAsync As Boolean = False)
End Interface

''' <summary>Objects that pages may bind with CefSharp.BindObjectAsync(name).</summary>
Friend NotInheritable Class JavascriptObjectRepository
    Implements IJavascriptObjectRepository
    Private ReadOnly _objects As New Concurrent.ConcurrentDictionary(Of String, Object)

    ''' <summary>Methods run on a thread-pool thread whether isAsync is set or not.</summary>
    Public Sub Register(name As String, objectToBind As Object, Optional isAsync As Boolean = False) Implements IJavascriptObjectRepository.Register
        If objectToBind Is Nothing Then Throw New ArgumentNullException(NameOf(objectToBind))
        If Not _objects.TryAdd(name, objectToBind) Then Throw New ArgumentException("Object already bound with name: " & name)
    End Sub

    Friend Function Find(name As String) As Object
        Dim found As Object = Nothing
        _objects.TryGetValue(name, found)
        Return found
    End Function
End Class

Public Class AddressChangedEventArgs
    Inherits EventArgs
    Public ReadOnly Property Address As String

    Public Sub New(address As String)
        Me.Address = address
    End Sub
End Class

Public Class TitleChangedEventArgs
    Inherits EventArgs
    Public ReadOnly Property Title As String

    Public Sub New(title As String)
        Me.Title = title
    End Sub
End Class

Public Class LoadingStateChangedEventArgs
    Inherits EventArgs
    Public ReadOnly Property IsLoading As Boolean

    Public Sub New(isLoading As Boolean)
        Me.IsLoading = isLoading
    End Sub
End Class

Public Class LoadErrorEventArgs
    Inherits EventArgs
    Public ReadOnly Property ErrorCode As CefErrorCode
    Public ReadOnly Property ErrorText As String
    Public ReadOnly Property FailedUrl As String

    Public Sub New(errorCode As CefErrorCode, errorText As String, failedUrl As String)
        Me.ErrorCode = errorCode
        Me.ErrorText = errorText
        Me.FailedUrl = failedUrl
    End Sub
End Class
#End Region

End Namespace
