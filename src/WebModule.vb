''' <summary>
''' Sends one HTTP request described by a WebReqInfo and writes the whole response body, read as
''' UTF-8, into that same object's Content before returning it, so the argument and the result are
''' one instance. Posted text is UTF-8 encoded as a form body. WebRequest.Create picks up
''' WebRequest.DefaultWebProxy, so a process that sets it can route these requests elsewhere.
''' </summary>
Module WebModule
    Public Class WebReqInfo
        Public Url As String = ""
        Public PostData As String = ""
        Public Content As String = ""
    End Class

    '有PostData时POST，否则GET；网络异常时抛出
    Public Function WebReq(ByVal info As WebReqInfo) As WebReqInfo
        Dim req As Net.HttpWebRequest = Net.WebRequest.Create(info.Url)
        If info.PostData <> "" Then
            Dim data() As Byte = Text.Encoding.UTF8.GetBytes(info.PostData)
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            Using stream As IO.Stream = req.GetRequestStream()
                stream.Write(data, 0, data.Length)
            End Using
        End If
        Using res As Net.WebResponse = req.GetResponse(), reader As New IO.StreamReader(res.GetResponseStream(), Text.Encoding.UTF8)
            info.Content = reader.ReadToEnd()
        End Using
        Return info
    End Function
End Module
