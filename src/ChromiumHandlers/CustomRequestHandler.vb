Imports CefSharp

Namespace ChromiumHandlers
Public Class CustomRequestHandler : Inherits CefSharp.Handler.RequestHandler
  Protected Overrides Function GetResourceRequestHandler(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, request As IRequest, isNavigation As Boolean, isDownload As Boolean, requestInitiator As String, ByRef disableDefaultHandling As Boolean) As IResourceRequestHandler

    Dim cbr As IResourceRequestHandler
    If request.Url.Contains("/app") = True And request.Url.EndsWith(".js") = False Then
      cbr = New CustomResourceRequestHandler()
    ElseIf request.Url.Contains("console") = True Then
      cbr = New CustomResourceRequestHandler()
    Else
      cbr = Nothing
    End If

    Return cbr
  End Function
End Class
End Namespace
