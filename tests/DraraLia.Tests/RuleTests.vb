Imports System.IO
Imports System.Reflection
Imports DraraLia
Imports DraraLia.Notifications
Imports DraraLia.Notifications.Models
Imports Newtonsoft.Json.Linq

''' <summary>
''' The rules the jobs rest on: sign-in branches, the alert mapping and display rules, the page's
''' status codes and calls, the link check, the idle rule and the credentials' encryption.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Builds an event whose key is the text "5". The type and evt values are pasted in unescaped,
    ''' so they must hold no quotes, and attributes must already be JSON.
    ''' </summary>
    Private Shared Function Payload(type As String, evt As String, Optional attributes As String = "{""title"":""Title"",""subtitle"":""Subtitle""}") As JObject
        Return JObject.Parse("{""type"":""" & type & """,""event"":""" & evt & """,""key"":""5"",""attributes"":" & attributes & "}")
    End Function

#Region " Sign-in "
    <Fact>
    Public Sub RefusedSignInShowsTheReasonInRed()
        Start()
        Submit("oldop", "wrong")
        WaitFor(Function() Ui(Function() Forms.Login.lblInfoLabel.Visible))
        ' The server's reason is shown in red, the Go button comes back and the browser stays
        ' hidden.
        Assert.Equal("Invalid username or password", Ui(Function() Forms.Login.lblInfoLabel.Text))
        Assert.Equal(Color.Red, Ui(Function() Forms.Login.lblInfoLabel.ForeColor))
        Assert.True(Ui(Function() Forms.Login.btnLogin.Visible AndAlso Not Browser.Visible))
        ' A reply without a reason gives the Go button back as well.
        Using server As New Net.HttpListener()
            ' A listener on port 8767 answers with only {"Status":"failed"}, giving no reason.
            server.Prefixes.Add("http://127.0.0.1:8767/")
            server.Start()
            ' BeginGetContext is called once, so only the first request gets a reply. Disposing
            ' the writer closes the output stream, which ends that reply.
            server.BeginGetContext(Sub(r)
                                       Using w As New StreamWriter(server.EndGetContext(r).Response.OutputStream)
                                           w.Write("{""Status"":""failed""}")
                                       End Using
                                   End Sub, Nothing)
            ' The sign-in goes to the listener. Finally restores Domain, and the Using stops the
            ' listener.
            Main.gMainDomain = "http://127.0.0.1:8767"
            Try
                Submit("oldop", "oldpass")
                WaitFor(Function() Ui(Function() Forms.Login.btnLogin.Visible AndAlso Not Forms.Login.picLoading.Visible))
            Finally
                Main.gMainDomain = Domain
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EmptyPasswordSendsNothing()
        Start()
        ' The empty password is caught before any request. Right after the click the form is
        ' unchanged, with no loading picture and no message, so no wait is needed.
        Submit("oldop", "")
        Assert.True(Ui(Function() Forms.Login.btnLogin.Visible AndAlso Not Forms.Login.picLoading.Visible AndAlso Not Forms.Login.lblInfoLabel.Visible))
    End Sub

    <Fact>
    Public Sub SsoAccountSkipsTheLoginFormAndEndsOnTheConsole()
        Start()
        ' With the user ssoop, even the password "anything" leads to the console without the Login
        ' form.
        Submit("ssoop", "anything")
        WaitFor(Function() Ui(Function() Browser.Visible AndAlso Not Forms.Login.Visible AndAlso Browser.IsInUrl("/evlatro/console/")))
        ' The SSO branch sets both flags, and Start clears them again before each run.
        Assert.True(Main.gNoLoginForm AndAlso Main.gSSOForced)
        ' Remember me was not ticked, so nothing is saved.
        Assert.Equal("", DraraLia.My.MySettings.Default.ssap)
        ' After a sign-off, the browser is ready already when the SSO page is asked for.
        SignIn("oldop", "oldpass")
        Browser.Navigate(Domain & "/evlatro/agent/logmeoff.aspx", New List(Of CefSharp.Cookie))
        WaitFor(Function() Forms.Login.Visible AndAlso Browser.IsInUrl("blank.htm"))
        ' The second SSO sign-in uses the browser left on blank.htm and must still reach the
        ' console.
        Submit("ssoop", "anything")
        WaitFor(Function() Ui(Function() Browser.Visible AndAlso Browser.IsInUrl("/evlatro/console/")))
    End Sub
#End Region

#Region " Alerts "
    <Theory>
    <InlineData("chat", "waiting_to_begin", "Incoming Chat", AlertWav.Space)>
    <InlineData("chat", "response", "New message in chat", AlertWav.NewMessage)>
    <InlineData("chat", "opened_from_queue", "Visitor chat is queued to you", AlertWav.Space)>
    <InlineData("chat", "transferred", "Chat transfer", AlertWav.Space)>
    <InlineData("chat", "whisper_message", "Operator whispered in your chat", AlertWav.Whisper)>
    <InlineData("chat", "operator_message", "New operator message", AlertWav.Optoop)>
    <InlineData("ticket", "response", "Title", AlertWav.NewMessage)>
    <InlineData("visitor", "browsing_started", "Title", AlertWav.Bells)>
    Public Sub EventTypesMapToLinkTextAndSound(type As String, evt As String, link As String, sound As AlertWav)
        ' TransformNotification joins the type and the event with a dot and maps them to link text
        ' and a sound. Ticket and visitor events keep the title attribute as their link text.
        Dim n = NotificationHelper.TransformNotification(Payload(type, evt))
        Assert.Equal(type & "." & evt, n.Type)
        Assert.Equal(link, n.Link)
        Assert.Equal(sound, n.Sound)
    End Sub

    <Fact>
    Public Sub BodyAndColourComeFromTheAttributes()
        ' operator_message has a fixed body, and other events take the subtitle.
        Assert.Equal("You received a new message from an agent", NotificationHelper.TransformNotification(Payload("chat", "operator_message")).Body)
        Assert.Equal("Subtitle", NotificationHelper.TransformNotification(Payload("chat", "response")).Body)
        ' body.data takes the place of the subtitle, and colors.bg gives the colour as r, g, b,
        ' here 1, 2, 3.
        Dim withData = NotificationHelper.TransformNotification(Payload("chat", "response", "{""subtitle"":""S"",""body"":{""data"":""Hello""},""colors"":{""bg"":{""r"":1,""g"":2,""b"":3}}}"))
        Assert.Equal("Hello", withData.Body)
        Assert.Equal(Color.FromArgb(1, 2, 3), withData.Color)
        ' A body without data, and no subtitle, leave the text empty.
        Assert.Equal("", NotificationHelper.TransformNotification(Payload("chat", "response", "{""body"":{""text"":""x""}}")).Body)
        ' Without colors the alert is yellow: 255, 255, 0.
        Assert.Equal(Color.FromArgb(255, 255, 0), NotificationHelper.TransformNotification(Payload("chat", "response")).Color)
    End Sub

    <Fact>
    Public Sub AlertsWaitForStartThrottleAfterAChatAndFollowTheSettings()
        Start()
        Dim handler As New NotificationHandler()
        ' shown counts the alert windows before and after the call, so it tells whether the call
        ' opened a new one.
        Dim shown = Function(type As String, evt As String) As Boolean
                        Dim before = OpenForms(Of NotifyWindow)().Count
                        Ui(Sub() handler.ShowMessage(Payload(type, evt)))
                        Return OpenForms(Of NotifyWindow)().Count > before
                    End Function
        ' A start time 30 s ahead holds back every alert.
        Main.gStartTime = Now.AddSeconds(30)
        Assert.False(shown("chat", "transferred"))
        AlertsDue()
        Main.bOnline = True
        Assert.True(shown("chat", "waiting_to_begin"))
        ' A second chat alert right after the first is held back. With the last one 4 s ago, past
        ' the three seconds, it passes.
        Assert.False(shown("chat", "transferred"))
        Main.gLastChatNotification = Now.AddSeconds(-4)
        Assert.True(shown("chat", "transferred"))
        ' While the operator is offline, chat and visitor alerts are held back.
        Main.bOnline = False
        Assert.False(shown("chat", "opened_from_queue"))
        Assert.False(shown("visitor", "browsing_started"))
        Main.bOnline = True
        ' With each alert setting at 0, no visitor, chat, call or ticket event opens a window.
        ' OrElse stops at the first one that does.
        Main.gNewVisitorAlert = 0
        Main.gWaitingForResponseAlert = 0
        Main.gNewCallAlert = 0
        Main.gNewTicketAlert = 0
        Assert.False(shown("visitor", "browsing_started") OrElse shown("chat", "response") OrElse shown("call", "created") OrElse shown("ticket", "opened") OrElse shown("ticket", "response"))
        ' Set to -1, the call alert shows again.
        Main.gNewCallAlert = -1
        Assert.True(shown("call", "created"))
    End Sub

    <Fact>
    Public Sub VoiceAlertSpeaksTheTitle()
        ' A fake espeak-ng in $HOME/voice answers --voices with a header and one voice. Called any
        ' other way, it appends its arguments to the file spoken.
        Dim bin = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "voice")
        Dim spoken = Path.Combine(bin, "spoken")
        Directory.CreateDirectory(bin)
        ' GetVoices skips the header and splits the voice line into 5, en, --/M, English, gmw/en.
        ' That gives a token with Id gmw/en and the name English. The empty last line has too few
        ' fields and adds nothing.
        File.WriteAllText(Path.Combine(bin, "espeak-ng"), "#!/bin/sh" & vbLf &
            "if [ ""$1"" = --voices ]; then printf 'Pty Language Age/Gender VoiceName File Other\n 5 en --/M English gmw/en\n'; else echo ""$@"" >> '" & spoken & "'; fi" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "espeak-ng")).WaitForExit()
        Dim searchPath = Environment.GetEnvironmentVariable("PATH")
        ' Putting the folder first in PATH makes Process.Start find the fake before any other
        ' espeak-ng.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & searchPath)
        Try
            Start()
            Main.oVoice = New SpeechLib.SpVoice()
            Main.bSpeechAvailable = True
            Main.gAlertType = Main.AlertType.Voice
            AlertsDue()
            Ui(Sub() Call New NotificationHandler().ShowMessage(Payload("call", "created", "{""title"":""Callback requested"",""subtitle"":""S""}")))
            ' Speak quotes the voice and the text, so the script receives them as separate
            ' arguments, and echo writes -v gmw/en Callback requested. The voice id can only come
            ' from the fake voice list.
            WaitFor(Function() File.Exists(spoken) AndAlso File.ReadAllText(spoken).Contains("-v gmw/en Callback requested"))
        Finally
            ' Restored in Finally so that later tests get sound alerts and the usual search path.
            Main.gAlertType = Main.AlertType.Sound
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
    End Sub
#End Region

#Region " The page's calls "
    <Fact>
    Public Sub PageStatusCodesFollowThePanel()
        SignIn("oldop", "oldpass")
        WaitFor(Function() Main.bOnline)
        ' toggleStatus on the old panel takes the operator offline.
        Browser.ExecuteJS("toggleStatus()")
        WaitFor(Function() Not Main.bOnline)
        ' On the old panel OnlineStatus(0) brings the operator online. On the new panel, further
        ' down, the same comes with 1.
        Call New JavaScriptHandler().OnlineStatus(0)
        Assert.True(Main.bOnline)
        SignIn("newop", "newpass")
        ' newop signs in to the new panel, as isNewPanel shows.
        WaitFor(Function() Main.isNewPanel AndAlso Main.bOnline)
        Browser.ExecuteJS("toggleStatus()")
        WaitFor(Function() Not Main.bOnline)
        Call New JavaScriptHandler().OnlineStatus(1)
        Assert.True(Main.bOnline)
    End Sub

    <Fact>
    Public Sub NewPanelTakesItsOnlineStateFromThePage()
        SignIn("newop", "newpass")
        WaitFor(Function() ServerStatus("newop") = "1")
        ' The program goes offline on its own side and then reloads. The new panel's page reports
        ' online again, and the program follows it.
        Ui(Sub() Main.MakeMeOfflineChrome(False))
        Ui(Sub() Browser.ReloadToolStripItem.PerformClick())
        WaitFor(Function() Main.bOnline)
        ' On the new panel, header_right gets a right margin of 45px.
        Assert.True(Browser.GetJSAttributeValue("document.getElementsByClassName('header_right')[0].style.marginRight == '45px'").Result)
    End Sub

    <Fact>
    Public Sub PageCallsUpdateTheCallWindowAndLogErrors()
        SignIn("oldop", "oldpass")
        AlertsDue()
        ' A forwarded call hands its key, 55, to the page's callbacks element.
        Notify("oldop", "{""type"":""call"",""event"":""forward_connected"",""key"":55,""attributes"":{""title"":""Call forwarded""}}")
        WaitFor(Function() Page("callbacks", "data-call") = "55")
        ' reportError writes the message, file and line to the log file, joined by " | ".
        Browser.ExecuteJS("winApp.reportError('page failed', 'console.js', 12)")
        WaitFor(Function() File.Exists(Main.LogFilePath) AndAlso File.ReadAllText(Main.LogFilePath).Contains("page failed | console.js | 12"))
    End Sub

    <Fact>
    Public Sub LaunchXUrlOpensOnlyWebLinks()
        ' LaunchXURL is called on the test thread, with no program started.
        Dim handler As New JavaScriptHandler()
        handler.LaunchXURL("javascript:alert('x')")
        handler.LaunchXURL("file:///etc/hosts")
        handler.LaunchXURL("/relative/page")
        handler.LaunchXURL("https://help.example.org/article")
        ' Only the https address reaches the URL opener. The script, file and relative addresses
        ' are dropped.
        WaitOpened("https://help.example.org/article")
        Dim opened = File.ReadAllText(Environment.GetEnvironmentVariable("DRARALIA_OPENED"))
        Assert.DoesNotContain("javascript:", opened)
        Assert.DoesNotContain("/etc/hosts", opened)
        Assert.DoesNotContain("/relative/page", opened)
    End Sub
#End Region

#Region " Idle rule and credentials "
    <Fact>
    Public Sub IdleLogOffHappensOnceAndNotAfterAnHour()
        SignIn("oldop", "oldpass")
        WaitFor(Function() Main.bOnline)
        Main.gStartTime = Now.AddSeconds(-1)
        Main.iLogOFFTime = 0
        ' The idle rule reads the time of the last input from clsIdle's private static _lastInput.
        ' Setting it by reflection fixes the idle time without any real input.
        Dim lastInput = GetType(clsIdle).GetField("_lastInput", BindingFlags.Static Or BindingFlags.NonPublic)
        Try
            ' Input two hours back, past the hour in the test's name, leaves the operator online.
            lastInput.SetValue(Nothing, DateTime.UtcNow.AddHours(-2))
            Tick(Browser.mainTimer)
            Assert.True(Main.bOnline)
            ' Ten seconds idle, with an idle time of 0, turns the operator offline.
            lastInput.SetValue(Nothing, DateTime.UtcNow.AddSeconds(-10))
            Tick(Browser.mainTimer)
            Assert.False(Main.bOnline)
            ' After the operator is put online again, the next tick leaves the status alone: the
            ' idle switch happens once.
            Ui(Sub() Main.MakeMeOnlineChrome(False, False))
            Tick(Browser.mainTimer)
            Assert.True(Main.bOnline)
        Finally
            ' The value is restored in Finally because Main is shared by every test.
            Main.iLogOFFTime = 30
        End Try
    End Sub

    <Fact>
    Public Sub CredentialsAreEncryptedAndComeBack()
        ' Encrypting with the key Alerter changes the text, spaces and non-ASCII letters included,
        ' and decrypting with the same key gives it back.
        Dim secret = Security.EncryptText("p@ss wörd", "Alerter")
        Assert.NotEqual("p@ss wörd", secret)
        Assert.Equal("p@ss wörd", Security.DecryptText(secret, "Alerter"))
        ' Decrypting with another key must throw rather than return any text.
        Assert.ThrowsAny(Of Exception)(Function() Security.DecryptText(secret, "Other key"))
    End Sub
#End Region
End Class
