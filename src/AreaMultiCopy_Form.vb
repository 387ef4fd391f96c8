Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Writes a chosen number of copies of the range's values next to one another, starting at a target
''' cell.
''' </summary>
Public Class AreaMultiCopy_Form

    Private Sub AreaMultiCopy_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
        ' Only the first cell of the target range is used, as the anchor.
        Dim tg As Excel.Range = Textbox_rng2.GetRange
        If tg Is Nothing Then Call Comm.MSGTT("请选择存放位置", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        Dim n_copy As Long = TextBox_Num1.GetNum
        If n_copy = 0 Then Call Comm.MSGTT("复制次数必须大于0", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub

        Dim v_tmp(,) As Object = Nothing
        ExcelHelper.ReadRange(rg, v_tmp)
        ' The source is read once, and every copy writes that same array, so only values are
        ' copied.
        Dim k As Long, n_row As Long = rg.Rows.Count
        Dim n_col As Long = rg.Columns.Count

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        ' 从存放位置起，一份接一份地向下(或向右)写入
        For k = 0 To n_copy - 1
            If RadioButton2.Checked Then
                ' Each copy steps one block further along. With a 3×2 source and 3 copies, the
                ' copies go at column offsets 0, 2 and 4 here, or at row offsets 0, 3 and 6 in the
                ' other branch.
                ExcelHelper.WriteRange(tg.Cells(1, 1).Offset(0, k * n_col), v_tmp, n_row, n_col)
            Else
                ExcelHelper.WriteRange(tg.Cells(1, 1).Offset(k * n_row, 0), v_tmp, n_row, n_col)
            End If
        Next
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("区域多重复制")
    End Sub

End Class
