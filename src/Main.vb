Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Reflection
Imports DraraLia.Helpers

''' <summary>
''' Program-wide state and helpers shared by the forms, the notification classes and the Chromium
''' handlers. Callers use the members both as Main.x and bare.
''' </summary>
Public Module Main

#Region " Enums "
    ''' <summary>
    ''' How an alert is announced; the values are the item order of the alert type combo boxes
    ''' (Sound, Voice, Visual Only).
    ''' </summary>
    Public Enum AlertType
        Sound = 0
        Voice = 1
        Mute = 2
    End Enum

    ''' <summary>
    ''' What an older-style alert (Notify) links to; it picks the alert's title (_linkTitles).
    ''' </summary>
    Public Enum LinkType
        DraraLia = 0
        Chat = 1
        [Call] = 2
        Ticket = 3
        ChatterMessage = 4
        OperatorMessage = 5
        Visitor = 6
        Announcement = 7
        Stats = 8
    End Enum

    ''' <summary>
    ''' The older alert kinds raised by frmAlert and WebService (_kinds gives their page type and
    ''' text). Not Notifications.Models.NotificationType, the page's "type.event" strings.
    ''' </summary>
    Public Enum NotificationType
        NewChat = 0
        NewCall = 1
        NewTicket = 2
        NewChatterMessage = 3
        NewOperatorMessage = 4
        NewVisitor = 5
        NewAnnouncement = 6
        TodayStats = 7
    End Enum
#End Region

#Region " State "
    ''' <summary>The main window; Login creates it.</summary>
    Public chromiumBrowser As FrmWebBrowserChrome
    ''' <summary>
    ''' The service's address, from the application setting maindomain. Set here already because
    ''' Login_Load's update check runs before My.Settings.Load.
    ''' </summary>
    Public gMainDomain As String = My.Settings.maindomain
    Public isNewPanel As Boolean
    Public gNoLoginForm As Boolean = False
    Public gSSOForced As Boolean = False
    ''' <summary>Alerts and idle checks wait until this time, a few seconds after start.</summary>
    Public gStartTime As Date = Now.AddSeconds(5)
    Public gLastChatNotification As Date

    Public bOnline As Boolean
    Public bClosing As Boolean
    ''' <summary>
    ''' True after an idle log-off; the idle rule stays off until the operator goes online by choice.
    ''' </summary>
    Public bIdleLogOff As Boolean
    Public bRememberME As Boolean
    Public bSpeechAvailable As Boolean
    Public bLoggedIN As Boolean
    Public gLogOffOnLock As Boolean
    Public gOpenDownloadFolder As Boolean

    ''' <summary>Alert switches: 0 off, -1 on, as CType(Boolean, Integer) gives.</summary>
    Public gAutoOnline As Integer
    Public gNewCallAlert As Integer
    Public gNewVisitorAlert As Integer
    Public gNewTicketAlert As Integer
    Public gWaitingForResponseAlert As Integer
    Public gShowStats As Integer
    ''' <summary>Idle minutes before going offline; -1 never.</summary>
    Public iLogOFFTime As Integer = 30
    Public gSpeechSpeaker As Integer
    Public gNotifiedTimes As Integer
    Public gOperatorID As Integer
    Public gHour As Integer = -1
    Public gAlertType As AlertType = AlertType.Sound

    Public gUserName As String = ""
    Public gPassword As String = ""
    Public gProxyUserName As String = ""
    Public gProxyPassword As String = ""
    Public gProxyDomain As String = ""
    Public gProxyPort As String = ""
    Public gProxyIP1 As String = ""
    Public gProxyIP2 As String = ""
    Public gProxyIP3 As String = ""
    Public gProxyIP4 As String = ""
    Public gLastVisitorGUID As String
    ''' <summary>The OS description GetOSInfo found, written by WebService.LogError.</summary>
    Public gOSInfo As String = ""

    Public gWindowState As FormWindowState = FormWindowState.Normal
    Public gAlertWav As AlertWav = AlertWav.Space
    Public gLinkType As LinkType = LinkType.DraraLia

    Public oSound As classes.Sound = New classes.Sound()
    Public oVoice As SpeechLib.SpVoice

    ''' <summary>The program's log file, shown by the log window.</summary>
    Public ReadOnly LogFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DraraLia", "DraraLia.log")
#End Region

#Region " Private Members "
    Private ReadOnly _logLock As New Object
    Private ReadOnly _icons As New Dictionary(Of String, Icon)
    Private ReadOnly _linkTitles As String() = {"DraraLia", "Incoming Chat", "New callback request", "New ticket",
        "New message in chat", "New operator message", "New visitor", "Announcement", "Today's stats"}
    Private ReadOnly _kinds As String(,) = {
        {"chat.waiting_to_begin", "A visitor is waiting to chat"},
        {"call.created", "A new callback request arrived"},
        {"ticket.opened", "A new support ticket arrived"},
        {"chat.response", "A visitor sent a new message"},
        {"chat.operator_message", "You received a new message from an agent"},
        {"visitor.browsing_started", "A new visitor is browsing your site"},
        {"announcement", "There is a new announcement"},
        {"stats", "Today's statistics are ready"}}

    ''' <summary>
    ''' Runs once, on the module's first use (Login_Load, on the UI thread): the idle watch starts
    ''' with the program.
    ''' </summary>
    Sub New()
        clsIdle.Start()
    End Sub
#End Region

#Region " Log and system "
    ''' <summary>
    ''' Appends "yyyy-MM-dd HH:mm:ss | msg" to the log file. Called from worker threads too, so
    ''' writes are serialised; it never throws.
    ''' </summary>
    Public Sub LogIT(msg As String)
        Try
            SyncLock _logLock
                Directory.CreateDirectory(Path.GetDirectoryName(LogFilePath))
                File.AppendAllText(LogFilePath, Now.ToString("yyyy-MM-dd HH:mm:ss") & " | " & msg & Environment.NewLine)
            End SyncLock
        Catch ex As Exception
            ' The log itself failed: standard error is the only place left to say so.
            Console.Error.WriteLine("LogIT: " & ex.Message & " | " & msg)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the OS description in gOSInfo and returns it.
    ''' </summary>
    Public Function GetOSInfo() As String
        gOSInfo = Environment.OSVersion.VersionString & If(Environment.Is64BitOperatingSystem, " 64-bit", " 32-bit") & ", CLR " & Environment.Version.ToString()
        Return gOSInfo
    End Function

    Public Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch ex As Exception
            LogIT(ex.ToString() & " | Main.FlushMemory")
        End Try
    End Sub

    Public Function IsConnectionAvailable() As Boolean
        Try
            Return NetworkInterface.GetIsNetworkAvailable()
        Catch ex As Exception
            LogIT(ex.ToString() & " | Main.IsConnectionAvailable")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The same check and prompt as the gear menu's Check For Updates; with no main window (the
    ''' older alerter) it asks the service itself.
    ''' </summary>
    Public Sub CheckVersion()
        Try
            If chromiumBrowser IsNot Nothing Then
                chromiumBrowser.UpdateToolStripItem.PerformClick()
                Return
            End If
            Dim reply As String = New WebClient().DownloadString(gMainDomain & "/evlatro/webservices/checkversion.aspx?ver=" & Application.ProductVersion)
            If reply.ToLower.Contains("new version available") Then
                If MsgBox("A new version is available. Would you like to download and install the new version?", MsgBoxStyle.YesNo, "New version") = MsgBoxResult.Yes Then
                    WebService.LaunchBrowseWindow(gMainDomain & "/alerter", "")
                    CloseApp()
                End If
            Else
                MsgBox("You are running the latest version")
            End If
        Catch ex As Exception
            LogIT(ex.ToString() & " | Main.CheckVersion")
        End Try
    End Sub

    ''' <summary>
    ''' Ends the program: FormClosing then sets the agent offline, and My.Application's shutdown
    ''' saves My.Settings.
    ''' </summary>
    Public Sub CloseApp()
        bClosing = True
        Application.Exit()
    End Sub
#End Region

#Region " Windows and browser "
    ''' <summary>
    ''' isNewPanel = the browser's address is on the new panel's landing path.
    ''' </summary>
    Public Sub CheckPanelVersion()
        Try
            If chromiumBrowser Is Nothing Then Return
            isNewPanel = chromiumBrowser.IsInUrl(PanelHelper.GetLandingPageUrl(True))
        Catch ex As Exception
            LogIT(ex.ToString() & " | Main.CheckPanelVersion")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the program online. bChangePanel also tells the page; bByChoice (menu, unlock, page)
    ''' re-arms the idle log-off. Runs on the UI thread.
    ''' </summary>
    Public Sub MakeMeOnlineChrome(bChangePanel As Boolean, bByChoice As Boolean)
        bOnline = True
        If bByChoice Then bIdleLogOff = False
        If chromiumBrowser Is Nothing Then Return
        Try
            chromiumBrowser.mainTimer.Enabled = True
            If bChangePanel Then PanelHelper.MakeMeOnline(isNewPanel, chromiumBrowser)
        Catch ex As Exception
            LogIT(ex.ToString() & " | Main.MakeMeOnlineChrome")
        End Try
        SetTrayState(True)
    End Sub

    ''' <summary>
    ''' Sets the program offline and stops the idle watch; bChangePanel also tells the page. Runs
    ''' on the UI thread.
    ''' </summary>
    Public Sub MakeMeOfflineChrome(bChangePanel As Boolean)
        bOnline = False
        If chromiumBrowser Is Nothing Then Return
        Try
            chromiumBrowser.mainTimer.Enabled = False
            If bChangePanel Then PanelHelper.MakeMeOffline(isNewPanel, chromiumBrowser)
        Catch ex As Exception
            LogIT(ex.ToString() & " | Main.MakeMeOfflineChrome")
        End Try
        SetTrayState(False)
    End Sub

    ''' <summary>
    ''' The main window's tray icon and text, as frmAlert.SwitchIcon sets them.
    ''' </summary>
    Private Sub SetTrayState(online As Boolean)
        Try
            If online Then
                chromiumBrowser.nfiAlert.Icon = GetEmbeddedIcon("chat.ico")
                chromiumBrowser.nfiAlert.Text = "DraraLia (" & gUserName & ") - Online"
            Else
                chromiumBrowser.nfiAlert.Icon = GetEmbeddedIcon("remove-user.ico")
                chromiumBrowser.nfiAlert.Text = "DraraLia (" & gUserName & ") - Offline"
            End If
        Catch ex As Exception
            LogIT(ex.ToString() & " | Main.SetTrayState")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the main window in its last state (Normal when that was Minimized) and brings it
    ''' forward; bRefresh also refreshes the page's grid.
    ''' </summary>
    Public Sub LaunchPanel(bRefresh As Boolean)
        Try
            If chromiumBrowser Is Nothing Then Return
            chromiumBrowser.Show()
            chromiumBrowser.WindowState = If(gWindowState = FormWindowState.Minimized, FormWindowState.Normal, gWindowState)
            chromiumBrowser.Activate()
            chromiumBrowser.BringToFront()
            If bRefresh Then chromiumBrowser.RefreshGrid()
        Catch ex As Exception
            LogIT(ex.ToString() & " | Main.LaunchPanel")
        End Try
    End Sub

    ''' <summary>
    ''' True when a window of this program has that title. bVisibleOnly counts visible windows
    ''' only; bActivate brings the window found forward.
    ''' </summary>
    Public Function IsLHNWEBOpen(title As String, bVisibleOnly As Boolean, bActivate As Boolean) As Boolean
        For Each frm As Form In Application.OpenForms
            If frm.Text = title AndAlso (frm.Visible OrElse Not bVisibleOnly) Then
                If bActivate Then frm.Activate()
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Places the form at the bottom right of the primary screen's working area, over the tray.
    ''' </summary>
    Public Sub AlignOverTray(frm As Form)
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        frm.StartPosition = FormStartPosition.Manual
        frm.Location = New Point(area.Right - frm.Width, area.Bottom - frm.Height)
    End Sub

    ''' <summary>
    ''' The icon embedded as "DraraLia." &amp; name; loaded once and kept.
    ''' </summary>
    Public Function GetEmbeddedIcon(name As String) As Icon
        SyncLock _icons
            If Not _icons.ContainsKey(name) Then
                Using stream As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("DraraLia." & name)
                    If stream Is Nothing Then Throw New FileNotFoundException("No embedded icon " & name)
                    _icons(name) = New Icon(stream)
                End Using
            End If
            Return _icons(name)
        End SyncLock
    End Function

    Public Sub IENavigate(url As String)
        WebService.LaunchBrowseWindow(url, "")
    End Sub

    ''' <summary>
    ''' Opens the service's agent login page in the system browser.
    ''' </summary>
    Public Sub evlatroCHATLogin()
        WebService.LaunchBrowseWindow(gMainDomain & "/evlatro/agent/login.aspx", "")
    End Sub
#End Region

#Region " Alerts "
    ''' <summary>
    ''' Shows an older-style alert through NotificationHandler: the kind gives the type and the
    ''' default text, gLinkType the title, gAlertWav the sound. text replaces the default text.
    ''' </summary>
    Public Sub Notify(kind As NotificationType, Optional text As String = "")
        Try
            Dim notification As New Notifications.Models.Notification With {
                .Type = _kinds(kind, 0),
                .Link = _linkTitles(gLinkType),
                .Body = If(String.IsNullOrEmpty(text), _kinds(kind, 1), text),
                .Sound = gAlertWav,
                .Color = Color.FromArgb(255, 255, 0)
            }
            If chromiumBrowser IsNot Nothing AndAlso chromiumBrowser.InvokeRequired Then
                chromiumBrowser.Invoke(New MethodInvoker(Sub() Call New Notifications.NotificationHandler().Notify(notification)))
            Else
                Call New Notifications.NotificationHandler().Notify(notification)
            End If
        Catch ex As Exception
            LogIT(ex.ToString() & " | Main.Notify")
        End Try
    End Sub
#End Region

End Module
