'登录面板各功能的测试：程序照其 Sub Main 启动，请求经代理到本进程里的登录服务器替身
Public Class LoginTests
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the login server and the process-wide proxy are set up once, on first use of the
    ''' class, and serve every test in it.
    ''' </summary>
    Shared ReadOnly Server As Net.Sockets.TcpListener = StartServer()
    ''' <summary>
    ''' Each test instance gets its own random temp folder as the user profile, so settings saved by
    ''' one test are not seen by another.
    ''' </summary>
    ReadOnly Home As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    ''' <summary>
    ''' Built from Home, which works because Home is declared and initialized first; tests read this
    ''' file to check what the panel saved.
    ''' </summary>
    ReadOnly Config As String = IO.Path.Combine(Home, "appdata/local/strongman/config.dat")
    Dim Main As Form1
    ''' <summary>
    ''' Set by the VisibleChanged handler attached in Start, and reset there for each launch.
    ''' </summary>
    Dim Hidden As Boolean

    Shared Function StartServer() As Net.Sockets.TcpListener
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        ' A background thread, so the endless accept loop does not keep the test process alive.
        Dim thread As New Threading.Thread(Sub() LoginServer.Serve(listener)) With {.IsBackground = True}
        thread.Start()
        ' With bypass-on-local true, requests to remote hosts go to the local login server, while
        ' loopback URLs such as the one in WebReqThrowsWhenRefused skip the proxy.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://" & listener.LocalEndpoint.ToString(), True)
        Return listener
    End Function

    Sub New()
        ' Must run before the program starts, so the config it writes lands under Home, where
        ' Config points.
        Environment.SetEnvironmentVariable("Userprofile", Home)
        ' These shared fields survive across tests in one process, so each test starts with them
        ' cleared.
        Functions.Email = ""
        Functions.Key = ""
    End Sub

    Function Start(ParamArray args() As String) As Login
        ' Runs the program's entry point on its own STA thread, as WinForms requires, leaving the
        ' test thread free to poll and invoke.
        Dim ui As New Threading.Thread(Sub() 强人短网址生成器V4.My.MyApplication.Main(args)) With {.IsBackground = True}
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ' Start returns only once the main form is visible; otherwise WaitFor fails after 20
        ' seconds.
        WaitFor(Function() Application.OpenForms.OfType(Of Form1).Any(Function(f) f.Visible))
        Main = Application.OpenForms.OfType(Of Form1).First()
        ' Controls are read on the UI thread through Invoke, as WinForms requires.
        Main.Invoke(Sub() Assert.Contains(Main.Login1, Main.Controls.Cast(Of Control)))
        Dim login As Login = Main.Login1
        Hidden = False
        ' InvokeRequired is false only when the change happens on the UI thread, so hiding the
        ' panel from another thread does not count.
        AddHandler login.VisibleChanged, Sub() Hidden = Not login.Visible AndAlso Not login.InvokeRequired
        Return login
    End Function

    '像用户那样填写并按下按钮，等登录面板在界面线程上隐藏（MsgBox 弹出时超时失败而不挂起）
    Sub Press(ByVal login As Login, ByVal button As Button, ByVal email As String, ByVal password As String)
        Main.Invoke(Sub()
                        login.UserBox.Text = email
                        login.PassBox.Text = password
                        button.PerformClick()
                    End Sub)
        WaitFor(Function() Hidden)
    End Sub

    Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        ' Polls every 50 ms for up to 20 seconds, then asserts once more, so a late success still
        ' passes and a timeout fails instead of hanging.
        Dim deadline As Date = Now.AddSeconds(20)
        Do Until condition() OrElse Now > deadline
            Threading.Thread.Sleep(50)
        Loop
        Assert.True(condition())
    End Sub

    '勾选记住密码登录一次后关闭程序
    Sub LogInRemembered(ByVal email As String, ByVal password As String)
        Dim login As Login = Start()
        Main.Invoke(Sub() login.CheckBox1.Checked = True)
        Press(login, login.Button1, email, password)
        Main.Invoke(Sub() Main.Close())
        ' Clearing Email means the next Start's checks depend on what was saved to disk, not on
        ' leftover in-memory state.
        Functions.Email = ""
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        If Main IsNot Nothing Then Main.Invoke(Sub() Main.Close())
        If IO.Directory.Exists(Home) Then IO.Directory.Delete(Home, True)
    End Sub

    <Fact>
    Sub StartShowsLoginWithRememberedAccount()
        Dim login As Login = Start()
        Main.Invoke(Sub()
                        ' Concatenating both boxes checks that both are empty in one assertion.
                        Assert.Equal("", login.UserBox.Text & login.PassBox.Text)
                        Assert.False(login.CheckBox1.Checked)
                        Main.Close()
                    End Sub)
        ' The next Start uses the same profile folder, so it sees the config written by this
        ' login.
        LogInRemembered("me@site.com", "secret")
        login = Start()
        Main.Invoke(Sub()
                        Assert.Equal("me@site.com", login.UserBox.Text)
                        Assert.Equal("secret", login.PassBox.Text)
                        Assert.True(login.CheckBox1.Checked)
                    End Sub)
    End Sub

    <Theory, InlineData(True), InlineData(False)>
    Sub LoginLogsInAndRemembersPassword(ByVal remember As Boolean)
        Dim login As Login = Start()
        Main.Invoke(Sub() login.CheckBox1.Checked = remember)
        Press(login, login.Button1, "me@site.com", "secret")
        ' Arrays compare element by element: global email, panel user, then guest flag.
        Assert.Equal({"me@site.com", "me@site.com", False}, {Functions.Email, login.User, login.Guest})
        Assert.Equal(16, Functions.Key.Length)
        Dim lines() As String = IO.File.ReadAllLines(Config)
        ' Without remember, only the email line is written; with it, a second line is added, and
        ' the next check confirms the plain password appears in neither.
        Assert.Equal(If(remember, 2, 1), lines.Length)
        Assert.Equal("me@site.com", lines(0))
        Assert.DoesNotContain("secret", String.Join(vbLf, lines))
    End Sub

    <Fact>
    Sub QuickRegisterLogsInNewAccount()
        Dim login As Login = Start()
        ' The login server registers an unknown email on its first request, so a fresh address
        ' logs in.
        Press(login, login.Button2, "new@site.com", "pass1")
        Assert.Equal({"new@site.com", "new@site.com", False}, {Functions.Email, login.User, login.Guest})
        Assert.Equal(16, Functions.Key.Length)
    End Sub

    <Fact>
    Sub GuestUseLogsInWithMachineAccount()
        Dim login As Login = Start()
        Main.Invoke(Sub() login.Button3.PerformClick())
        WaitFor(Function() Hidden)
        ' Expected guest email is the first interface's MAC, then the machine name's last 10
        ' characters, then @qq.com.
        Dim mac As String = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()(0).GetPhysicalAddress().ToString()
        Assert.Equal(mac & Strings.Right(Environment.MachineName, 10) & "@qq.com", Functions.Email)
        Assert.Equal({"未登录用户", True}, {login.User, login.Guest})
        Assert.Equal(16, Functions.Key.Length)
        ' Checks MD5 output is lowercase hex with the dashes removed.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", Functions.MD5("abc"))
    End Sub

    <Fact>
    Sub DebugStartLogsInRememberedAccount()
        ' Saves a remembered account first, since /debug must log in with it without any button
        ' press.
        LogInRemembered("old@site.com", "secret")
        Dim login As Login = Start("/debug")
        ' Waits on Visible rather than Hidden because the panel may already be hidden before Start
        ' attaches its handler.
        WaitFor(Function() Not login.Visible)
        Assert.Equal({"old@site.com", "old@site.com"}, {Functions.Email, login.User})
        Assert.Equal(16, Functions.Key.Length)
    End Sub

    <Fact>
    Sub WebReqThrowsWhenRefused()
        ' Binds a free loopback port, records it, then stops listening, so the request is refused;
        ' loopback skips the proxy, so WebReq reaches the closed port directly.
        Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        closed.Start()
        Dim info As New WebModule.WebReqInfo With {.Url = "http://" & closed.LocalEndpoint.ToString() & "/"}
        closed.Stop()
        Assert.Throws(Of Net.WebException)(Sub() WebModule.WebReq(info))
    End Sub
End Class
