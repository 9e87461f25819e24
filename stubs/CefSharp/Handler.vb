' Stands in for CefSharp.Handler (CefSharp 79-104): the base classes that give the default handling
' and let a subclass override single steps.
Namespace CefSharp.Handler

''' <summary>Default: no resource request handler, so requests go ahead unchanged.</summary>
Public Class RequestHandler
    Implements IRequestHandler

    Protected Overridable Function GetResourceRequestHandler(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, request As IRequest, isNavigation As Boolean, isDownload As Boolean, requestInitiator As String, ByRef disableDefaultHandling As Boolean) As IResourceRequestHandler
        Return Nothing
    End Function

    Private Function GetResourceRequestHandlerCore(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, request As IRequest, isNavigation As Boolean, isDownload As Boolean, requestInitiator As String, ByRef disableDefaultHandling As Boolean) As IResourceRequestHandler Implements IRequestHandler.GetResourceRequestHandler
        Return GetResourceRequestHandler(chromiumWebBrowser, browser, frame, request, isNavigation, isDownload, requestInitiator, disableDefaultHandling)
    End Function
End Class

''' <summary>Default resource handling: the request goes ahead unchanged.</summary>
Public Class ResourceRequestHandler
    Implements IResourceRequestHandler
End Class

End Namespace
