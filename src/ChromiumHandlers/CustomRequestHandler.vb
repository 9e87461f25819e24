Imports CefSharp

Namespace ChromiumHandlers
Public Class CustomRequestHandler : Inherits CefSharp.Handler.RequestHandler
  Protected Overrides Function GetResourceRequestHandler(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, request As IRequest, isNavigation As Boolean, isDownload As Boolean, requestInitiator As String, ByRef disableDefaultHandling As Boolean) As IResourceRequestHandler

    Dim resourceRequestHandler As IResourceRequestHandler
    ' URLs containing "/app" that don't end in ".js" get the custom handler. For example,
    ' ".../app/page" matches, while ".../app/main.js" falls through to the console test.
    If request.Url.Contains("/app") = True And request.Url.EndsWith(".js") = False Then
      resourceRequestHandler = New CustomResourceRequestHandler()
    ElseIf request.Url.Contains("console") = True Then
      resourceRequestHandler = New CustomResourceRequestHandler()
    Else
      ' Returning Nothing leaves CefSharp's default handling for every other request.
      resourceRequestHandler = Nothing
    End If

    Return resourceRequestHandler
  End Function
End Class
End Namespace
