Imports CefSharp

Namespace ChromiumHandlers
''' <summary>
''' The resource handler CustomRequestHandler gives the console pages. It keeps every default of
''' CefSharp.Handler.ResourceRequestHandler: requests, redirects and responses go through
''' unchanged.
''' </summary>
Public Class CustomResourceRequestHandler : Inherits CefSharp.Handler.ResourceRequestHandler
End Class
End Namespace
