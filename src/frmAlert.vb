''' <summary>
''' Tray-resident form that loads saved settings, logs the operator on or off through WebService and
''' polls for pending items while online. Load fills the voice list, calls GetSettings and then,
''' when auto-online is checked, calls LogIn; LogIn enables mainTimer, while LogOut and DisableTimer
''' disable it. mainTimer_Tick checks idle time, then queries item types in a fixed order and stops
''' at the first hit. extraTimer_Tick matches the tray icon to the server's status by comparing the
''' tooltip text that SwitchIcon writes. Module-level globals (gUserName, gPassword, gAlertType and
''' the rest) are written by GetSettings and btnOk_Click and read everywhere else.
''' </summary>
Public Class frmAlert

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' GetSettings reads this file and btnOk_Click writes it. It sits inside ConfigDirname, which
    ''' btnOk_Click creates first when missing, because WriteXml does not create folders.
    ''' </summary>
    Private ConfigPathname As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\DraraLia\" & "evlatro.Settings"
    Private ConfigDirname As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\DraraLia\"
#Region "Misc Methods and Subs"

    ''' <summary>
    ''' SwitchIcon only tests for LoggedOFF, so any other value, including an unlisted one, shows
    ''' the online icon.
    ''' </summary>
    Private Enum IconType
        LoggedON = 1
        LoggedOFF = 2
    End Enum

    ''' <summary>
    ''' extraTimer_Tick reads the current state back by comparing this tooltip text, ignoring case.
    ''' The "DraraLia (name) - Online/Offline" format here must stay identical to the strings built
    ''' there.
    ''' </summary>
    Private Sub SwitchIcon(ByVal iIconType As IconType)
        Try
            If iIconType = IconType.LoggedOFF Then
                nfiAlert.Icon = GetEmbeddedIcon("remove-user.ico")
                nfiAlert.Text = "DraraLia (" & gUserName & ") - Offline"
            Else
                nfiAlert.Icon = GetEmbeddedIcon("chat.ico")
                nfiAlert.Text = "DraraLia (" & gUserName & ") - Online"
            End If
        Catch ex As Exception
            Dim sSource As String = ex.Source.ToString & " | " & "frmAlert.SwitchIcon"
            LogError("Alerter", ex.ToString, ex.Message.ToString, sSource)
        End Try
    End Sub


    ''' <summary>
    ''' Visible and Normal are set before sizing and AlignOverTray, so a hidden or minimized form is
    ''' restored before it is placed over the tray.
    ''' </summary>
    Public Sub ShowMe()
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
        Me.Width = 326
        Me.Height = 359
        AlignOverTray(Me)
        Me.Show()
    End Sub

    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        ShowMe()
    End Sub

    Private Sub mnuOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnline.Click
        ' LogIn already sets the icon, timer and message on failure, so nothing else is needed
        ' here.
        If Not LogIn() Then Exit Sub
    End Sub

    Private Sub mnuOffline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOffline.Click
        If Not LogOut() Then Exit Sub
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' The tray icon is hidden before End stops the process, so it does not stay in the
        ' notification area.
        LogOut()
        nfiAlert.Visible = False
        End
    End Sub

    ''' <summary>
    ''' Only the first row of the Main table is used. A null column keeps the control's designer
    ''' value or gets a fallback: logoff 30 minutes, voice 0, Sound, stats and visitor alerts off
    ''' (0), ticket alerts and auto-online on (-1). -1 matches what btnOk_Click saves for a checked
    ''' box, since VB converts True to -1. Errors are logged, not raised, and a failure midway
    ''' leaves later fields at their previous values.
    ''' </summary>
    Private Sub GetSettings()

        Dim dSet As Settings
        Dim dRow As Settings.MainRow
        Dim ofiConfig As System.IO.FileInfo
        dSet = New Settings
        Dim sSource As String
        Try
            ofiConfig = New System.IO.FileInfo(ConfigPathname)
            If ofiConfig.Exists Then
                ' IgnoreSchema loads the data into the typed Settings tables and ignores any
                ' inline schema in the file.
                dSet.ReadXml(ConfigPathname, System.Data.XmlReadMode.IgnoreSchema)
                If dSet.Main.Rows.Count > 0 Then
                    dRow = dSet.Main.Rows(0)
                    ' Decrypt UserName and Password
                    If Not dRow.IsUsernameNull Then
                        ' Username and Password are stored after EncryptText, so they pass through
                        ' DecryptText with the same "Alerter" argument before reaching the boxes
                        ' and globals.
                        txtUsername.Text = DecryptText(dRow.Username.ToString(), "Alerter")
                        gUserName = txtUsername.Text
                    End If
                    If Not dRow.IsPasswordNull Then
                        txtPassword.Text = DecryptText(dRow.Password.ToString(), "Alerter")
                        gPassword = txtPassword.Text
                    End If
                    If Not dRow.IsLogOFFTimeNull Then
                        cmbLogOFFTime.Text = dRow.LogOFFTime
                        ' A non-numeric stored value makes CInt throw, which jumps to the Catch
                        ' and leaves every later field unread.
                        iLogOFFTime = CInt(cmbLogOFFTime.Text)
                    Else
                        cmbLogOFFTime.Text = 30
                        iLogOFFTime = 30
                    End If
                    If Not dRow.IsRememberMENull Then
                        chkRemember.Checked = dRow.RememberME
                    End If
                    If Not dRow.IsProxyUsernameNull Then
                        gProxyUserName = dRow.ProxyUserName
                    End If
                    If Not dRow.IsProxyPassword Then
                        gProxyPassword = dRow.ProxyPassword
                    End If
                    If Not dRow.IsProxyDomainNull Then
                        gProxyDomain = dRow.ProxyDomain
                    End If
                    If Not dRow.IsProxyPortNull Then
                        gProxyPort = dRow.ProxyPort
                    End If
                    If Not dRow.IsProxyIP1Null Then
                        gProxyIP1 = dRow.ProxyIP1
                    End If
                    If Not dRow.IsProxyIP2Null Then
                        gProxyIP2 = dRow.ProxyIP2
                    End If
                    If Not dRow.IsProxyIP3Null Then
                        gProxyIP3 = dRow.ProxyIP3
                    End If
                    If Not dRow.IsProxyIP4Null Then
                        gProxyIP4 = dRow.ProxyIP4
                    End If
                    ' SelectedIndex is set only when voices exist, because assigning an index to
                    ' an empty ComboBox throws. A stored index beyond the voice count also throws.
                    If Not dRow.IsSpeechSpeakerNull AndAlso cboVOX.Items.Count > 0 Then
                        cboVOX.SelectedIndex = dRow.SpeechSpeaker
                        gSpeechSpeaker = dRow.SpeechSpeaker
                    ElseIf cboVOX.Items.Count > 0 Then
                        cboVOX.SelectedIndex = 0
                        gSpeechSpeaker = 0
                    Else
                        gSpeechSpeaker = 0
                    End If
                    If Not dRow.IsAlertTypeNull Then
                        ' AlertType is stored as the combo index. That works only while the enum
                        ' order matches the designer's item order.
                        cboAlertType.SelectedIndex = dRow.AlertType
                        gAlertType = dRow.AlertType
                    Else
                        cboAlertType.SelectedIndex = AlertType.Sound
                        gAlertType = AlertType.Sound
                    End If

                    If Not dRow.IsShowStatsNull Then
                        ' Any nonzero stored value counts as checked, so both 1 and -1 read back
                        ' as True.
                        chkStats.Checked = If(dRow.ShowStats = 0, False, True)
                        gShowStats = dRow.ShowStats
                    Else
                        chkStats.Checked = False
                        gShowStats = 0
                    End If

                    If Not dRow.IsNewVisitorAlertNull Then
                        chkNewVisitorAlert.Checked = If(dRow.NewVisitorAlert = 0, False, True)
                        gNewVisitorAlert = dRow.NewVisitorAlert
                    Else
                        chkNewVisitorAlert.Checked = False
                        gNewVisitorAlert = 0
                    End If

                    If Not dRow.IsNewTicketAlertNull Then
                        chkTicketEvents.Checked = If(dRow.NewTicketAlert = 0, False, True)
                        gNewTicketAlert = dRow.NewTicketAlert
                    Else
                        ' Unlike stats and visitor alerts, ticket alerts and auto-online default
                        ' to on when the column is absent.
                        chkTicketEvents.Checked = True
                        gNewTicketAlert = -1
                    End If

                    If Not dRow.IsAutoOnlineNull Then
                        chkAutoOnline.Checked = If(dRow.AutoOnline = 0, False, True)
                        gAutoOnline = dRow.AutoOnline
                    Else
                        chkAutoOnline.Checked = True
                        gAutoOnline = -1
                    End If

                End If
            Else
                ' Without a settings file, defaults are applied, and the voice picker is hidden
                ' entirely when no speech voices are installed.
                cmbLogOFFTime.Text = 30
                iLogOFFTime = 30
                If cboVOX.Items.Count > 0 Then
                    cboVOX.SelectedIndex = 0
                    gSpeechSpeaker = 0
                Else
                    lblVoice.Visible = False
                    cboVOX.Visible = False
                    gSpeechSpeaker = 0
                End If
                ' This selects the item by its text, so it depends on the combo holding an item
                ' named exactly "Sound".
                cboAlertType.Text = "Sound"
                gAlertType = AlertType.Sound
            End If
        Catch ex As Exception
            sSource = ex.Source.ToString & " | " & "frmAlert.GetSettings"
            LogError("Alerter", ex.ToString, ex.Message.ToString, sSource)
        Finally
            ' dRow points into dSet, so it is cleared along with the disposed dataset.
            If Not (dSet Is Nothing) Then
                dSet.Dispose()
                dSet = Nothing
                dRow = Nothing
            End If
        End Try
    End Sub

    Private Sub frmAlert_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        LogOut()
    End Sub

    Private Sub frmAlert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The form starts in the tray only. ShowMe brings it up later when credentials are missing
        ' or login needs attention.
        Me.Hide()

        nfiAlert.Visible = True

        lblVersion.Text = Application.ProductVersion
        evlatroToolTip.SetToolTip(chkNewVisitorAlert, "New visitor notification is triggerred upon arrival of " & vbCrLf & "a visitor who hasn't visited your website in the last 24 hours")
        evlatroToolTip.SetToolTip(chkStats, "Hourly stats broadcast will read real-time statistics for your account every hour " & vbCrLf & " (Visitors, Chat Sessions, Callback Requests, etc.)")
        evlatroToolTip.SetToolTip(chkTicketEvents, "New ticket notification is triggerred " & vbCrLf & "upon submission or assignment of a new support ticket.")
        evlatroToolTip.SetToolTip(lblIdleLogout, "If your computer keyboard and mouse are not used " & vbCrLf & "for the amount of minutes defined in this setting" & vbCrLf & "your status will be automatically set to [offline]")
        evlatroToolTip.SetToolTip(chkAutoOnline, "Automatically set your status to [Online] " & vbCrLf & "upon DraraLia startup")
        ' From here on, an exception in any statement is skipped and execution continues, so a
        ' failed speech setup still lets GetSettings and auto-login run.
        On Error Resume Next
        GetOSInfo()

        gLastVisitorGUID = Nothing
        gAlertWav = AlertWav.Space
        ' An existing oVoice instance is reused rather than replaced.
        If (oVoice Is Nothing) Then
            oVoice = New SpeechLib.SpVoice
        End If

        ' Voices must be listed before GetSettings, which checks cboVOX.Items.Count. A saved
        ' SpeechSpeaker value is a position in this enumeration order.
        For Each Voice As SpeechLib.ISpeechObjectToken In oVoice.GetVoices
            cboVOX.Items.Add(Voice.GetDescription(0))
        Next

        If Not cboVOX.Items.Count > 0 Then bSpeechAvailable = False Else bSpeechAvailable = True

        GetSettings()

        ' Blank saved credentials open the form for entry and offer the create-account link.
        If gUserName.ToString.Trim() = "" And gPassword.ToString.Trim() = "" Then
            ShowMe()
            lnkCreateAccount.Visible = True
        Else
            lnkCreateAccount.Visible = False
        End If


        ' Load matches on the item text "Voice", whereas cboAlertType_SelectedIndexChanged
        ' compares the index with AlertType.Voice.
        If cboAlertType.Text = "Voice" Then
            lblVoice.Visible = True
            cboVOX.Visible = True
        Else
            lblVoice.Visible = False
            cboVOX.Visible = False
        End If

        If chkAutoOnline.Checked Then
            If Not LogIn() Then
                SwitchIcon(IconType.LoggedOFF)
            Else
                lnkCreateAccount.Visible = False
                Me.Hide()
            End If
        End If
        ' Hour() returns 0 to 23, so -1 never matches and the first mainTimer tick with stats
        ' enabled fetches them at once.
        gHour = -1

    End Sub

    ''' <summary>
    ''' Login runs in three stages: the connection check, ValidateLogin (which reports a result code
    ''' in oResult), then LogMeOn. Only a successful LogMeOn returns True and starts mainTimer.
    ''' Every other path, including an exception (which leaves the Boolean result at its default),
    ''' returns False. LogIn sets bOnline but not bLoggedIN; LogOut and extraTimer_Tick use
    ''' bLoggedIN.
    ''' </summary>
    Private Function LogIn() As Boolean
        Dim oResult As Integer

        Try
            If IsConnectionAvailable() Then

                If WebService.ValidateLogin(oResult) Then

                    If WebService.LogMeOn() Then
                        SwitchIcon(IconType.LoggedON)
                        LogIn = True
                        bOnline = True
                        lblMessage.Text = ""
                        mainTimer.Enabled = True
                        ' CheckVersion runs only after a successful logon, with polling already
                        ' enabled.
                        CheckVersion()
                    Else
                        LogIn = False
                        bOnline = False
                        mainTimer.Enabled = False
                        SwitchIcon(IconType.LoggedOFF)
                    End If

                Else
                    bOnline = False
                    mainTimer.Enabled = False
                    ' For codes -1 and -2, a notification is raised and the session is logged out.
                    ' Code 1 opens the form without a message. Codes 2 and 4 open it with a
                    ' message. Any other code just returns False, with the form unchanged.
                    Select Case oResult
                        Case -1
                            gLinkType = LinkType.DraraLia
                            gAlertWav = AlertWav.Space
                            Notify(NotificationType.NewChat)
                            LogOut()
                        Case -2
                            gLinkType = LinkType.DraraLia
                            gAlertWav = AlertWav.Space
                            Notify(NotificationType.NewChat)
                            LogOut()
                        Case 1
                            ShowMe()
                        Case 2
                            lblMessage.Text = "Login Failed"
                            ShowMe()
                        Case 4
                            lblMessage.Text = "Can't connect to DraraLia Service."
                            ShowMe()
                    End Select
                    LogIn = False
                End If
            Else
                lblMessage.Text = "You are not connected to the internet"
                ShowMe()
                mainTimer.Enabled = False
                LogIn = False
                bOnline = False
            End If
        Catch ex As Exception
            Dim sSource As String = gOperatorID & " | " & Now & " | " & ex.Source.ToString & " | " & "frmAlert.Login"
            LogError("Alerter", ex.ToString, ex.Message.ToString, sSource)
        End Try
    End Function

    ''' <summary>
    ''' Every path shows the offline icon and stops mainTimer, whatever the server answers. True is
    ''' returned only when a connection exists, bLoggedIN is set and LogMeOff succeeds. bOnline is
    ''' cleared only on that path.
    ''' </summary>
    Private Function LogOut() As Boolean
        Try
            If IsConnectionAvailable() Then
                If bLoggedIN Then
                    If WebService.LogMeOff() Then
                        LogOut = True
                        SwitchIcon(IconType.LoggedOFF)
                        bOnline = False
                        mainTimer.Enabled = False
                    Else
                        SwitchIcon(IconType.LoggedOFF)
                        mainTimer.Enabled = False
                        LogOut = False
                    End If
                Else
                    SwitchIcon(IconType.LoggedOFF)
                    mainTimer.Enabled = False
                    LogOut = False
                End If
            Else
                SwitchIcon(IconType.LoggedOFF)
                mainTimer.Enabled = False
                LogOut = False
            End If

        Catch ex As Exception
            Dim sSource As String = gOperatorID & " | " & Now & " | " & ex.Source.ToString & " | " & "frmAlert.Logout"
            LogError("Alerter", ex.ToString, ex.Message.ToString, sSource)

        End Try
    End Function

    ''' <summary>
    ''' This stops polling and shows the offline icon without contacting the server or changing
    ''' bOnline. mainTimer_Tick calls it when a query reports result 13.
    ''' </summary>
    Public Sub DisableTimer()
        mainTimer.Enabled = False
        SwitchIcon(IconType.LoggedOFF)

    End Sub
    ''' <summary>
    ''' Double-clicking the tray icon does the same as the mnuOpenEVLATRO menu item.
    ''' </summary>
    Private Sub nfiAlert_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles nfiAlert.DoubleClick
        evlatroCHATLogin()

    End Sub

    Private Sub mnuOpenEVLATRO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenEVLATRO.Click
        evlatroCHATLogin()
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        IENavigate("http://www.chatvendor.example/alerter/")
    End Sub

    Private Sub mainTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mainTimer.Tick
        Dim NewAlertAvailable As Boolean, _
            oResult As Integer, oOperatorIsOnline As Integer

        Try
            NewAlertAvailable = False
            ' Ticks that arrive before gStartTime do nothing.
            If Now < gStartTime Then Return

            ' The idle limit is in minutes, so 30 gives 1800 seconds. VB's Or evaluates both
            ' sides, so IsOperatorOnline is queried even when the idle limit has already been
            ' passed. LogOut stops the timer, but this tick still runs to the end.
            If clsIdle.IdleTimeInSecs > (iLogOFFTime * 60) Or _
             Not WebService.IsOperatorOnline(oOperatorIsOnline) Then
                LogOut()
            End If

            FlushMemory()

            ' While the window titled "Main Operator Panel" is detected, only the async
            ' chats/calls/tickets check runs. Otherwise the synchronous checks below run in
            ' priority order.
            If Not IsLHNWEBOpen("Main Operator Panel", True, False) Then
                ' Each check returns as soon as it finds something, so lower-priority items wait
                ' for a later tick. Result 13 stops polling and shows "Connection Failed", but the
                ' remaining checks in this tick still run.
                If WebService.HasNewChatsCallsTickets(oResult) Then
                    NewAlertAvailable = True
                    lblMessage.Text = ""

                    Return
                ElseIf oResult = 13 Then
                    DisableTimer()
                    lblMessage.Text = "Connection Failed"
                End If

                If Not NewAlertAvailable Then
                    If WebService.HasNewChatterMessages(oResult) Then
                        NewAlertAvailable = True
                        lblMessage.Text = ""

                        Return
                    ElseIf oResult = 13 Then
                        DisableTimer()
                        lblMessage.Text = "Connection Failed"
                    End If
                End If

                If Not NewAlertAvailable Then
                    If WebService.HasNewOperatorMessages(oResult) Then
                        NewAlertAvailable = True
                        lblMessage.Text = ""

                        Return
                    ElseIf oResult = 13 Then
                        DisableTimer()
                        lblMessage.Text = "Connection Failed"
                    End If
                End If

                ' Visitor checks are skipped unless the new-visitor setting is nonzero.
                If Not NewAlertAvailable And gNewVisitorAlert <> 0 Then
                    If WebService.HasNewVisitors(oResult) Then
                        NewAlertAvailable = True
                        lblMessage.Text = ""

                        Return
                    ElseIf oResult = 13 Then
                        DisableTimer()
                        lblMessage.Text = "Connection Failed"
                    End If
                End If

                If Not NewAlertAvailable Then
                    If WebService.HasNewAnnouncements(oResult) Then
                        NewAlertAvailable = True
                        lblMessage.Text = ""

                        Return
                    ElseIf oResult = 13 Then
                        DisableTimer()
                        lblMessage.Text = "Connection Failed"
                    End If
                End If

                ' Stats are fetched once per clock hour. At 14:05 with gHour 13, TodayStats runs
                ' and gHour becomes 14, so later ticks skip it until 15:00.
                If Not Hour(Now) = gHour And Not NewAlertAvailable And Not gShowStats = 0 Then
                    WebService.TodayStats()

                    gHour = Hour(Now)
                    Return

                End If

            Else
                WebService.HasNewChatsCallsTicketsAsync()
            End If
        Catch ex As Exception
            Dim sSource As String = gOperatorID & " | " & Now & " | " & ex.Source.ToString & " | " & "frmAlert.maintimer_tick"
            LogError("Alerter", ex.ToString, ex.Message.ToString, sSource)
        End Try
    End Sub

    ''' <summary>
    ''' Both boxes must be non-blank. The form values are then copied into the globals, the settings
    ''' file is saved or cleared depending on chkRemember, and LogIn is tried. The outer Try covers
    ''' the validation and global assignments; the inner one covers saving and login and always
    ''' restores the cursor.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try
            Me.Cursor = Cursors.WaitCursor
            If Trim(txtUsername.Text) = "" Or Trim(txtPassword.Text) = "" Then
                MsgBox("Please make sure that both Username and Password are filled in.", MsgBoxStyle.Exclamation, "Alerter - Warning")
                Me.Cursor = Cursors.Default
                Return
            End If
            ' Concatenating with "" turns a Nothing Text into an empty string.
            gUserName = (txtUsername.Text & "")
            gPassword = (txtPassword.Text & "")
            bRememberME = chkRemember.Checked
            ' cboVOX is hidden unless the alert type is Voice, so a hidden picker stores speaker
            ' 0.
            If cboVOX.Visible Then
                gSpeechSpeaker = cboVOX.SelectedIndex
            Else
                gSpeechSpeaker = 0
            End If
            gAlertType = cboAlertType.SelectedIndex

            ' CType on a Boolean gives -1 for checked and 0 for unchecked. GetSettings then treats
            ' any nonzero value as checked.
            gShowStats = CType(chkStats.Checked, Integer)
            gNewVisitorAlert = CType(chkNewVisitorAlert.Checked, Integer)
            gNewTicketAlert = CType(chkTicketEvents.Checked, Integer)
            gAutoOnline = CType(chkAutoOnline.Checked, Integer)
            Try
                ' The combo text is converted implicitly. Non-numeric text throws into the inner
                ' Catch, so nothing is saved and no login is tried.
                iLogOFFTime = cmbLogOFFTime.Text
                If chkRemember.Checked Then
                    ' A new single-row dataset replaces the whole file, so every column, including
                    ' the proxy globals set by ProxySetup, is written on each save.
                    Dim dSet As New Settings()
                    Dim dRow As Settings.MainRow = dSet.Main.NewMainRow()
                    dRow.Username = EncryptText(txtUsername.Text.Trim(), "Alerter")
                    dRow.Password = EncryptText(txtPassword.Text.Trim(), "Alerter")
                    dRow.RememberME = "1"
                    dRow.LogOFFTime = cmbLogOFFTime.Text
                    dRow.ProxyDomain = gProxyDomain
                    dRow.ProxyIP1 = gProxyIP1
                    dRow.ProxyIP2 = gProxyIP2
                    dRow.ProxyIP3 = gProxyIP3
                    dRow.ProxyIP4 = gProxyIP4
                    dRow.ProxyPassword = gProxyPassword
                    dRow.ProxyPort = gProxyPort
                    dRow.ProxyUserName = gProxyUserName
                    dRow.SpeechSpeaker = gSpeechSpeaker
                    dRow.AlertType = gAlertType
                    dRow.ShowStats = gShowStats
                    dRow.NewVisitorAlert = gNewVisitorAlert
                    dRow.NewTicketAlert = gNewTicketAlert
                    dRow.AutoOnline = gAutoOnline
                    dSet.Main.AddMainRow(dRow)
                    If Not IO.Directory.Exists(ConfigDirname) Then MkDir(ConfigDirname)
                    dSet.WriteXml(ConfigPathname, System.Data.XmlWriteMode.IgnoreSchema)
                    dSet.Dispose()
                    dSet = Nothing
                Else
                    ' Without Remember, an existing file keeps its alert, voice, stats and
                    ' auto-online columns. Only the credentials, RememberME, logoff time and proxy
                    ' columns are set to null.
                    Dim ofiConfig As New System.IO.FileInfo(ConfigPathname)
                    Dim dSet As Settings
                    Dim dRow As Settings.MainRow

                    If ofiConfig.Exists Then
                        dSet = New Settings
                        dSet.ReadXml(ConfigPathname, System.Data.XmlReadMode.IgnoreSchema)
                        If dSet.Main.Rows.Count > 0 Then
                            dRow = dSet.Main.Rows(0)
                            If Not dRow.IsUsernameNull Then dRow.SetUsernameNull()
                            If Not dRow.IsPasswordNull Then dRow.SetPasswordNull()
                            If Not dRow.IsRememberMENull Then dRow.SetRememberMENull()
                            If Not dRow.IsLogOFFTimeNull Then dRow.SetLogOFFTimeNULL()
                            If Not dRow.IsProxyDomainNull Then dRow.SetProxyDomainNULL()
                            If Not dRow.IsProxyUsernameNull Then dRow.SetProxyUserNameNULL()
                            If Not dRow.IsProxyPassword Then dRow.SetProxyPasswordNULL()
                            If Not dRow.IsProxyPortNull Then dRow.SetProxyPortNULL()
                            If Not dRow.IsProxyIP1Null Then dRow.SetProxyIP1NULL()
                            If Not dRow.IsProxyIP2Null Then dRow.SetProxyIP2NULL()
                            If Not dRow.IsProxyIP3Null Then dRow.SetProxyIP3NULL()
                            If Not dRow.IsProxyIP4Null Then dRow.SetProxyIP4NULL()

                            dSet.WriteXml(ConfigPathname, System.Data.XmlWriteMode.IgnoreSchema)
                            dSet.Dispose()
                            dSet = Nothing
                        End If
                    End If
                    ' The boxes are cleared, but the globals assigned above still hold the entered
                    ' credentials for this session.
                    txtUsername.Text = ""
                    txtPassword.Text = ""
                End If
                If Not LogIn() Then
                    SwitchIcon(IconType.LoggedOFF)
                Else
                    lnkCreateAccount.Visible = False
                    Me.Hide()
                End If
            Catch ex As Exception
                Dim sSource As String = ex.Source.ToString & " | " & "frmAlert.Ok_Click"
                LogError("Alerter", ex.ToString, ex.Message.ToString, sSource)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        Catch ex As Exception
            Dim sSource As String = gOperatorID & " | " & Now & " | " & ex.Source.ToString & " | " & "frmAlert.btnOK_Click"
            LogError("Alerter", ex.ToString, ex.Message.ToString, sSource)
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Matches the tray icon and polling to the server's view of the operator, and skips the work
    ''' while the window titled "Main Operator Panel" is detected. Changes are applied only when the
    ''' current tooltip (compared case-insensitively) differs from the target state, so repeated
    ''' ticks do not reload the icon. This is also the only place that sets bLoggedIN.
    ''' </summary>
    Private Sub extraTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles extraTimer.Tick

        Dim iOnlineStatus As Integer

        If Not IsLHNWEBOpen("Main Operator Panel", True, False) Then
            If gOperatorID > 0 Then
                If WebService.IsOperatorOnline(iOnlineStatus) Then
                    If nfiAlert.Text.ToUpper <> ("DraraLia (" & gUserName & ") - Online").ToUpper Then
                        SwitchIcon(IconType.LoggedON)
                        mainTimer.Enabled = True
                        bLoggedIN = True
                    End If
                Else
                    ' Result 13, the code mainTimer_Tick treats as a connection failure, leaves
                    ' the icon and timer as they are, so a network drop does not look like going
                    ' offline.
                    If nfiAlert.Text.ToUpper <> ("DraraLia (" & gUserName & ") - Offline").ToUpper And Not iOnlineStatus = 13 Then
                        SwitchIcon(IconType.LoggedOFF)
                        mainTimer.Enabled = False
                        bLoggedIN = False
                    End If
                End If
            Else
                ' When gOperatorID is not positive, the state is always forced offline.
                If nfiAlert.Text.ToUpper <> ("DraraLia (" & gUserName & ") - Offline").ToUpper Then
                    SwitchIcon(IconType.LoggedOFF)
                    mainTimer.Enabled = False
                    bLoggedIN = False
                End If
            End If

        End If
    End Sub

    Private Sub lnkProxy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkProxy.LinkClicked
        ' ProxySetup opens modelessly. The proxy globals it sets are written to the settings file
        ' only when OK is later pressed with Remember checked.
        Dim frm As ProxySetup = New ProxySetup()
        frm.Show()
    End Sub

    Private Sub cboAlertType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAlertType.SelectedIndexChanged
        ' AlertType follows the designer's item order.
        If cboAlertType.SelectedIndex = AlertType.Voice Then
            lblVoice.Visible = True
            cboVOX.Visible = True
        Else
            lblVoice.Visible = False
            cboVOX.Visible = False
        End If
    End Sub

    Private Sub lnkCreateAccount_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCreateAccount.LinkClicked
        DraraLia.IENavigate("http://www.chatvendor.example/cp/")
    End Sub

#End Region

End Class
