Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Reflows the range's values, read row by row, into new rows or columns of a set length, written
''' from a target cell.
''' </summary>
Public Class AreaTS_Form

    Private Sub AreaTS_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Textbox_rng1.Init(GLB.xlApp.Selection)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng1.GetRange
        If rg Is Nothing Then Call Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        rg = GLB.xlApp.Intersect(rg, rg.Worksheet.UsedRange)
        If rg Is Nothing Then Call Comm.MSGTT("请选择有数据的区域", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        Dim tg As Excel.Range = Textbox_rng2.GetRange
        If tg Is Nothing Then Call Comm.MSGTT("请选择存放位置", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        Dim n_per As Long = TextBox_Num1.GetNum
        If n_per = 0 Then Call Comm.MSGTT("每行(列)个数必须大于0", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub

        Dim v_tmp(,) As Object = Nothing
        ExcelHelper.ReadRange(rg, v_tmp)
        Dim i As Long, j As Long, k As Long, n_row As Long = rg.Rows.Count
        Dim n_col As Long = rg.Columns.Count
        ' 结果的行(列)数; 最后一行(列)可以不满，空位留空
        Dim n_out As Long = (n_row * n_col + n_per - 1) \ n_per
        Dim r_out As Long = n_out, c_out As Long = n_per
        If RadioButton2.Checked Then r_out = n_per : c_out = n_out
        ' The array is 1-based to match v_tmp's indexing and the 1..n block that WriteRange
        ' writes.
        Dim v_out(,) As Object = Array.CreateInstance(GetType(Object), New Integer() {r_out, c_out}, New Integer() {1, 1})

        ' 按行读取，依次放入新的行(或列)
        For i = 1 To n_row
            For j = 1 To n_col
                ' k is the value's zero-based position in row-major order. For example, with n_col
                ' 3, cell (2,1) has k=3. With n_per 4 it lands at row 1, column 4, or at row 4,
                ' column 1 in column mode.
                k = (i - 1) * n_col + j - 1
                If RadioButton2.Checked Then
                    v_out(k Mod n_per + 1, k \ n_per + 1) = v_tmp(i, j)
                Else
                    v_out(k \ n_per + 1, k Mod n_per + 1) = v_tmp(i, j)
                End If
            Next
        Next

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        ' The output is written from tg's first cell. Slots past the last value are still Nothing
        ' and are written as blanks.
        ExcelHelper.WriteRange(tg, v_out, r_out, c_out)
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("连续区域转换行列")
    End Sub

End Class
