'登录服务器的替身（stand-in）：网站的 ?c=user&a=ajaxLogin 在这里无法访问，本程序在 127.0.0.1 上以 HTTP 代替它。
'用法: mono LoginServer.exe 端口；程序以 http_proxy=http://127.0.0.1:端口 启动，请求便到这里。
Public Module LoginServer
    ReadOnly Accounts As New Dictionary(Of String, String)

    Sub Main(ByVal args() As String)
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Serve(listener)
    End Sub

    Public Sub Serve(ByVal listener As Net.Sockets.TcpListener)
        Do
            Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient(), stream As Net.Sockets.NetworkStream = client.GetStream()
                Dim reader As New IO.StreamReader(stream, Text.Encoding.ASCII)
                Dim target As String = reader.ReadLine().Split(" "c)(1)
                Dim length As Integer = 0
                Dim line As String = reader.ReadLine()
                Do While line <> ""
                    If line.ToLower().StartsWith("content-length:") Then length = CInt(line.Substring(15))
                    line = reader.ReadLine()
                Loop
                Dim body(length - 1) As Char
                reader.ReadBlock(body, 0, length)
                Dim data() As Byte = Text.Encoding.UTF8.GetBytes(Answer(target, New String(body)))
                Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/plain; charset=utf-8" & vbCrLf &
                    "Content-Length: " & data.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(data, 0, data.Length)
            End Using
        Loop
    End Sub

    '新邮箱以其密码注册并得到密钥；已注册的邮箱密码相符时再得到同一密钥，否则“密码错误”
    Function Answer(ByVal target As String, ByVal body As String) As String
        Dim query = Web.HttpUtility.ParseQueryString(New Uri(New Uri("http://localhost/"), target).Query)
        If query("c") <> "user" OrElse query("a") <> "ajaxLogin" Then Return "未知请求"
        Dim form = Web.HttpUtility.ParseQueryString(body)
        Dim email As String = form("email"), password As String = form("password")
        If email = "" OrElse password = "" Then Return "邮箱和密码不能为空"
        SyncLock Accounts
            If Not Accounts.ContainsKey(email) Then Accounts(email) = password
            If Accounts(email) <> password Then Return "密码错误"
        End SyncLock
        Dim hash() As Byte = Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(email & vbLf & password))
        Return BitConverter.ToString(hash, 0, 8).Replace("-", "").ToLower()
    End Function
End Module
