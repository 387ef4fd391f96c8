''' <summary>
''' Appends each used module name as a line in a log under AppPath, then later counts those lines
''' and uploads the matching function files. UserData_AddModName writes the log, and UserData_Check
''' starts a background thread that reads it through ReadUserData. That thread uploads each name
''' logged at least twice, sending its .bas file and, if present, its .gif file through the SOAP
''' client. It then empties the log with TrunctFile. All three file users build the same log path,
''' so they must agree on it and on Encoding.Default.
''' </summary>
Module UserData

    ''' <summary>
    ''' 文件名写入文本文件
    ''' </summary>
    ''' <param name="modName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UserData_AddModName(ByVal modName As String) As Boolean
        Dim filePath As String
        Try
            filePath = IO.Path.Combine(AppPath, "Tools\Udc\Udc.bin")
            ' Append mode: each call adds one line and keeps earlier ones.
            Using sw As New IO.StreamWriter(filePath, True, System.Text.Encoding.Default)
                If Not sw Is Nothing Then
                    sw.WriteLine(modName)
                End If
            End Using
        Catch ex As Exception
            ' Any failure, such as a missing Tools\Udc folder, becomes False with no detail.
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 读取文本文件各文件名的使用次数
    ''' </summary>
    ''' <param name="dic">包含文件名和使用次数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadUserData(ByRef dic As Generic.Dictionary(Of String, Integer)) As Boolean
        Dim filePath As String = IO.Path.Combine(AppPath, "Tools\Udc\Udc.bin")
        Dim cnt As Integer
        Dim key As String
        If Not IO.File.Exists(filePath) Then
            Return False
        End If
        Using sr As New IO.StreamReader(filePath, System.Text.Encoding.Default)
            If Not sr Is Nothing Then
                While Not sr.EndOfStream
                    key = sr.ReadLine
                    ' Each line counts as one use. Example: lines A, B, A give {A:2, B:1}. A blank
                    ' line is counted under the empty key.
                    If Not dic.ContainsKey(key) Then
                        dic.Add(key, 1)
                    Else
                        cnt = dic(key) + 1
                        dic(key) = cnt
                    End If

                End While
            End If

        End Using

        Return True
    End Function

    ''' <summary>
    ''' 数据采集线程
    ''' </summary>
    ''' <remarks></remarks>
    Public Function UserData_Check()
        Dim t As New Threading.Thread(AddressOf UserData_Thread)
        ' Returns at once; the upload runs on the new thread.
        t.Start()

    End Function

    ''' <summary>
    ''' 数据采集线程，将用户使用的函数上传
    ''' </summary>
    ''' <remarks></remarks>
    Private Function UserData_Thread() As Boolean
        ' A failing statement is skipped, so one bad file or failed upload doesn't stop the loop
        ' or the truncation.
        On Error Resume Next

        Dim filePath As String = IO.Path.Combine(AppPath, "Tools\Udc\Udc.bin")
        If Not IO.File.Exists(filePath) Then
            Return False
        End If
        Dim myDic As New Generic.Dictionary(Of String, Integer)
        ReadUserData(myDic)

        Dim f As String
        Dim binary As Byte()
        Dim picture As Byte()
        Dim sr As IO.FileStream
        Dim st As String
        Dim tp As String
        Dim note As String
        Dim client As New ServiceReference1.Service1SoapClient
        Dim result As Boolean
        Dim count As Integer
        binary = Nothing
        picture = Nothing
        f = ""
        tp = ""
        note = ""
        count = 0
        For Each it As KeyValuePair(Of String, Integer) In myDic

            ' Only names logged two or more times are sent; with {A:2, B:1}, only A is uploaded.
            If it.Value < 2 Then
                Continue For
            End If
            st = it.Key

            If st Is Nothing Then
                Continue For
            End If
            If st.Trim.Length <= 0 Then
                Continue For
            End If
            ' Built by plain concatenation, so PathBasBox and PathGifBox must already end in a
            ' path separator.
            Dim basPath As String = PathBasBox & "MCF_" & st & ".bas"
            Dim picPath As String = PathGifBox & "MCF_" & st & ".gif"


            If Not IO.File.Exists(basPath) Then
                Continue For
            End If
            If IO.File.Exists(basPath) Then
                GetBasInfo(basPath, f, tp, note)
                sr = New IO.FileStream(basPath, IO.FileMode.Open, IO.FileAccess.Read)
                binary = UserData.ConvertStreamToByteBuffer(sr)
                sr.Close()
            Else
                binary = Nothing
            End If
            If IO.File.Exists(picPath) Then
                sr = New IO.FileStream(picPath, IO.FileMode.Open, IO.FileAccess.Read)
                picture = UserData.ConvertStreamToByteBuffer(sr)
                sr.Close()
            Else
                picture = Nothing
            End If
            result = False
            ' A picture is sent as Nothing when no .gif exists; only calls that return True are
            ' counted.
            result = client.UpLoadFunFile(binary, st & ".bas", st, tp, f, picture)
            If result Then
                count += 1
            End If
        Next
        ' Runs whatever the upload results were, so usage counts start again from zero.
        UserData.TrunctFile(filePath)
        PR("UpLoadFunFile OK:" & count.ToString)
        If count = 0 Then
            Return False
        End If
        Return True
    End Function

    Public Function ConvertStreamToByteBuffer(ByVal s As IO.Stream) As Byte()
        Dim jb As Integer
        Dim tempBuffer As New IO.MemoryStream
        While True
            ' Reads one byte at a time until ReadByte returns -1 at end of stream; an empty stream
            ' gives an empty array. The stream is left open for the caller to close.
            jb = s.ReadByte()
            If jb = -1 Then
                Exit While
            End If
            tempBuffer.WriteByte(Convert.ToByte(jb))
        End While
        Return tempBuffer.ToArray()
    End Function

    ''' <summary>
    ''' 清空文件节约硬盘空间
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TrunctFile(ByVal filePath As String) As Boolean
        If Not IO.File.Exists(filePath) Then Return False
        Try
            ' Opening with append False truncates the file to zero length.
            Dim sr As New IO.StreamWriter(filePath, False)
            sr.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

End Module
