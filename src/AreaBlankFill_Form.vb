Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Fills the empty cells of the chosen range, working only on the values read from its used part.
''' </summary>
Public Class AreaBlankFill_Form

    Private Sub AreaBlankFill_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Textbox_rng1.Init(GLB.xlApp.Selection)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng1.GetRange
        If rg Is Nothing Then Call Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        ' The intersection is Nothing when the choice lies wholly outside the used range. The next
        ' line reports that case.
        rg = GLB.xlApp.Intersect(rg, rg.Worksheet.UsedRange)
        If rg Is Nothing Then Call Comm.MSGTT("请选择有数据的区域", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        If RadioButton3.Checked And TextBox1.Text.Length = 0 Then Call Comm.MSGTT("请输入填充的值", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub

        Dim v_tmp(,) As Object = Nothing
        ExcelHelper.ReadRange(rg, v_tmp)
        Dim i As Long, j As Long, n_row As Long = rg.Rows.Count
        Dim n_col As Long = rg.Columns.Count

        ' The backup is taken before the first cell changes, and Backup_DoOK closes it after the
        ' loop, so one undo step covers every write.
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        ' 自上而下、自左而右，连续的空白都取到同一个值; 首行(首列)的空白没有上方(左侧)的值，保持空白
        For i = 1 To n_row
            For j = 1 To n_col
                ' An empty cell reads as Nothing, and a number becomes its text. Either way only
                ' cells with no text get filled.
                Dim v As String = v_tmp(i, j)
                If v IsNot Nothing AndAlso v.Length > 0 Then Continue For
                If RadioButton1.Checked Then
                    If i = 1 Then Continue For
                    ' v_tmp is updated in place, so a filled cell feeds the next one. For example,
                    ' a column holding "a", "", "" gets "a" in row 2, and row 3 then copies that
                    ' "a".
                    v_tmp(i, j) = v_tmp(i - 1, j)
                ElseIf RadioButton2.Checked Then
                    If j = 1 Then Continue For
                    v_tmp(i, j) = v_tmp(i, j - 1)
                Else
                    v_tmp(i, j) = TextBox1.Text
                End If
                ' 只写空白单元格，其余单元格(包括公式)不动
                rg.Cells(i, j).Value = v_tmp(i, j)
            Next
        Next
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("填充空白单元格")
    End Sub

End Class
