' Receives calls from page script in the embedded Chromium browser and routes them into the
' desktop application. Links open in the system browser, status changes and notification payloads
' are marshalled onto the thread that owns chromiumBrowser before touching forms, and script
' errors are logged. Each instance owns one NotificationHandler that receives every parsed
' payload.
Imports CefSharp
Imports Newtonsoft.Json.Linq
Imports DraraLia.Notifications

Namespace Notifications
Public Class JavaScriptHandler

    Private ReadOnly _notificationHandler As NotificationHandler

    Sub New()
        _notificationHandler = New NotificationHandler()

    End Sub

    Public Sub LaunchXURL(url As String)
        Dim target As Uri = Nothing
        ' Only absolute http or https links reach the system browser; any other scheme or relative text
        ' is ignored.
        If Not Uri.TryCreate(url, UriKind.Absolute, target) Then Exit Sub
        If target.Scheme <> Uri.UriSchemeHttp AndAlso target.Scheme <> Uri.UriSchemeHttps Then Exit Sub
        WebService.LaunchBrowseWindow(target.AbsoluteUri, "")
    End Sub

    Public Sub OnlineStatus(iStatus)
        ' Calls from script arrive on a browser thread, so the work is invoked on the form's
        ' thread. Invoke blocks until that work finishes.
        If Main.chromiumBrowser.InvokeRequired Then
            Main.chromiumBrowser.Invoke(Sub()
                                            Call OnlineStatusInternal(iStatus)
                                        End Sub)
        Else
            Call OnlineStatusInternal(iStatus)
        End If
    End Sub

    Public Sub ShowMessage(payload As String)
        ' Parsing happens on the calling thread before marshalling, so a malformed payload throws
        ' here before any UI work.
        Dim jObj As JObject = JObject.Parse(payload)

        If Main.chromiumBrowser.InvokeRequired Then
            Main.chromiumBrowser.Invoke(Sub()
                                            _notificationHandler.ShowMessage(jObj)
                                        End Sub)
        Else
            _notificationHandler.ShowMessage(jObj)
        End If
    End Sub

    Public Sub ReportError(msg As String, url As String, lineNo As Integer)
        Main.LogIT(msg & " | " & url & " | " & lineNo)
    End Sub

    Private Sub OnlineStatusInternal(iStatus)
        Main.CheckPanelVersion()

        ' Status 2 means offline. Status 0 means offline only on the new panel. Any other value,
        ' including 0 on the old panel, goes online.
        If iStatus = 2 Then
            Main.MakeMeOfflineChrome(False)
        ElseIf Main.isNewPanel And iStatus = 0 Then
            Main.MakeMeOfflineChrome(False)
        Else
            Main.MakeMeOnlineChrome(False, True)
        End If
    End Sub

End Class
End Namespace
