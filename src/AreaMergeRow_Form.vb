Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Merges each row of the chosen range into one cell holding that row's non-empty values joined by
''' a separator.
''' </summary>
Public Class AreaMergeRow_Form

    Private Sub AreaMergeRow_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
        ' An empty separator joins the values directly. For example, "a", "", "b" with "-" gives
        ' "a-b", and with "" gives "ab".
        Dim sep As String = TextBox1.Text

        Dim v_tmp(,) As Object = Nothing
        ExcelHelper.ReadRange(rg, v_tmp)
        Dim i As Long, j As Long, n_row As Long = rg.Rows.Count
        Dim n_col As Long = rg.Columns.Count
        ' 合并时Excel会提示只保留左上角的值
        GLB.xlApp.DisplayAlerts = False

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        For i = 1 To n_row
            ' 空单元格不参与连接
            Dim s As String = Nothing
            For j = 1 To n_col
                Dim v As String = v_tmp(i, j)
                If v Is Nothing OrElse v.Length = 0 Then Continue For
                ' s stays Nothing for a row with no values, so that row's merged cell ends up
                ' empty.
                If s Is Nothing Then s = v Else s = s & sep & v
            Next
            ' The merge keeps only the top-left value. Writing the joined text after merging puts
            ' it in that kept cell.
            rg.Rows(i).Merge()
            rg.Cells(i, 1).Value = s
        Next
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("行内合并")

        GLB.xlApp.DisplayAlerts = True
    End Sub

End Class
