Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Newtonsoft.Json

''' <summary>
''' Login form with two paths into the shared browser. In no-login mode it goes straight to a
''' console or SSO address. Otherwise it posts the typed credentials and passes the returned
''' redirect and cookies to the browser. Either way the address and cookies go into _url and
''' _cookies, so Navigate can use them whenever the browser raises BrowserReady.
''' </summary>
Public Class Login
    ''' <summary>
    ''' Read by Navigate when BrowserReady fires, so both fields must be set before the browser can
    ''' become ready.
    ''' </summary>
    Private _url As String
    Private _cookies As List(Of CefSharp.Cookie)

    ''' <summary>
    ''' Login_Load runs on form load and again from the SSO branch of btnLogin_Click. By that second
    ''' call the browser exists, so the version check and handler attachment are skipped.
    ''' </summary>
    Private Sub Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        btnLogin.Show()
        picLoading.Hide()

        ' AndAlso makes the network check and its prompt run only while no browser has been
        ' created.
        If Main.chromiumBrowser Is Nothing AndAlso CheckForNewVersion() Then
            Call WebService.LaunchBrowseWindow(Main.gMainDomain + "/alerter", "")
            Call Main.CloseApp()
        Else
            Try
                ' Load user's saved settings
                My.Settings.Load()

                If Main.chromiumBrowser Is Nothing Then
                    Main.chromiumBrowser = New FrmWebBrowserChrome
                    ' The handler is attached only when the browser is created here, so repeated
                    ' loads never attach it twice.
                    AddHandler Main.chromiumBrowser.BrowserReady, AddressOf Navigate
                End If

                ' Saved credentials fill the fields only when a user name exists and remember-me
                ' is set.
                If gUserName <> "" AndAlso bRememberME Then
                    txtUsername.Text = Main.gUserName
                    txtPassword.Text = Main.gPassword
                End If

                chkRememberMe.Checked = Main.bRememberME

                If gNoLoginForm = True Then
                    If gSSOForced Then
                        ' The trimmed user name is escaped for the query, so "a b" is sent as
                        ' "a%20b".
                        _url = gMainDomain + "/evlatro/agent/login.aspx?sso=true&u=" + Uri.EscapeDataString(txtUsername.Text.Trim())
                    Else
                        _url = gMainDomain + "/evlatro/console/?app=true"
                    End If

                    ' No login request was made on this path, so the browser is given an empty
                    ' cookie list.
                    _cookies = New List(Of CefSharp.Cookie)

                    Main.chromiumBrowser.Show()
                    ' A browser that is ready already raises no BrowserReady, so it is sent there now.
                    If Main.chromiumBrowser.IsReady Then
                        Main.chromiumBrowser.Navigate(_url, _cookies)
                    End If
                    Me.Hide()
                    btnLogin.Show()
                    picLoading.Hide()
                End If
            Catch ex As Exception
                Call LogIT("login_load: " & ex.Message.ToString())
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the server reply contains the phrase (case ignored) and the user
    ''' answers Yes. Any exception, such as a failed download, returns False so loading carries on
    ''' to the login form.
    ''' </summary>
    Private Function CheckForNewVersion() As Boolean
        Try
            Dim updateResponse As String
            Dim webClient As New WebClient

            ' The running product version goes in the query, and the plain-text reply decides the
            ' outcome.
            updateResponse = webClient.DownloadString(Main.gMainDomain + "/evlatro/webservices/checkversion.aspx?ver=" + Application.ProductVersion)

            If updateResponse.ToLower.Contains("new version available") Then
                Dim response As MsgBoxResult = MsgBox("A new version is available. Would you like to download and install the new version?", MsgBoxStyle.YesNo, "New version")
                Select Case response
                    Case MsgBoxResult.Yes
                        Return True
                    Case Else
                        Return False
                End Select
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' BrowserReady handler; navigates with whatever _url and _cookies hold when the event arrives.
    ''' </summary>
    Private Sub Navigate()
        Main.chromiumBrowser.Navigate(_url, _cookies)
    End Sub

    Private Sub linkForgot_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkForgot.LinkClicked
        ' The link's current text picks the action. Only the text "update" (any case) opens the
        ' outside page and closes the app.
        If linkForgot.Text.ToLower() = "update" Then
            WebService.LaunchBrowseWindow("https://www.microsoft.com/en-us/download/internet-explorer.aspx", "") ' Opens link in default browser
            Call Main.CloseApp()
        Else
            WebService.LaunchBrowseWindow(Main.gMainDomain + "/evlatro/agent/passwordreminder.aspx", "")
        End If
    End Sub

    ''' <summary>
    ''' Enter in either text box runs the same click handler as the button.
    ''' </summary>
    Private Sub txtPassword_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPassword.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnLogin.PerformClick()
        End If
    End Sub

    Private Sub txtUsername_KeyUp(sender As Object, e As KeyEventArgs) Handles txtUsername.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnLogin.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' In no-login mode the form is re-hidden whenever it becomes visible. The login button is
    ''' restored every time.
    ''' </summary>
    Private Sub login_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Main.gNoLoginForm And Me.Visible Then
            Me.Hide()
        End If
        btnLogin.Show()
    End Sub

    Private Sub lblLogin_DoubleClick(sender As Object, e As EventArgs) Handles lblLogin.DoubleClick
        log.Show()
    End Sub

    ''' <summary>
    ''' Invalid input produces no message: an empty user name, the placeholder "username" in any
    ''' case, or an empty password. Valid input leads to one of three outcomes: navigate on success,
    ''' switch to the SSO flow, or show the server's reason.
    ''' </summary>
    Private Async Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Try
            ' Form validation
            If Not (txtUsername.Text.Trim = "" OrElse txtUsername.Text.Trim.ToLower = "username" OrElse txtPassword.Text.Trim = "") Then
                ' Hide error label
                lblInfoLabel.Visible = False

                ' Hide login button
                btnLogin.Hide()
                ' Show loading button
                picLoading.Show()
                ' SendRequest catches its own errors and returns a "Failed" response, so a network
                ' failure lands in the error branch below.
                Dim response As LoginResponse = Await SendRequest()

                ' Only the exact text "success" counts; "Failed" from SendRequest falls through to
                ' the reason checks.
                If response.Status = "success" Then
                    ' Login successful
                    gUserName = txtUsername.Text
                    ' RedirectTo is appended to the domain, so "/x" becomes gMainDomain + "/x".
                    _url = gMainDomain + response.RedirectTo
                    _cookies = response.Cookies

                    Main.chromiumBrowser.Show()
                    Main.chromiumBrowser.ShowSplashScreen()

                    ' If the browser is not ready yet, the Navigate handler uses these fields once
                    ' BrowserReady fires.
                    If Main.chromiumBrowser.IsReady Then
                        Main.chromiumBrowser.Navigate(_url, _cookies)
                    End If

                    ' Save login details, or forget those saved before
                    If chkRememberMe.Checked Then
                        My.Settings.rememberme = chkRememberMe.Checked
                        My.Settings.emanr = Security.EncryptText(txtUsername.Text, "Alerter")
                        My.Settings.ssap = Security.EncryptText(txtPassword.Text, "Alerter")
                    Else
                        My.Settings.rememberme = False
                        My.Settings.emanr = ""
                        My.Settings.ssap = ""
                    End If

                    picLoading.Hide()
                    Me.Hide()

                ElseIf response.Reason.Contains("SSO") Then
                    ' Try no login screen and SSO flow
                    gNoLoginForm = True
                    ' With both flags set, the rerun of Login_Load below takes the no-login path
                    ' and builds the SSO address from the typed user name.
                    gSSOForced = True
                    My.Settings.rememberme = chkRememberMe.Checked
                    My.Settings.emanr = If(chkRememberMe.Checked, Security.EncryptText(txtUsername.Text, "Alerter"), "")
                    My.Settings.ssap = If(chkRememberMe.Checked, Security.EncryptText(txtPassword.Text, "Alerter"), "")

                    ' The browser already exists, so this call skips the version check and moves
                    ' straight to navigation.
                    Login_Load(sender, e)

                Else
                    ' Display error to user
                    lblInfoLabel.Text = response.Reason
                    lblInfoLabel.Visible = True

                    ' Reshow login button
                    btnLogin.Show()
                    ' Hide loading button
                    picLoading.Hide()
                End If

            End If
        Catch ex As Exception
            Call LogIT(ex.Message.ToString())
            ' Give the login button back, so the user can try again
            btnLogin.Show()
            picLoading.Hide()
        End Try
    End Sub

    ''' <summary>
    ''' Posts the credentials as a form to the login endpoint through a fresh cookie container. On a
    ''' success status it deserializes the JSON reply and copies the returned cookies into it,
    ''' skipping any whose name contains "evlatroPanel". A failed status or an exception returns a
    ''' "Failed" response carrying the status code or the exception message.
    ''' </summary>
    Public Async Function SendRequest() As Task(Of LoginResponse)
        Try
            Dim baseURL As New Uri(gMainDomain & "/evlatro/console/lx.aspx?source=win_app")
            Dim cookieContainer = New CookieContainer()

            ' This sets the protocol for the whole process, not just this request.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

            ' HttpClient is intended to be instantiated once and re-used throughout the life of an application.
            ' Instantiating an HttpClient class for every request will exhaust the number of sockets available under heavy loads.
            Dim handler As Object = New HttpClientHandler With {.CookieContainer = cookieContainer}
            ' handler is typed Object, so this property is set through late binding. It sends the
            ' current user's default credentials to any proxy.
            handler.DefaultProxyCredentials = CredentialCache.DefaultCredentials
            Using client = New HttpClient(handler) With {
                .BaseAddress = baseURL
            }
                client.DefaultRequestHeaders.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
                ' "csrf1" is filled with the current date and time as text.
                Dim content As New FormUrlEncodedContent(New Dictionary(Of String, String) From {
                    {"encusername", txtUsername.Text},
                    {"encpassword", txtPassword.Text},
                    {"csrf1", Now()}
                })

                Using response As HttpResponseMessage = Await client.PostAsync(baseURL, content)
                    If (response.IsSuccessStatusCode) Then
                        Dim result As String = Await response.Content.ReadAsStringAsync()
                        Dim loginResponse As LoginResponse = JsonConvert.DeserializeObject(Of LoginResponse)(result)

                        ' Cookies are read after the response, so they include any the server set
                        ' during this login.
                        For Each cookie As Cookie In cookieContainer.GetCookies(baseURL)
                            If Not cookie.Name.Contains("evlatroPanel") Then
                                loginResponse.AddCookie(cookie)
                            End If
                        Next

                        Return loginResponse
                    Else
                        Call LogIT(response.ReasonPhrase.ToString())
                        Call LogIT(response.Content.ToString())
                        Call LogIT(response.StatusCode.ToString())

                        ' A non-success status turns into a "Failed" response that carries the
                        ' status code.
                        Return New LoginResponse("Failed", response.StatusCode)
                    End If
                End Using
            End Using
        Catch ex As Exception
            LogIT(ex.Message)
            LogIT(ex.StackTrace.ToString())
            If ex.InnerException IsNot Nothing Then
                LogIT(ex.InnerException.ToString())
            End If
            Return New LoginResponse("Failed", ex.Message)
        End Try
    End Function
End Class
