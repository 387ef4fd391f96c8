Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Draws a diagonal header in one cell from two lines of text.
''' </summary>
Public Class AreaSlash_Form

    Private Sub AreaSlash_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Textbox_rng1.Init(GLB.xlApp.Selection)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng1.GetRange
        If rg Is Nothing Then Call Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        ' Either text may be empty, but not both.
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length = 0 Then Call Comm.MSGTT("请输入表头文字", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub

        ' 表头是选区的第一个单元格; 已合并时取整个合并区域
        rg = rg.Cells(1, 1).MergeArea

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        ' 左上到右下的斜线，右上为列标题，左下为行标题
        rg.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.XlLineStyle.xlContinuous
        rg.WrapText = True
        ' TextBox1 becomes the first line and TextBox2 the second. The WrapText set just above
        ' lets the line feed show as a break.
        rg.Cells(1, 1).Value = TextBox1.Text & vbLf & TextBox2.Text
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("插入斜线表头")
    End Sub

End Class
