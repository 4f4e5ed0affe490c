''' <summary>
''' Keeps the signed-in email and server key for the whole program, and gives the lowercase hex MD5
''' of UTF-8 text.
''' </summary>
Module Functions
    '登录后的账号邮箱和服务器返回的16位密钥
    Public Email As String = ""
    Public Key As String = ""

    Public Function MD5(ByVal str As String) As String
        Dim hash() As Byte = Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(str))
        Return BitConverter.ToString(hash).Replace("-", "").ToLower()
    End Function
End Module
