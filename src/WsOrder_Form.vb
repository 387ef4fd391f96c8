Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' 排序工作簿: puts the active workbook's sheets in the order of their names, ascending or
''' descending (text order, upper and lower case alike).
''' </summary>
Public Class WsOrder_Form

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim wb As Excel.Workbook
        Dim ws As Excel.Worksheet
        Dim names As New List(Of String)
        Dim i As Integer

        wb = GLB.xlApp.ActiveWorkbook
        If wb Is Nothing Then Exit Sub
        If wb.Worksheets.Count < 2 Then
            Call Comm.MSGTT("工作簿中只有一个工作表，无需排序", MsgBoxStyle.OkOnly, "表格工具箱")
            Exit Sub
        End If

        For Each ws In wb.Worksheets
            names.Add(ws.Name)
        Next
        names.Sort(StringComparer.CurrentCultureIgnoreCase)
        If RadioButton2.Checked Then names.Reverse()

        On Error GoTo L0
        ' Each sheet in turn goes behind the last one, so they end up in the sorted order.
        For i = 0 To names.Count - 1
            ws = wb.Worksheets(names(i))
            ws.Move(After:=wb.Worksheets(wb.Worksheets.Count))
        Next
        Me.Close()
        Exit Sub
L0:
        Call Comm.MSGTT("排序失败：" & Err.Description, MsgBoxStyle.OkOnly, "表格工具箱")
    End Sub

End Class
