Imports CefSharp

Namespace ChromiumHandlers
''' <summary>
''' Lets pop-ups open as CEF's own windows, so an attachment opened with window.open (a pop-up
''' download) reaches DownloadHandler, which closes the pop-up when the download ends. Closing
''' keeps CEF's default behaviour.
''' </summary>
Public Class CustomLifeSpanHandler : Implements ILifeSpanHandler

  ''' <summary>
  ''' False: CEF creates the pop-up.
  ''' </summary>
  Public Function OnBeforePopup(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, targetUrl As String, targetFrameName As String, targetDisposition As WindowOpenDisposition, userGesture As Boolean, popupFeatures As IPopupFeatures, windowInfo As IWindowInfo, browserSettings As IBrowserSettings, ByRef noJavascriptAccess As Boolean, ByRef newBrowser As IWebBrowser) As Boolean Implements ILifeSpanHandler.OnBeforePopup
    newBrowser = Nothing
    Return False
  End Function

  Public Sub OnAfterCreated(chromiumWebBrowser As IWebBrowser, browser As IBrowser) Implements ILifeSpanHandler.OnAfterCreated
    If browser.IsPopup Then Main.LogIT("Pop-up opened: " & browser.MainFrame?.Url)
  End Sub

  ''' <summary>
  ''' False: CEF closes the browser the default way.
  ''' </summary>
  Public Function DoClose(chromiumWebBrowser As IWebBrowser, browser As IBrowser) As Boolean Implements ILifeSpanHandler.DoClose
    Return False
  End Function

  Public Sub OnBeforeClose(chromiumWebBrowser As IWebBrowser, browser As IBrowser) Implements ILifeSpanHandler.OnBeforeClose
    If browser.IsPopup Then Main.LogIT("Pop-up closed")
  End Sub

End Class
End Namespace
