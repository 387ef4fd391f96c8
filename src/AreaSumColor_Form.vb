Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' 求和各颜色数: for the chosen range, the sum and the count of its numbers per fill colour, one
''' list row a colour, in the order the colours are first met.
''' </summary>
Public Class AreaSumColor_Form

    Private Sub AreaSumColor_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Textbox_rng1.Init(GLB.xlApp.Selection)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rng1 As Excel.Range, v As Object, clr As Long, it As ListViewItem
        Dim sums As New Dictionary(Of Long, Double), cous As New Dictionary(Of Long, Long)

        rng1 = Textbox_rng1.GetRange
        If rng1 Is Nothing Then Call Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        rng1 = GLB.xlApp.Intersect(rng1, rng1.Worksheet.UsedRange)
        If rng1 Is Nothing Then Call Comm.MSGTT("请选择有数据的区域", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub

        For Each c As Excel.Range In rng1
            v = c.Value
            ' Only numbers count; text, blanks, dates and errors are left out.
            If TypeOf v Is Double Then
                ' −1 stands for no fill.
                If c.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then clr = -1 Else clr = CLng(c.Interior.Color)
                If Not sums.ContainsKey(clr) Then
                    sums.Add(clr, 0)
                    cous.Add(clr, 0)
                End If
                sums(clr) += CDbl(v)
                cous(clr) += 1
            End If
        Next

        ListView1.Items.Clear()
        For Each clr In sums.Keys
            If clr = -1 Then
                it = ListView1.Items.Add("无填充")
            Else
                Dim cc As Color = Comm.Long2Color(clr)
                it = ListView1.Items.Add("RGB(" & cc.R & "," & cc.G & "," & cc.B & ")")
                it.UseItemStyleForSubItems = False
                it.BackColor = cc
            End If
            it.SubItems.Add(sums(clr).ToString)
            it.SubItems.Add(cous(clr).ToString)
        Next
        If sums.Count = 0 Then Comm.MSGTT("选区内没有数字", MsgBoxStyle.OkOnly, "表格工具箱")
    End Sub

End Class
