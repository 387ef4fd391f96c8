Imports System.Net

Public Class WebConfigText
    ''' <summary>
    ''' Tries the download at most twice, and after each failure flushes the DNS cache through
    ''' ipconfig, waiting up to 4 seconds. On success the bytes are decoded with the system default
    ''' encoding and errMsg is left unchanged. After two failures errMsg holds the fixed prefix plus
    ''' the last exception message.
    ''' </summary>
    Public Function GetUrlText(ByVal url As String, ByRef text As String, ByRef errMsg As String) As Boolean
        Dim reqTimes As Integer = 0
        Dim lastError As String = ""
        For reqTimes = 0 To 1
            Try
                Dim myWebClient As New WebClient()
                myWebClient.Credentials = CredentialCache.DefaultCredentials
                Dim myDataBuffer As Byte() = myWebClient.DownloadData(url)
                text = System.Text.Encoding.Default.GetString(myDataBuffer)
                Return True
            Catch ex As Exception
                lastError = ex.Message
                CmdExec.CmdExecute("ipconfig/flushdns", 4)
            End Try
        Next

        errMsg = "未能与服务器建立连接! " & lastError
        Return False
    End Function

    ''' <summary>
    ''' Fetches a fixed text resource synchronously, decodes it with the system default encoding and
    ''' shows the whole text in a message box before closing the reader, stream and response.
    ''' </summary>
    Private Sub reqText()
        Dim url As String
        url = "http://www.velnomex.example/velnomex_global.txt"

        Dim request As System.Net.WebRequest
        request = System.Net.WebRequest.Create(url)

        Dim response As System.Net.WebResponse
        response = request.GetResponse()

        Dim stream As System.IO.Stream
        stream = response.GetResponseStream()

        Dim encode As System.Text.Encoding
        encode = System.Text.Encoding.Default

        Dim sr As New System.IO.StreamReader(stream, encode)
        Dim html As String
        html = sr.ReadToEnd()

        Comm.MSGTT(html, MsgBoxStyle.OkOnly, "calvevo")

        sr.Close()
        stream.Close()
        response.Close()

    End Sub

End Class
