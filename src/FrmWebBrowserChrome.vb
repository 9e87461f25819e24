' Hosts an embedded Chromium browser in a WinForms window that shows a web operator panel, and
' keeps the operator's online state in step with the page, the Windows session and idle time. The
' constructor sets up certificate checks and Chromium, then Load sizes and centres the form and
' subscribes to session switches. Chromium events arrive off the UI thread and are marshalled with
' Invoke. Each finished load runs OnPageReady and then DocumentCompleted, which binds the winApp
' object and reads the page's online flag to choose between going online and going offline. Two
' panel layouts are handled, chosen by isNewPanel: the newer one is driven through global script
' objects, and the older one through DOM elements read and written by id.
Imports System.Net
Imports System.Net.Mail
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Security.Principal
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Management
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports CefSharp
Imports CefSharp.WinForms
Imports CefSharp.WinForms.Internals
Imports System.Security.Permissions
Imports System.Runtime.Remoting.Activation
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Threading.Tasks
Imports DraraLia.ChromiumHandlers
Imports DraraLia.Helpers
Imports DraraLia.Notifications
Imports DraraLia.WindowsObjects

Public Class FrmWebBrowserChrome

#Region " Events "
    Public Event BrowserReady()
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Set when Chromium reports that its browser is initialised, together with the BrowserReady
    ''' event, so callers that subscribe late can still check the state.
    ''' </summary>
    Public Property IsReady As Boolean
#End Region

#Region " Private Members"
    Private WithEvents _browser As ChromiumWebBrowser
    ''' <summary>
    ''' True until DocumentCompleted first finds winApp unbound; only that first pass may switch the
    ''' operator online automatically.
    ''' </summary>
    Private _isStartUp As Boolean = True
    ''' <summary>
    ''' Set by LoadingStateChanged. IsElementPresent reports False while a load is in progress.
    ''' </summary>
    Private _isPageReady As Boolean = False
    Private ReadOnly _session As WindowsSession
#End Region

#Region " Public Methods "
    Public Sub InitializeChromium()

        ' Settings only take effect through Cef.Initialize, which must run before any
        ' ChromiumWebBrowser is created, so the control is built after it.
        Dim settings = New CefSettings()
        'Disable GPU in WPF and Offscreen examples until #1634 has been resolved
        settings.CefCommandLineArgs.Add("disable-gpu", "1")
        settings.CefCommandLineArgs.Add("enable-media-stream", "1") 'Enable WebRTC
        settings.CefCommandLineArgs.Add("disable-gpu-shader-disk-cache", "1")
        settings.LogSeverity = LogSeverity.Disable
        Cef.Initialize(settings, performDependencyCheck:=False, browserProcessHandler:=Nothing)

        _browser = New ChromiumWebBrowser("") With {
            .Dock = DockStyle.Fill,
            .RequestHandler = New CustomRequestHandler(),
            .LifeSpanHandler = New CustomLifeSpanHandler(),
            .DownloadHandler = New DownloadHandler()
            }

        ' The third argument registers winApp for async binding, so page script sees it only after
        ' CefSharp.BindObjectAsync, which DocumentCompleted calls when the object is missing.
        _browser.JavascriptObjectRepository.Register("winApp", New JavaScriptHandler(), True)
        pnlBrowser.Controls.Add(_browser)

    End Sub

    Public Sub New()
        InitializeComponent()
        ' Replaces the process-wide callback used by System.Net requests such as the WebClient
        ' update check; Chromium's own page loads do not go through it.
        Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
        _session = New WindowsSession
        ' Runs after InitializeComponent because the browser control is added to pnlBrowser.
        InitializeChromium()
    End Sub

    Private Sub frmWebBrowserChrome_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            pnlPageRefresh.Hide()
            pnlLoading.Show()
            Me.WindowState = FormWindowState.Normal
            ' Example: on a 1920x1080 primary screen the form becomes 1820x980, and it is centred
            ' below.
            Me.Width = Screen.PrimaryScreen.Bounds.Width - 100
            Me.Height = Screen.PrimaryScreen.Bounds.Height - 100
            pnlLoadingImage.Show()
            ' Fixed offsets are subtracted from each parent's half-size to centre these overlays;
            ' if a parent is smaller than the offset, the point goes negative.
            pnlLoadingImage.Location = New Point((pnlLoadingImage.Parent.ClientSize.Width / 2) - 250, (pnlLoadingImage.Parent.ClientSize.Height / 2) - 250)
            pnlPageRefresh.Location = New Point((pnlPageRefresh.Parent.ClientSize.Width / 2) - 337, (pnlPageRefresh.Parent.ClientSize.Height / 2) - 250)
            picBoxPageRefreshBtn.Location = New Point((picBoxPageRefreshBtn.Parent.ClientSize.Width / 2) - 66, (picBoxPageRefreshBtn.Parent.ClientSize.Height / 2) - 15)
            ' Centres against the working area, which excludes the taskbar. With a 1920x1040
            ' working area and an 1820x980 form, the location is (50, 30).
            Me.Location = New Point((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2, (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2)
            SettingsMenu.Hide()

            ' Subscribed here rather than in the constructor; session_StateChanged then reacts to
            ' lock, unlock and logoff.
            AddHandler _session.StateChanged, AddressOf Me.session_StateChanged

            If Main.gNoLoginForm Then
                Login.Hide()
            End If
        Catch ex As Exception
            Main.LogIT(ex.ToString() & " | WebService.frmWebBrowserChrome_Load")
        End Try
    End Sub

    Private Sub _browser_OnAddressChanged(sender As Object, e As AddressChangedEventArgs) Handles _browser.AddressChanged
        Main.CheckPanelVersion()
        ' Address changes inside the /evlatro/app/# path are ignored, so only other navigations
        ' reach the login and logoff checks.
        If Not IsInUrl("/evlatro/app/#") Then
            ' AddressChanged is raised off the UI thread, so the form and the Login window are
            ' touched only through Invoke.
            Me.Invoke(New MethodInvoker(
                Sub()
                    If IsInUrl("login.aspx") And Not IsInUrl("join.me") Then
                        If Main.gNoLoginForm = False Then
                            Me.Hide()
                            Login.Show()

                        End If
                    End If

                    If e.Address.EndsWith("logmeoff.aspx") Then
                        Main.MakeMeOfflineChrome(False)
                        If Not Main.gNoLoginForm Then
                            ' Loading a local blank page clears the panel from the hidden browser
                            ' before the login window is shown.
                            _browser.Load(Application.StartupPath + "/blank.htm")
                            Me.Hide()
                            Login.Show()
                        Else
                            ' Without a login form, the browser is sent straight back to the
                            ' landing page instead.
                            _browser.Load(Main.gMainDomain + PanelHelper.GetLandingPageUrl(Main.isNewPanel))
                        End If
                    End If
                End Sub))
        End If
    End Sub

    Private Sub _browser_OnLoadError(sender As Object, e As LoadErrorEventArgs) Handles _browser.LoadError
        ' Only a lost or changed network connection swaps the loading panel for the refresh
        ' prompt; picBoxPageRefreshBtn_Click reverses this.
        If (e.ErrorCode = CefErrorCode.InternetDisconnected) Or (e.ErrorCode = CefErrorCode.NetworkChanged) Then
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(
                    Sub()
                        SettingsMenu.Hide()
                        pnlLoading.Show()
                        pnlLoadingImage.Hide()
                        pnlPageRefresh.Show()
                    End Sub))
            End If
        End If
    End Sub


    Private Sub _browser_OnIsBrowserInitializedChanged(sender As Object, e As EventArgs) Handles _browser.IsBrowserInitializedChanged
        IsReady = True
        RaiseEvent BrowserReady()
    End Sub

    Private Sub _browser_OnTitleChanged(sender As Object, e As TitleChangedEventArgs) Handles _browser.TitleChanged
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(Sub() Me.Text = e.Title))
        Else
            Me.Text = e.Title
        End If
    End Sub

    ''' <summary>
    ''' Accepts a certificate only when there are no SSL policy errors.
    ''' </summary>
    Public Function ValidateServerCertificate(sender As Object, certification As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    Public Function IsInUrl(pattern As String) As Boolean
        ' Case-insensitive substring test on the current address; callers pass path fragments such
        ' as login.aspx.
        If _browser.Address.IndexOf(pattern, StringComparison.InvariantCultureIgnoreCase) > 0 Then Return True

        Return False
    End Function


    Public Sub SetAttributeValue(elementName As String, attribute As String, value As String)
        ' value is placed into the script unquoted, so callers pass a script literal: "2" reaches
        ' setAttribute as the number 2, which the DOM stores as the string "2". A missing element
        ' makes the script do nothing.
        Dim jScript As Object = String.Format("(function () {{ let element = document.getElementById(""{0}""); if(element != null){{ return element.setAttribute(""{1}"", {2});}} }})();", elementName, attribute, value)
        _browser.ExecuteScriptAsync(jScript)
    End Sub

    Private Sub frmWebBrowserChrome_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' When the user clicks the close box, the window is only minimised and the close is
        ' cancelled, with the prior state kept in gWindowState. Shutdown, other close reasons or a
        ' set bClosing flag take the operator offline and let the form close.
        If bClosing Or e.CloseReason <> CloseReason.UserClosing Then
            MakeMeOfflineChrome(True)
        Else
            gWindowState = Me.WindowState
            Me.WindowState = FormWindowState.Minimized
            e.Cancel = True
            Return
        End If
    End Sub

    Private Sub session_StateChanged(sender As Object, e As SessionSwitchEventArgs)
        ' Any error in this handler is ignored and the next statement runs, so a failed reload or
        ' status call cannot break the session event.
        On Error Resume Next

        'PC is unlocked
        If e.Reason = SessionSwitchReason.SessionUnlock Then
            If Not bOnline Then
                If gAutoOnline Then
                    MakeMeOnlineChrome(True, True)
                End If
            End If

            ' Reloads after every unlock, whether or not the operator was switched online.
            _browser.Reload()
        ElseIf e.Reason = SessionSwitchReason.SessionLock Or e.Reason = SessionSwitchReason.SessionLogoff Then
            ' PC is locked
            ' I want to stop the applicaltion when the PC is Locked or user is signed off, in this method
            If gLogOffOnLock Then
                ' Going offline on lock or logoff is optional and controlled by gLogOffOnLock.
                MakeMeOfflineChrome(True)
                LogIT("session_StateChanged PC locked")
            End If
        End If
    End Sub

    Private Sub frmWebBrowserChrome_MaximumSizeChanged(sender As Object, e As System.EventArgs) Handles MyBase.MaximumSizeChanged
        gWindowState = Me.WindowState
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' The operator goes offline and the tray icon is hidden and disposed before the app
        ' closes, so no stale icon stays in the notification area.
        MakeMeOfflineChrome(True)
        Main.LogIT("mnuExit_Click - Exit clicked")
        nfiAlert.Visible = False
        nfiAlert.Dispose()
        Main.CloseApp()
    End Sub

    Private Sub OfflineToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OfflineToolStripMenuItem.Click
        MakeMeOfflineChrome(True)
        Main.LogIT("mnuOffline_Click - Manual log off")
    End Sub

    Private Sub OnlineToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OnlineToolStripMenuItem.Click
        MakeMeOnlineChrome(True, True)
    End Sub

    Private Sub OperatorPanelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OperatorPanelToolStripMenuItem.Click
        LaunchPanel(True)
    End Sub

    Private Sub mainTimer_Tick(sender As System.Object, e As System.EventArgs) Handles mainTimer.Tick
        Try
            ' No idle check runs before gStartTime.
            If Now < gStartTime Then Exit Sub
            'log off if idle 
            If bIdleLogOff = False AndAlso iLogOFFTime > -1 AndAlso clsIdle.IdleTimeInSecs > (iLogOFFTime * 60) Then
                ' Idle times from the threshold up to 3699 seconds log off; at 3700 seconds or
                ' more nothing happens.
                If clsIdle.IdleTimeInSecs < 3700 Then
                    bIdleLogOff = True
                    MakeMeOfflineChrome(True)
                    LogIT("mainTimer_Tick Idle log off")
                End If
            End If

        Catch ex As Exception
            ' Only the exception source is logged, together with the operator id and the current
            ' time.
            LogIT(gOperatorID & " | " & Now() & " | " & ex.Source.ToString() & " | " & "frmAlert.maintimer_tick")

        End Try
    End Sub

    Private Sub PreferencesToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles PreferencesToolStripMenuItem2.Click
        preferences.Show()
    End Sub

    Private Sub extraTimer_Tick(sender As System.Object, e As System.EventArgs) Handles extraTimer.Tick
        FlushMemory()
    End Sub


    Private Sub notifyTimer_Tick(sender As System.Object, e As System.EventArgs) Handles notifyTimer.Tick

    End Sub

    Public Sub ExecuteJS(script As String)
        _browser.ExecuteScriptAsync(script)
    End Sub

    Public Sub ExecuteJS(functionName As String, param As Object)
        ' CefSharp builds a call to the named function with param encoded as a script value, so
        ' strings arrive quoted and no script text has to be built by hand.
        _browser.ExecuteScriptAsync(functionName, param)
    End Sub

    Public Sub ExecuteJS(functionName As String, param As String)
        _browser.ExecuteScriptAsync(functionName, param)
    End Sub

    Public Sub Navigate(url As String, cookies As List(Of CefSharp.Cookie))
        'Need to set a hook to set the cookies
        Dim cookiesManager As ICookieManager = _browser.GetCookieManager()
        ' Cookies are stored for url before Load, so the first request already carries them.
        For Each c As CefSharp.Cookie In cookies
            cookiesManager.SetCookie(url, c)
        Next

        _browser.Load(url)
    End Sub

    Public Sub ShowSplashScreen()
        SettingsMenu.Hide()
        pnlLoading.Show()
    End Sub

    Public Sub OpenCallWindow(notificationKey As String)
        Dim jsScript = ""
        ' notificationKey is inserted unquoted, so it must already be a valid script literal such
        ' as a numeric id. The newer panel takes one options object; the older one first clicks
        ' the callbacks tab and passes the popup type and key as two arguments.
        If isNewPanel Then
            jsScript = String.Format("(function () {{ EVLATRO_Forms.call.init({{ pop_up_type: ""info"", inquiry_id: {0}}}) }})();", notificationKey)
        Else
            jsScript = String.Format("(function () {{ $('#callbacks').click();  EVLATRO_Forms.call.init(""info"", {0}); }})();", notificationKey)
        End If
        _browser.ExecuteScriptAsync(jsScript)
    End Sub

    Public Sub UpdateCallStatus(notificationKey As String)
        ' Same script as the older-panel branch of OpenCallWindow, used here for both layouts.
        Dim jsScript = String.Format("(function () {{ $('#callbacks').click();  EVLATRO_Forms.call.init(""info"", {0}); }})();", notificationKey)
        _browser.ExecuteScriptAsync(jsScript)
    End Sub

    Private Sub PreferencesToolStripItem_Click(sender As System.Object, e As System.EventArgs) Handles PreferencesToolStripItem.Click
        preferences.Show()
    End Sub

    Private Sub ReloadToolStripItem_Click(sender As System.Object, e As System.EventArgs) Handles ReloadToolStripItem.Click
        ' Reload(True) ignores the cache.
        _browser.Reload(True)
    End Sub

    Private Sub ToggleToolStripItem_Click(sender As System.Object, e As System.EventArgs) Handles ToggleToolStripItem.Click

        If Me.WindowState <> FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If

    End Sub

    Private Sub UpdateToolStripItem_Click(sender As System.Object, e As System.EventArgs) Handles UpdateToolStripItem.Click
        Dim updateResponse As String

        ' The update check is a plain text match on the reply, ignoring case. Choosing Yes opens
        ' the download page, removes the tray icon and closes the app.
        ' A check that fails (no network, server down) is logged and changes nothing.
        Try
            updateResponse = New WebClient().DownloadString(gMainDomain + "/evlatro/webservices/checkversion.aspx?ver=" + Application.ProductVersion)
        Catch ex As Exception
            Main.LogIT(ex.Message & " | FrmWebBrowserChrome.UpdateToolStripItem_Click")
            Return
        End Try
        If updateResponse.ToLower.Contains("new version available") Then
            Select Case MsgBox("A new version is available. Would you like to download and install the new version?", MsgBoxStyle.YesNo, "New version")
                Case MsgBoxResult.Yes
                    LaunchBrowseWindow(gMainDomain & "/alerter", "")
                    nfiAlert.Visible = False
                    nfiAlert.Dispose()
                    CloseApp()
            End Select
        Else
            MsgBox("You are running the latest version")
        End If
    End Sub

    Private Sub ReportIssueToolStripItem_Click(sender As System.Object, e As System.EventArgs) Handles ReportIssueToolStripItem.Click
        WebService.LaunchBrowseWindow("https://help.support.example/1/sp/ticket", "")
    End Sub

    Private Sub DevToolsToolStripItem_Click(sender As System.Object, e As System.EventArgs) Handles DevToolsToolStripItem.Click
        _browser.ShowDevTools()
    End Sub

    Private Sub AboutToolStripItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripItem.Click
        About.Show()
    End Sub

    Private Sub nfiAlert_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles nfiAlert.MouseDoubleClick
        LaunchPanel(True)
    End Sub

    Private Sub picBoxPageRefreshBtn_Click(sender As Object, e As System.EventArgs) Handles picBoxPageRefreshBtn.Click
        ' Undoes the network-error view set by _browser_OnLoadError and shows the loading image
        ' while the page reloads.
        _browser.Reload(True)
        pnlPageRefresh.Hide()
        pnlLoadingImage.Show()
    End Sub

#End Region

#Region " Private Methods "
    Private Async Sub _browser_OnLoadingStateChanged(sender As Object, e As LoadingStateChangedEventArgs) Handles _browser.LoadingStateChanged
        ' _isPageReady follows the load state. Once loading stops, OnPageReady runs on the UI
        ' thread because it changes controls.
        If e.IsLoading Then
            _isPageReady = False
        Else
            _isPageReady = True
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(Async Sub() Await OnPageReady()))
            Else
                Await OnPageReady()
            End If
        End If
    End Sub

    Private Async Function OnPageReady() As Task
        pnlLoading.Hide()
        ' The settings menu stays hidden on the validatefactor page and is shown on every other
        ' finished page.
        If IsInUrl("agent/validatefactor") Then
            SettingsMenu.Hide()
        Else
            SettingsMenu.Show()
        End If

        Await DocumentCompleted()
    End Function

    Public Async Function DocumentCompleted() As Task
        CheckPanelVersion()
        ' Runs only while winApp is unbound in the current page. A new page load gives a new
        ' script context, so each such page binds again and re-reads the online state.
        If Await IsJSObjectPresent("winApp") = False Then
            _browser.ExecuteScriptAsync("(async function() { await CefSharp.BindObjectAsync('winApp');})();")

            Dim result As Object = False

            If isNewPanel Then
                ' For the newer layout, moves the page header's right edge in by 45 pixels and
                ' places a white SettingsMenu at y=21.
                _browser.ExecuteScriptAsync("(function () {{ let a = document.getElementsByClassName('header_right')[0];  a.style.marginRight = '45px' }})();")
                SettingsMenu.BackColor = Color.White
                SettingsMenu.Location = New Point(SettingsMenu.Location.X, 21)
                ' Sleep blocks the calling thread, which here is the UI thread reached through
                ' Invoke, for 1.5 seconds before Operator.properties.is_online is read.
                Threading.Thread.Sleep(1500)
                result = Await GetJSAttributeValue("Operator.properties.is_online")
            Else
                SettingsMenu.BackColor = Nothing
                SettingsMenu.Location = New Point(SettingsMenu.Location.X, 11)
                If IsInUrl("/console/") AndAlso Await IsElementPresent("aOnlineOffline") Then
                    ' In the older layout, a rel of "1" on the aOnlineOffline element means
                    ' online; any other value, or a missing element, leaves result False.
                    result = (Await GetAttributeValue("aOnlineOffline", "rel")) = "1"
                End If
            End If

            ' If the page says offline at startup and gAutoOnline is set, the operator goes
            ' online; if the page says online, the state is confirmed with False flags; otherwise
            ' the operator goes offline. Example: a later page load with result False ends offline
            ' even when gAutoOnline is set.
            If result = False AndAlso _isStartUp AndAlso gAutoOnline Then
                MakeMeOnlineChrome(True, True)
            ElseIf result Then
                MakeMeOnlineChrome(False, False)
            Else
                MakeMeOfflineChrome(False)
            End If
            ' Cleared after the first binding pass, so auto-online happens at most once per form.
            _isStartUp = False
        End If
    End Function

    Public Async Function IsElementPresent(elementName As String) As Task(Of Boolean)
        ' Returns False during a load without running any script.
        If Not _isPageReady Then
            Return False
        Else
            If Await FindElement(elementName) IsNot Nothing Then
                Return True
            End If
        End If
        Return False
    End Function

    Public Async Function IsJSObjectPresent(objectName As String) As Task(Of Boolean)
        ' typeof avoids a ReferenceError for undeclared names; the script returns true only when
        ' the name is defined.
        Dim jsScript As Object = String.Format("(function () {{ return typeof {0} !== 'undefined' }})();", objectName)
        Dim response = Await _browser.EvaluateScriptAsync(jsScript)
        If response.Success And response.Result Then
            Return CBool(response.Result)
        End If
        Return False
    End Function

    Public Async Function GetJSAttributeValue(attribute As String) As Task(Of Boolean)
        ' attribute is any script expression. A failed evaluation or a falsy result gives False;
        ' otherwise the result goes through CBool.
        Dim jsScript As Object = String.Format("(function () {{ return {0} }})();", attribute)
        Dim response = Await _browser.EvaluateScriptAsync(jsScript)
        If response.Success And response.Result Then
            Return CBool(response.Result)
        End If
        Return False
    End Function

    Public Async Function GetAttributeValue(elementName As String, attribute As String) As Task(Of String)
        ' Returns the attribute text, or Nothing when the element is missing, the attribute is
        ' absent or empty, or the evaluation fails.
        Dim jsScript As Object = String.Format("(function () {{ let element = document.getElementById(""{0}""); if(element != null){{ return element.getAttribute(""{1}"");}} else {{ return null}} }})();", elementName, attribute)
        Dim response = Await _browser.EvaluateScriptAsync(jsScript)
        If response.Success And response.Result <> "" Then
            Return CStr(response.Result)
        End If
        Return Nothing
    End Function

    Public Async Function FindElement(elementName As String) As Task(Of String)
        ' Returns the string "True" when the id exists and Nothing otherwise; IsElementPresent
        ' only tests for Nothing.
        Dim jsScript As Object = String.Format("(function () {{ return document.getElementById(""{0}"") != null }})();", elementName)
        Dim response As Object = Await _browser.EvaluateScriptAsync(jsScript)
        If response.Success = True And response.Result <> False Then
            Return CStr(response.Result)
        End If
        Return Nothing
    End Function

    Private Async Sub frmWebBrowserChrome_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        If _browser IsNot Nothing Then
            ' Minimising pauses the page's grid refresh: the newer layout clears
            ' Console.properties.refresh_grid and the older one sets the bRefreshGrid rel to "2".
            ' Restoring sets it back to true or "1" and refreshes.
            If Me.WindowState = FormWindowState.Minimized Then
                If isNewPanel Then
                    _browser.ExecuteScriptAsync("(function() { Console.properties.refresh_grid = false;})();")
                    Exit Sub
                End If

                If Await IsElementPresent("bRefreshGrid") Then
                    SetAttributeValue("bRefreshGrid", "rel", "2")
                End If
            Else
                ' Example: a 1000-pixel pnlBrowser puts the menu at x=945 and, being under 1110,
                ' hides it; OnPageReady shows it again after the next load.
                Dim mWidth As Object = pnlBrowser.Width - 55

                If pnlBrowser.Width < 1110 Then
                    SettingsMenu.Visible = False
                End If

                SettingsMenu.Location = New Point(mWidth, SettingsMenu.Location.Y)
                gWindowState = Me.WindowState

                If isNewPanel Then
                    _browser.ExecuteScriptAsync("(function() { Console.properties.refresh_grid = true;})();")
                Else
                    If Await IsElementPresent("bRefreshGrid") = True Then
                        SetAttributeValue("bRefreshGrid", "rel", "1")
                    End If
                End If
                RefreshGrid()
            End If
        End If

    End Sub

    Private Async Sub frmWebBrowserChrome_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        Dim isRefreshGridPresent As Object

        ' Follows the same pause-and-resume rule as the minimise handling in Resize, driven here
        ' by visibility.
        If isNewPanel Then
            If Me.Visible = True Then
                _browser.ExecuteScriptAsync("(function() { Console.properties.refresh_grid = true;})();")
                RefreshGrid()
            Else
                _browser.ExecuteScriptAsync("(function() { Console.properties.refresh_grid = false;})();")
            End If

            Exit Sub
        End If

        isRefreshGridPresent = Await IsElementPresent("bRefreshGrid")

        If Me.Visible = False AndAlso isRefreshGridPresent Then
            If isRefreshGridPresent Then
                SetAttributeValue("bRefreshGrid", "rel", "2")
            End If
        ElseIf isRefreshGridPresent Then
            SetAttributeValue("bRefreshGrid", "rel", "1")
            RefreshGrid()
        End If
    End Sub

    Public Async Sub RefreshGrid(Optional bRefreshGridOnly As Boolean = False, Optional quickRefresh As Boolean = True)
        ' With bRefreshGridOnly False, the grid refresh flag is switched back on first; True skips
        ' straight to the quick refresh check.
        If bRefreshGridOnly = False Then
            If isNewPanel Then
                _browser.ExecuteScriptAsync("(function() { Console.properties.refresh_grid = true;})();")
            Else
                If Await IsElementPresent("bRefreshGrid") Then
                    SetAttributeValue("bRefreshGrid", "rel", "1")
                End If
            End If
        End If

        ' Or evaluates both sides, so the visitors lookup runs even when the first test has
        ' already passed. QuickRefresh runs for the newer layout when quickRefresh is set, or
        ' whenever a visitors element exists.
        If (isNewPanel AndAlso quickRefresh) Or Await IsElementPresent("visitors") Then
            PanelHelper.QuickRefresh(isNewPanel, Me)
        End If
    End Sub

#End Region

End Class
