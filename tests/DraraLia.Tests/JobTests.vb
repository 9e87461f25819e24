Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports DraraLia
Imports Microsoft.Win32

''' <summary>
''' One short test for each job of the program, through its own forms, menus and handlers, with the
''' console pages of the server stand-in.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' A chat event in the shape the console page sends, with the key as text. The test that uses
    ''' it expects an alert titled "Incoming Chat", which is the text mapped to
    ''' chat.waiting_to_begin, with the subtitle "A visitor waits" as its body.
    ''' </summary>
    Private Const OldPanelChat As String = "{""type"":""chat"",""event"":""waiting_to_begin"",""key"":""7"",""attributes"":{""title"":""Chat"",""subtitle"":""A visitor waits""}}"

    <Fact>
    Public Sub UpdateCheckOpensTheDownloadPageAndEndsOnYes()
        Dim root = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(JobTests).Assembly.Location), "../../../../.."))
        Dim newer = Process.Start("mono", """" & Path.Combine(root, "stubs/Server/bin/Debug/net48/Server.exe") & """ 8766 99.0.0")
        Try
            ' The new process may not be listening yet, so the program is started only once the
            ' server answers.
            WaitForServer("http://127.0.0.1:8766")
            ' Start arms a timer that clicks Yes in the next modal box and points maindomain at
            ' the second server. The test then expects the program to end by itself and an address
            ' containing "8766/alerter" to be opened.
            Start(answer:="Yes", server:="http://127.0.0.1:8766")
            WaitExit()
            WaitOpened("8766/alerter")
        Finally
            ' The kill is in Finally so that a failing assertion does not leave the server holding
            ' port 8766.
            newer.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' It makes up to 50 tries 200 ms apart, about ten seconds in all. After the last failure it
    ''' returns without failing, so a server that never comes up shows as a later timeout instead.
    ''' </summary>
    Private Shared Sub WaitForServer(address As String)
        For i = 1 To 50
            Try
                ' Any reply that WebClient accepts counts as ready. A refused connection or an
                ' error status raises WebException and leads to another try.
                Call New WebClient().DownloadString(address & "/alerter")
                Return
            Catch ex As WebException
                Thread.Sleep(200)
            End Try
        Next
    End Sub

    <Fact>
    Public Sub SignInShowsTheConsoleWithTheSession()
        Start()
        ' A box that shows its placeholder is emptied when it takes the focus, so typing is all it holds.
        Raise(Ui(Function() Forms.Login.txtUsername), "OnGotFocus")
        Assert.Equal("", Ui(Function() Forms.Login.txtUsername.Text))
        ' restart:=False keeps the program just started, so the sign-in goes through the same
        ' Login form whose box took the focus.
        SignIn("oldop", "oldpass", restart:=False)
        ' Signing in hands over from the Login form to the browser window, which must show the
        ' console address.
        Assert.True(Ui(Function() Browser.Visible AndAlso Not Forms.Login.Visible))
        Assert.True(Ui(Function() Browser.IsInUrl("/evlatro/console/")))
    End Sub

    <Fact>
    Public Sub RememberMeFillsInTheNextStart()
        Start()
        Ui(Sub() Forms.Login.chkRememberMe.Checked = True)
        SignIn("oldop", "oldpass", restart:=False)
        Ui(Sub() Browser.ExitToolStripMenuItem.PerformClick())
        WaitExit()
        ' The user name kept in emanr must not be stored as it was typed.
        Assert.NotEqual("oldop", DraraLia.My.MySettings.Default.emanr)
        ' Reload reads back what the program's exit saved, so the next assertions see the stored
        ' settings rather than values still held in memory.
        DraraLia.My.MySettings.Default.Reload()
        Assert.True(DraraLia.My.MySettings.Default.rememberme)
        ' The next start must fill both boxes with the values as they were typed, turned back from
        ' what was saved.
        Start()
        Assert.Equal("oldop", Ui(Function() Forms.Login.txtUsername.Text))
        Assert.Equal("oldpass", Ui(Function() Forms.Login.txtPassword.Text))
        ' Unticked at the next sign-in, the saved user name and password are forgotten.
        Ui(Sub() Forms.Login.chkRememberMe.Checked = False)
        SignIn("oldop", "oldpass", restart:=False)
        Ui(Sub() Browser.ExitToolStripMenuItem.PerformClick())
        WaitExit()
        ' Once the exit has saved the settings, the unticked box has cleared rememberme and
        ' emptied ssap.
        DraraLia.My.MySettings.Default.Reload()
        Assert.False(DraraLia.My.MySettings.Default.rememberme)
        Assert.Equal("", DraraLia.My.MySettings.Default.ssap)
    End Sub

    <Fact>
    Public Sub ForgotPasswordOpensTheReminderPage()
        Start()
        ' ClickLink raises OnLinkClicked with the label's first link. The URL opener records the
        ' address in the DRARALIA_OPENED file, which WaitOpened reads.
        ClickLink(Ui(Function() Forms.Login.linkForgot))
        WaitOpened(Domain & "/evlatro/agent/passwordreminder.aspx")
    End Sub

    <Fact>
    Public Sub PageLoadSetsCaptionMenuBindingAndAutoOnline()
        SignIn("oldop", "oldpass")
        Assert.True(Ui(Function() Browser.SettingsMenu.Visible AndAlso Not Browser.pnlLoading.Visible))
        ' Loading the page turns the operator online with no click, and the page tells the server,
        ' which then reports "1".
        WaitFor(Function() Main.bOnline)
        WaitFor(Function() ServerStatus("oldop") = "1")
        ' An old panel whose status link has an empty rel reads as offline.
        Browser.ExecuteJS("document.getElementById('aOnlineOffline').setAttribute('rel', ''); winApp = undefined")
        ' DocumentCompleted returns a task, and it is waited on the test thread, not inside Ui.
        ' Its script calls answer on the UI thread, which must stay free meanwhile.
        Ui(Function() Browser.DocumentCompleted()).Wait()
        Assert.False(Main.bOnline)
    End Sub

    <Fact>
    Public Sub PageEventShowsAnAlert()
        SignIn("oldop", "oldpass")
        ' AlertsDue puts the start time in the past and clears the chat throttle left by earlier
        ' tests.
        AlertsDue()
        WaitFor(Function() Main.bOnline)
        Notify("oldop", OldPanelChat)
        WaitFor(Function() OpenForms(Of NotifyWindow)().Any(Function(w) w.lblTitle.Text = "Incoming Chat" AndAlso w.lblBody.Text = "A visitor waits"))
    End Sub

    <Fact>
    Public Sub AlertClickOpensTheCallWindowAndThePanel()
        SignIn("oldop", "oldpass")
        AlertsDue()
        ' The window is minimized first, so the click on the alert must also restore it.
        Ui(Sub() Browser.WindowState = FormWindowState.Minimized)
        ' A call event can carry its key as a number. The click must hand 123 to the page.
        Notify("oldop", "{""type"":""call"",""event"":""operator_transfer"",""key"":123,""attributes"":{""title"":""Call for you"",""subtitle"":""Transfer""}}")
        WaitFor(Function() OpenForms(Of NotifyWindow)().Any())
        ' Clicking the alert's title opens the call in the console, which sets data-call 123 on
        ' the page's callbacks element.
        Raise(OpenForms(Of NotifyWindow)()(0).lblTitle, "OnClick")
        WaitFor(Function() Page("callbacks", "data-call") = "123")
        Assert.NotEqual(FormWindowState.Minimized, Ui(Function() Browser.WindowState))
    End Sub

    <Fact>
    Public Sub TrayMenuSwitchesOfflineAndOnline()
        SignIn("oldop", "oldpass")
        WaitFor(Function() Main.bOnline)
        Ui(Sub() Browser.OfflineToolStripMenuItem.PerformClick())
        Assert.False(Main.bOnline)
        ' The tray icon's text names the program, the user and the status.
        Assert.Equal("DraraLia (oldop) - Offline", Ui(Function() Browser.nfiAlert.Text))
        ' Each switch is also sent to the server, which is polled until it agrees.
        WaitFor(Function() ServerStatus("oldop") = "0")
        Ui(Sub() Browser.OnlineToolStripMenuItem.PerformClick())
        Assert.Equal("DraraLia (oldop) - Online", Ui(Function() Browser.nfiAlert.Text))
        WaitFor(Function() ServerStatus("oldop") = "1")
    End Sub

    <Fact>
    Public Sub OperatorPanelMenuBringsTheWindowBack()
        SignIn("oldop", "oldpass")
        Ui(Sub() Browser.Hide())
        ' The tray menu item shows the hidden window again.
        Ui(Sub() Browser.OperatorPanelToolStripMenuItem.PerformClick())
        Assert.True(Ui(Function() Browser.Visible))
    End Sub

    <Fact>
    Public Sub PreferencesShowAndSaveTheSettings()
        SignIn("oldop", "oldpass")
        Ui(Sub() Browser.PreferencesToolStripMenuItem2.PerformClick())
        ' The combo box opens with the current idle time as its text.
        Assert.Equal(Main.iLogOFFTime.ToString(), Ui(Function() Forms.preferences.cmbLogOFFTime.Text))
        Ui(Sub()
               ' "never" is kept as -1, both in Main and in the setting offlinewhenidle.
               Forms.preferences.cmbLogOFFTime.Text = "never"
               Forms.preferences.btnOk.PerformClick()
           End Sub)
        Assert.Equal(-1, Main.iLogOFFTime)
        Assert.Equal(-1, DraraLia.My.MySettings.Default.offlinewhenidle)
        Ui(Sub()
               ' The value goes back to 30, the idle time the other tests restore, so a later
               ' start does not read "never" from the saved settings.
               Forms.preferences.cmbLogOFFTime.Text = "30"
               Forms.preferences.btnOk.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub GearMenuItemsDoTheirWork()
        SignIn("oldop", "oldpass")
        ' The value is a script expression, hence the quotes inside it. The marker lives only in
        ' the loaded page, so its absence after the reload proves a fresh load.
        Browser.SetAttributeValue("callbacks", "data-call", "'before reload'")
        WaitFor(Function() Page("callbacks", "data-call") = "before reload")
        Ui(Sub() Browser.ReloadToolStripItem.PerformClick())
        WaitFor(Function() Page("callbacks", "data-call") Is Nothing)
        Ui(Sub() Browser.ToggleToolStripItem.PerformClick())
        ' Toggle widens the window to at least the width of the primary screen's working area.
        WaitFor(Function() Ui(Function() Browser.Width >= Screen.PrimaryScreen.WorkingArea.Width))
        ' Answer is armed before the click. A modal box shown by the check blocks the Ui call
        ' until it closes, and only the armed timer, ticking in that box's message loop, can close
        ' it.
        Answer("OK")
        Ui(Sub() Browser.UpdateToolStripItem.PerformClick())
        ' With the server out of reach, the check fails and the program goes on.
        Main.gMainDomain = "http://127.0.0.1:1"
        Try
            Ui(Sub() Browser.UpdateToolStripItem.PerformClick())
        Finally
            Main.gMainDomain = Domain
        End Try
        Ui(Sub() Browser.ReportIssueToolStripItem.PerformClick())
        WaitOpened("/sp/ticket")
        ' The developer tools item has no check beyond its click not throwing.
        Ui(Sub() Browser.DevToolsToolStripItem.PerformClick())
        Ui(Sub() Browser.AboutToolStripItem.PerformClick())
        Assert.True(Ui(Function() Forms.About.Visible))
    End Sub

    <Fact>
    Public Sub AboutShowsVersionAndOpensHomeAndLog()
        Start()
        Ui(Sub() Forms.About.Show())
        ' The label shows "Version: " followed by the application's product version.
        Assert.Equal("Version: " & Application.ProductVersion, Ui(Function() Forms.About.lblVersion.Text))
        ClickLink(Ui(Function() Forms.About.linkHome))
        WaitOpened("www.draralia.net")
        ClickLink(Ui(Function() Forms.About.linkLog))
        ' The log link opens the program's own log window instead of an address.
        Assert.True(Ui(Function() Forms.log.Visible))
    End Sub

    <Fact>
    Public Sub LogWindowShowsWhatWasLogged()
        ' This entry is logged before the program starts, so the window must also show entries
        ' written before it opened.
        Main.LogIT("marker for the log window")
        Start()
        ' A double-click on the Login form's lblLogin opens the log window.
        Raise(Ui(Function() Forms.Login.lblLogin), "OnDoubleClick")
        Assert.Contains("marker for the log window", Ui(Function() Forms.log.txtLog.Text))
    End Sub

    <Fact>
    Public Sub LogOffAndLoginAddressesBringTheLoginFormBack()
        SignIn("oldop", "oldpass")
        WaitFor(Function() Main.bOnline)
        ' Reaching logmeoff.aspx signs the operator off. The Login form returns, the browser hides
        ' on blank.htm and the status goes offline.
        Browser.Navigate(Domain & "/evlatro/agent/logmeoff.aspx", New List(Of CefSharp.Cookie))
        WaitFor(Function() Forms.Login.Visible AndAlso Not Browser.Visible AndAlso Browser.IsInUrl("blank.htm"))
        Assert.False(Main.bOnline)
        Ui(Sub() Browser.Show())
        ' The agent login address also brings the Login form back, this time from a browser that
        ' is shown.
        Browser.Navigate(Domain & "/evlatro/agent/login.aspx", New List(Of CefSharp.Cookie))
        WaitFor(Function() Forms.Login.Visible AndAlso Not Browser.Visible)
    End Sub

    <Fact>
    Public Sub IdleOperatorGoesOfflineOnce()
        SignIn("oldop", "oldpass")
        WaitFor(Function() Main.bOnline)
        ' A start time in the past and an idle time of 0 let the idle rule act on the next timer
        ' tick.
        Main.gStartTime = Now.AddSeconds(-1)
        Main.iLogOFFTime = 0
        Try
            WaitFor(Function() Not Main.bOnline)
            ' The switch must be flagged in bIdleLogOff.
            Assert.True(Main.bIdleLogOff)
            WaitFor(Function() ServerStatus("oldop") = "0")
        Finally
            ' The value is restored in Finally because Main is shared by every test in the
            ' process.
            Main.iLogOFFTime = 30
        End Try
    End Sub

    <Fact>
    Public Sub WindowsLockAndUnlockSwitchTheStatus()
        SignIn("oldop", "oldpass")
        WaitFor(Function() Main.bOnline)
        ' The lock only changes the status while gLogOffOnLock is set, and the flag is cleared at
        ' the end.
        Main.gLogOffOnLock = True
        ' The browser window's private _session and the non-public OnStateChanged are reached by
        ' reflection. They are called with the SessionSwitchEventArgs a real lock or unlock
        ' carries.
        Dim session = GetType(FrmWebBrowserChrome).GetField("_session", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Browser)
        Dim raise = GetType(WindowsSession).GetMethod("OnStateChanged", BindingFlags.Instance Or BindingFlags.NonPublic)
        Ui(Sub() raise.Invoke(session, {New SessionSwitchEventArgs(SessionSwitchReason.SessionLock)}))
        Assert.False(Main.bOnline)
        WaitFor(Function() ServerStatus("oldop") = "0")
        ' A marker that disappears after the unlock proves that the unlock reloads the page.
        Browser.SetAttributeValue("callbacks", "data-call", "'before unlock'")
        WaitFor(Function() Page("callbacks", "data-call") = "before unlock")
        Ui(Sub() raise.Invoke(session, {New SessionSwitchEventArgs(SessionSwitchReason.SessionUnlock)}))
        Assert.True(Main.bOnline)
        WaitFor(Function() Page("callbacks", "data-call") Is Nothing)
        Main.gLogOffOnLock = False
    End Sub

    <Fact>
    Public Sub NetworkLossShowsTheRefreshPanelAndItsButtonReloads()
        SignIn("oldop", "oldpass")
        Link("down")
        Try
            Ui(Sub() Browser.ReloadToolStripItem.PerformClick())
            WaitFor(Function() Browser.pnlPageRefresh.Visible)
        Finally
            Link("up")
        End Try
        ' With the link back up, the refresh panel's picture button must load the console again.
        Raise(Ui(Function() Browser.picBoxPageRefreshBtn), "OnClick")
        WaitFor(Function() Not Browser.pnlLoading.Visible AndAlso Browser.Text = "Main Operator Panel")
    End Sub

    ''' <summary>
    ''' Runs ip and waits for it, without checking its exit code.
    ''' </summary>
    Private Shared Sub Link(state As String)
        Process.Start("ip", "link set lo " & state).WaitForExit()
    End Sub

    <Fact>
    Public Sub MinimizeAndHidePauseTheGridCloseMinimizesExitEnds()
        SignIn("oldop", "oldpass")
        WaitFor(Function() Main.bOnline)
        ' Each change of the window starts grid refreshes, and the window manager carries it out, a
        ' moment later: let them finish.
        Thread.Sleep(1000)
        Ui(Sub() Browser.Hide())
        ' Hiding the window sets the page's bRefreshGrid rel to "2", and showing it sets "1".
        ' Minimizing does the same.
        WaitFor(Function() Page("bRefreshGrid", "rel") = "2")
        Ui(Sub() Browser.OperatorPanelToolStripMenuItem.PerformClick())
        WaitFor(Function() Page("bRefreshGrid", "rel") = "1")
        Thread.Sleep(1000)
        Ui(Sub() Browser.WindowState = FormWindowState.Minimized)
        WaitFor(Function() Page("bRefreshGrid", "rel") = "2")
        Ui(Sub() Browser.OperatorPanelToolStripMenuItem.PerformClick())
        WaitFor(Function() Page("bRefreshGrid", "rel") = "1")
        Thread.Sleep(1000)
        Ui(Sub() Browser.Close())
        ' Close does not end the program: the window is minimized and stays undisposed.
        WaitFor(Function() Ui(Function() Browser.WindowState = FormWindowState.Minimized AndAlso Not Browser.IsDisposed))
        Ui(Sub() Browser.ExitToolStripMenuItem.PerformClick())
        WaitExit()
        ' The exit has sent the offline status to the server before the program ended.
        Assert.Equal("0", ServerStatus("oldop"))
    End Sub

    <Fact>
    Public Sub DownloadIsSavedAndItsFolderOpened()
        SignIn("oldop", "oldpass")
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads")
        ' gOpenDownloadFolder makes the program open the folder after saving, and it is cleared in
        ' Finally.
        Main.gOpenDownloadFolder = True
        Try
            ' The page's download link is clicked by script. The file must land in the user's
            ' Downloads folder as transcript.txt.
            Browser.ExecuteJS("$('#aDownload').click()")
            WaitFor(Function() File.Exists(Path.Combine(folder, "transcript.txt")))
            WaitOpened(folder)
        Finally
            Main.gOpenDownloadFolder = False
        End Try
    End Sub

    <Fact>
    Public Sub ExtraTimerFlushesMemoryEveryThreeMinutes()
        Start()
        ' 180000 ms is three minutes.
        Assert.True(Ui(Function() Browser.extraTimer.Enabled AndAlso Browser.extraTimer.Interval = 180000))
        Dim garbage = MakeGarbage()
        Tick(Browser.extraTimer)
        ' The tick's handler runs a collection, so the object held only through a weak reference
        ' must be gone.
        Assert.False(garbage.IsAlive)
    End Sub

    ''' <summary>
    ''' The method is not inlined, so no strong reference to the new object stays in the test's
    ''' frame to keep it alive through the tick.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Shared Function MakeGarbage() As WeakReference
        Return New WeakReference(New Object())
    End Function
End Class
