Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Inserts a block of empty rows after every full group of rows in the chosen range.
''' </summary>
Public Class AreaNRows_Form

    Private Sub AreaNRows_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
        Dim m As Long = TextBox_Num1.GetNum
        Dim n As Long = TextBox_Num2.GetNum
        If m = 0 Or n = 0 Then Call Comm.MSGTT("间隔行数和插入行数都必须大于0", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub

        Dim g As Long, n_row As Long = rg.Rows.Count

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        ' 每满m行之后插入n个空行; 从下往上插，上面各组的行号不变
        For g = n_row \ m To 1 Step -1
            ' EntireRow shifts every column of the sheet, not only those of the range.
            rg.Cells(g * m + 1, 1).Resize(n, 1).EntireRow.Insert()
        Next
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("插入多行")
    End Sub

End Class
