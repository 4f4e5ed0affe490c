Imports System.Net.NetworkInformation
Public Class Login
    ''' <summary>
    ''' Folder under the user's local app data that holds config.dat. The trailing backslash lets
    ''' file names be appended directly.
    ''' </summary>
    Dim SavePath As String = Environ("Userprofile") & "\appdata\local\strongman\"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Both checks must pass before anything starts. On failure, each check shows its own
        ' message and moves focus to the box that failed.
        If Not CheckUser() Then Exit Sub
        If Not CheckPass() Then Exit Sub
        Dim str As String
        Try
            ' RunWorkerAsync throws if the worker is still busy from an earlier click. That
            ' exception is swallowed, so a second click starts no new request, but the config
            ' below is still written.
            UserLogin.RunWorkerAsync()
        Catch ex As Exception
        End Try


        ' With remember checked, config.dat holds two lines: the user name, then the password
        ' encrypted with DPAPI for the current Windows user and Base64-encoded. Otherwise only the
        ' user name is stored, so LoadConfig fails on the missing second line and unchecks the
        ' box.
        If CheckBox1.Checked Then
            str = UserBox.Text & vbCrLf & Convert.ToBase64String(Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(PassBox.Text), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser))
        Else
            str = UserBox.Text
        End If
        If Not IO.Directory.Exists(SavePath) Then IO.Directory.CreateDirectory(SavePath)
        ' The file is overwritten on each click, before the background login has finished.
        IO.File.WriteAllText(SavePath & "config.dat", str)

    End Sub


    Public Sub LoadConfig()
        Try
            ' A missing file, a single line, bad Base64, or data protected for another Windows
            ' user all land in the Catch and leave remember unchecked. UserBox may already be
            ' filled by then.
            Dim str() As String = IO.File.ReadAllLines(SavePath & "config.dat")
            UserBox.Text = str(0)
            PassBox.Text = System.Text.Encoding.UTF8.GetString(Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(str(1)), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser))
            CheckBox1.Checked = True
        Catch ex As Exception
            CheckBox1.Checked = False
        End Try
    End Sub

    ''' <summary>
    ''' Guest and User are set by the login workers and can be read after the form hides.
    ''' </summary>
    Public Guest As Boolean = False
    Public User As String = ""

    Private Function CheckUser() As Boolean
        Dim str As String = UserBox.Text
        ' The unanchored lazy pattern only needs an @ followed later by a dot. For example, "a@b."
        ' passes while "ab.c" fails.
        If System.Text.RegularExpressions.Regex.IsMatch(str, ".*?@.*?\..*?") Then Return True
        MsgBox("邮箱格式不正确")
        UserBox.Focus()
        Return False
    End Function

    Private Function CheckPass() As Boolean
        If PassBox.Text = "" Then
            MsgBox("密码不能为空")
            PassBox.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs on the worker thread. A reply counts as success only when it is exactly 16 characters,
    ''' and that reply becomes Functions.Key.
    ''' </summary>
    Private Sub UserLogin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles UserLogin.DoWork
        Dim Req As New WebModule.WebReqInfo
        Req.Url = "http://shorturl.example?c=user&a=ajaxLogin"
        Req.PostData = "&email=" & Web.HttpUtility.UrlEncode(UserBox.Text) & "&password=" & Web.HttpUtility.UrlEncode(PassBox.Text)
        Try
            Req = WebModule.WebReq(Req)
        Catch ex As Exception
            MsgBox("网络异常，请稍后再登陆")
            Exit Sub
        End Try
        If Req.Content <> "" Then
            If Req.Content.Length = 16 Then
                Functions.Email = UserBox.Text
                User = UserBox.Text
                Functions.Key = Req.Content
                Guest = False
                ' Hiding goes through Invoke because the form belongs to the UI thread.
                Me.Invoke(Sub() Me.Visible = False)
            Else
                ' Any other non-empty reply is shown as-is. An empty reply does nothing.
                MsgBox(Req.Content) '调试用

            End If
        End If

    End Sub

    ''' <summary>
    ''' Posts the same fields to the same address as UserLogin_DoWork. It differs only in mapping
    ''' one specific reply text to a separate message.
    ''' </summary>
    Private Sub UserReg_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles UserReg.DoWork
        Dim Req As New WebModule.WebReqInfo
        Req.Url = "http://shorturl.example?c=user&a=ajaxLogin"
        Req.PostData = "&email=" & Web.HttpUtility.UrlEncode(UserBox.Text) & "&password=" & Web.HttpUtility.UrlEncode(PassBox.Text)
        Try
            Req = WebModule.WebReq(Req)
        Catch ex As Exception
            MsgBox("网络异常，请稍后再登陆")
            Exit Sub
        End Try
        If Req.Content <> "" Then
            If Req.Content.Length = 16 Then
                Functions.Email = UserBox.Text
                User = UserBox.Text
                Functions.Key = Req.Content
                Guest = False
                Me.Invoke(Sub() Me.Visible = False)
            ElseIf Req.Content = "密码错误" Then
                MsgBox("此用户名已注册")
            Else
                MsgBox(Req.Content) '调试用

            End If
        End If
    End Sub

    Private Sub GuestLogin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles GuestLogin.DoWork
        ' The guest identity comes from the first network interface's physical address and the
        ' machine name, so the same machine yields the same guest credentials each time.
        Dim info() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces
        ' Built as the address hex digits, then the last ten characters of the machine name (all
        ' of it if shorter), then a fixed domain.
        Dim Email As String = info(0).GetPhysicalAddress().ToString & Strings.Right(Environment.MachineName, 10) & "@qq.com"
        ' The password is the first eight characters of Functions.MD5 over the address, the full
        ' machine name and a fixed suffix.
        Dim Pass As String = Strings.Left(Functions.MD5(info(0).GetPhysicalAddress().ToString & Environment.MachineName & "pass"), 8)
        Dim Req As New WebModule.WebReqInfo
        Req.Url = "http://shorturl.example?c=user&a=ajaxLogin&guest=1&"
        Req.PostData = "&email=" & Web.HttpUtility.UrlEncode(Email) & "&password=" & Web.HttpUtility.UrlEncode(Pass)
        Try
            Req = WebModule.WebReq(Req)
        Catch ex As Exception
            MsgBox("网络异常，请稍后再登陆")
            Exit Sub
        End Try
        If Req.Content <> "" Then
            If Req.Content.Length = 16 Then
                Functions.Email = Email
                Functions.Key = Req.Content
                ' Guests get a placeholder display name, while Functions.Email keeps the generated
                ' address.
                User = "未登录用户"
                Guest = True
                Me.Invoke(Sub() Me.Visible = False)
            Else
                MsgBox(Req.Content) '调试用

            End If
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Not CheckUser() Then Exit Sub
        If Not CheckPass() Then Exit Sub
        Try
            UserReg.RunWorkerAsync()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadConfig()
            ' When Form1.Debug is set, the loaded credentials are submitted at once by simulating
            ' a Button1 click.
            If Form1.Debug Then Button1.PerformClick()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://help.example/usage")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' A busy worker makes RunWorkerAsync throw, and the empty Catch ignores repeated
            ' clicks.
            GuestLogin.RunWorkerAsync()
        Catch ex As Exception
        End Try
    End Sub
End Class
