Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs DraraLia inside the test process as My.Application does: a UI thread with a message loop
''' that shows the Login form first. Tests act on that thread through Ui and wait with WaitFor.
''' The server stand-in runs at the address of the setting maindomain (tests/run.sh starts it).
''' </summary>
Friend Module Program
    Private _pump As Form
    Private _thread As Thread

    ''' <summary>The server stand-in's address (DRARALIA_MAINDOMAIN, from tests/run.sh).</summary>
    Public ReadOnly Domain As String = Environment.GetEnvironmentVariable("DRARALIA_MAINDOMAIN")

    ''' <summary>
    ''' Points the setting maindomain at a server stand-in, as the start command does in
    ''' DraraLia.exe.config.
    ''' </summary>
    Private Sub Configure(server As String)
        DraraLia.My.MySettings.Default("maindomain") = server
        DraraLia.Main.gMainDomain = server
    End Sub

    ''' <summary>
    ''' Starts the program afresh through My.Application on a new UI thread, after ending the one
    ''' before, against the server stand-in at Domain (or server); answer, when given, answers the
    ''' message box that the start may show.
    ''' </summary>
    Public Sub Start(Optional answer As String = Nothing, Optional server As String = Nothing)
        If Running() Then
            Ui(Sub() Application.Exit())
            _thread.Join(10000)
        End If
        DraraLia.Main.chromiumBrowser = Nothing
        DraraLia.Main.gNoLoginForm = False
        DraraLia.Main.gSSOForced = False
        DraraLia.Main.bClosing = False
        Dim ready As New ManualResetEvent(False)
        _thread = New Thread(Sub()
                                 _pump = New Form()
                                 Dim handle = _pump.Handle
                                 ' Mono's WindowsFormsSynchronizationContext posts every Await's
                                 ' continuation to one static control, made on the first UI thread;
                                 ' each new UI thread of a test run takes that place.
                                 GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, _pump)
                                 ' Settings are saved at exit through this thread's My.Application, as
                                 ' in a new process.
                                 GetType(DraraLia.My.MySettings).GetField("addedHandler", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, False)
                                 Configure(If(server, Domain))
                                 If answer IsNot Nothing Then ArmAnswer(answer)
                                 ready.Set()
                                 DraraLia.My.MyProject.Application.Run(New String() {})
                             End Sub) With {.IsBackground = True}
        _thread.SetApartmentState(ApartmentState.STA)
        _thread.Start()
        ready.WaitOne()
        Dim until = Now.AddSeconds(20)
        Do Until Not Running() OrElse Ui(Function() DraraLia.My.MyProject.Forms.Login.Visible) OrElse Now > until
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' Waits until the program has ended (its UI thread is done).
    ''' </summary>
    Public Sub WaitExit()
        Assert.True(_thread.Join(20000), "the program did not end")
    End Sub

    ''' <summary>
    ''' Starts the program and signs in on the Login form, as the operator would; returns when the
    ''' console page is loaded and has bound winApp.
    ''' </summary>
    Public Sub SignIn(user As String, password As String, Optional restart As Boolean = True)
        If restart Then Start()
        Submit(user, password)
        WaitFor(Function() Browser.Text = "Main Operator Panel" AndAlso Not Browser.pnlLoading.Visible)
        WaitFor(Function() Browser.IsJSObjectPresent("winApp").Result)
    End Sub

    ''' <summary>
    ''' Types the user name and password into the Login form and clicks Go.
    ''' </summary>
    Public Sub Submit(user As String, password As String)
        Ui(Sub()
               Forms.Login.txtUsername.Text = user
               Forms.Login.txtPassword.Text = password
               Forms.Login.btnLogin.PerformClick()
           End Sub)
    End Sub

    ''' <summary>
    ''' What the timer's next tick raises, without waiting for it.
    ''' </summary>
    Public Sub Tick(timer As System.Windows.Forms.Timer)
        Ui(Sub() GetType(System.Windows.Forms.Timer).GetMethod("OnTick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(timer, {EventArgs.Empty}))
    End Sub

    Public ReadOnly Property Forms As DraraLia.My.MyProject.MyForms
        Get
            Return Ui(Function() DraraLia.My.MyProject.Forms)
        End Get
    End Property

    Public ReadOnly Property Browser As DraraLia.FrmWebBrowserChrome
        Get
            Return DraraLia.Main.chromiumBrowser
        End Get
    End Property

    Public Function Running() As Boolean
        Return _thread IsNot Nothing AndAlso _thread.IsAlive
    End Function

    Public Sub Ui(action As Action)
        If Not Running() Then Throw New InvalidOperationException("the program has ended")
        _pump.Invoke(action)
    End Sub

    Public Function Ui(Of T)(read As Func(Of T)) As T
        If Not Running() Then Throw New InvalidOperationException("the program has ended")
        Return CType(_pump.Invoke(read), T)
    End Function

    ''' <summary>
    ''' Polls the condition until it holds; fails the test after the timeout. It runs on the test's
    ''' thread, so that it can wait for the browser's scripts, which answer on the UI thread.
    ''' </summary>
    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20)
        Dim until = Now.AddSeconds(seconds)
        Do
            If Running() AndAlso condition() Then Return
            Thread.Sleep(100)
        Loop While Now < until
        Assert.True(False, "timed out waiting for " & condition.Method.Name)
    End Sub

    ''' <summary>
    ''' Waits until the stand-in URL opener (stubs/bin/xdg-open) has been given an address with
    ''' that text.
    ''' </summary>
    Public Sub WaitOpened(text As String)
        Dim file = Environment.GetEnvironmentVariable("DRARALIA_OPENED")
        Dim until = Now.AddSeconds(10)
        Do While Now < until
            If IO.File.Exists(file) AndAlso IO.File.ReadAllText(file).Contains(text) Then Return
            Thread.Sleep(100)
        Loop
        Assert.True(False, "not opened: " & text)
    End Sub

    ''' <summary>
    ''' Answers the next message box with the button of that text, as the operator would.
    ''' </summary>
    Public Sub Answer(button As String)
        Ui(Sub() ArmAnswer(button))
    End Sub

    Private Sub ArmAnswer(button As String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                       For Each b In box.Controls.OfType(Of Button)().Where(Function(c) c.Text.Replace("&", "") = button)
                                           timer.Stop()
                                           b.PerformClick()
                                           Return
                                       Next
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Raises what the operator's click on the control raises: OnClick, OnDoubleClick, ...
    ''' </summary>
    Public Sub Raise(control As Control, method As String, Optional args As EventArgs = Nothing)
        Ui(Sub() control.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {If(args, EventArgs.Empty)}))
    End Sub

    Public Sub ClickLink(link As LinkLabel)
        Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
    End Sub

    Public Function OpenForms(Of T As Form)() As List(Of T)
        Return Ui(Function() Application.OpenForms.OfType(Of T)().ToList())
    End Function

    ''' <summary>
    ''' Lets the next alert through the rules on time: past the start time, and not within three
    ''' seconds of an earlier test's chat alert.
    ''' </summary>
    Public Sub AlertsDue()
        DraraLia.Main.gStartTime = Now.AddSeconds(-1)
        DraraLia.Main.gLastChatNotification = Date.MinValue
    End Sub

    ''' <summary>
    ''' Queues an event for the operator's console page on the server stand-in.
    ''' </summary>
    Public Sub Notify(user As String, json As String)
        Using client As New WebClient()
            client.UploadString(Domain & "/stub/notify?user=" & user, json)
        End Using
    End Sub

    ''' <summary>The operator's status as the page last told the server: "1" online, "0" offline.</summary>
    Public Function ServerStatus(user As String) As String
        Using client As New WebClient()
            Return client.DownloadString(Domain & "/stub/status?user=" & user)
        End Using
    End Function

    Public Function Page(id As String, attribute As String) As String
        Return Browser.GetAttributeValue(id, attribute).Result
    End Function
End Module
