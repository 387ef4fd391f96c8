Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' 完全保护工作表: protects every sheet of the active workbook with one password, or takes the
''' protection off them with it.
''' </summary>
Public Class WsAllLock_Form

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim wb As Excel.Workbook
        Dim ws As Excel.Worksheet
        Dim sPwd As String
        Dim nDone As Integer, nFail As Integer

        wb = GLB.xlApp.ActiveWorkbook
        If wb Is Nothing Then Exit Sub

        sPwd = TextBox1.Text
        If sPwd = "" Then
            Call Comm.MSGTT("请输入密码", MsgBoxStyle.OkOnly, "表格工具箱")
            Exit Sub
        End If

        On Error Resume Next
        If RadioButton1.Checked Then
            For Each ws In wb.Worksheets
                ' A sheet that is protected already keeps its own password.
                If Not ws.ProtectContents Then
                    ws.Protect(Password:=sPwd, DrawingObjects:=True, Contents:=True, Scenarios:=True)
                    nDone += 1
                End If
            Next
            Call Comm.MSGTT("已保护" & nDone & "个工作表", MsgBoxStyle.OkOnly, "表格工具箱")
        Else
            For Each ws In wb.Worksheets
                If ws.ProtectContents Then
                    Err.Clear()
                    ws.Unprotect(Password:=sPwd)
                    If Err.Number <> 0 Then nFail += 1 Else nDone += 1
                End If
            Next
            If nFail > 0 Then
                ' The dialog stays open, so the password can be typed again.
                Call Comm.MSGTT("密码错误，有" & nFail & "个工作表未能撤销保护", MsgBoxStyle.OkOnly, "表格工具箱")
                Exit Sub
            End If
            Call Comm.MSGTT("已撤销" & nDone & "个工作表的保护", MsgBoxStyle.OkOnly, "表格工具箱")
        End If
        Me.Close()
    End Sub

End Class
