' Picks the panel landing path and drives page script in the embedded browser to switch status or
' refresh the grid. Each browser action ignores its isNewPanel argument and just passes a fixed
' script function name to ExecuteJS.
Namespace Helpers
Public Class PanelHelper
    Public Shared Function GetLandingPageUrl(isNewPanel As Boolean) As String
        If isNewPanel = True Then
            Return "/evlatro/app"
        Else
            Return "/evlatro/console"
        End If
    End Function

    Public Shared Sub MakeMeOnline(isNewPanel As Boolean, chromiumBrowser As FrmWebBrowserChrome)
        ' Online and offline go to the same page function, with the argument "1" for online and
        ' "0" for offline.
        chromiumBrowser.ExecuteJS("SmartStatusSwitcher", "1")
    End Sub

    Public Shared Sub MakeMeOffline(isNewPanel As Boolean, chromiumBrowser As FrmWebBrowserChrome)
        chromiumBrowser.ExecuteJS("SmartStatusSwitcher", "0")
    End Sub

    Public Shared Sub QuickRefresh(isNewPanel As Boolean, chromiumBrowser As FrmWebBrowserChrome)
        chromiumBrowser.ExecuteJS("quickGridRefresh", "")
    End Sub
End Class
End Namespace
