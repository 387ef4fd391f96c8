''' <summary>
''' Runs a command line through cmd.exe with /C, captures its standard output and returns it as one
''' string. The seconds argument bounds the wait, and zero means the wait has no limit. Any
''' exception is swallowed, so the caller gets whatever output was read or an empty string, and the
''' Finally block closes the process handle.
''' </summary>
Module CmdExec

    '=============================================================================
    '========== 功能:  cmd命令处理函数,把命令和参数传给cmd，然后输出重定向
    '========== 参数:  command 完整命令行 seconds 执行等待时间 0，表示不限时
    '========== 返回:  string 执行结果
    '=============================================================================
    Public Function CmdExecute(ByVal command As String, ByVal seconds As Integer) As String
        Dim output As String = "" '输出字符串
        'DOS命令行执行函数===================================
        Dim myPsi As New ProcessStartInfo
        Dim Ps As Process

        '设置命令参数
        myPsi.FileName = "cmd.exe" '指定要启动的系统进程
        myPsi.Arguments = "/C " & command '指定命令参数
        myPsi.UseShellExecute = False '关闭Shell的使用
        myPsi.RedirectStandardInput = False '不重定向输入
        myPsi.RedirectStandardOutput = True '重定向输出
        myPsi.CreateNoWindow = True '不创建窗口

        'DOS程序设置为myPsi的执行进程
        Ps = New Process
        Ps.StartInfo = myPsi
        Try

            If Ps.Start Then '开始进程
                '输出在等待时就读取，输出很多时进程不会因管道写满而阻塞
                Dim reading As System.Threading.Tasks.Task(Of String) = Ps.StandardOutput.ReadToEndAsync()

                If seconds = 0 Then
                    Ps.WaitForExit() '这里无限等待进程结束
                ElseIf Not Ps.WaitForExit(seconds * 1000) Then '等待进程结束，等待时间为指定的秒数
                    Ps.Kill() '超时则结束进程
                End If

                ' Result blocks until the asynchronous read reaches the end of the output stream,
                ' so this runs only after the wait or kill above.
                output = reading.Result '读取进程的输出
                Debug.Print(output)
            End If
        Catch ex As Exception

        Finally
            If Ps Is Nothing Then
            Else
                Ps.Close()
            End If
        End Try

        Return output

    End Function

End Module
