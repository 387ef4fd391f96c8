Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Encrypts or decrypts the text of every non-empty cell in the chosen range with a password. Every
''' cell is transformed in memory first, and the results are then written back in one write.
''' </summary>
Public Class AreaEncode_Form

    Private Sub AreaEncode_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
        Dim pwd As String = TextBox1.Text
        If pwd.Length = 0 Then Call Comm.MSGTT("密码不能为空", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub

        Dim v_tmp(,) As Object = Nothing
        ExcelHelper.ReadRange(rg, v_tmp)
        Dim i As Long, j As Long, n_row As Long = rg.Rows.Count
        Dim n_col As Long = rg.Columns.Count
        ' One instance built from the password serves every cell.
        Dim des As New Simple3Des(pwd)

        ' 先全部算好再回写：解密失败时单元格保持原样
        For j = 1 To n_col
            For i = 1 To n_row
                Dim v As String = v_tmp(i, j)
                If v Is Nothing OrElse v.Length = 0 Then Continue For
                ' Under Resume Next a failing call does not stop the loop. Clearing Err here means
                ' Err.Number below reflects only this cell's call.
                Err.Clear()
                If RadioButton1.Checked Then
                    v = des.EncryptData(v)
                Else
                    v = des.DecryptData(v)
                End If
                ' Leaving here comes before Backup_File and WriteRange, so a single bad cell means
                ' nothing is backed up or changed.
                If Err.Number <> 0 Then Call Comm.MSGTT("密码错误，或单元格的内容不是加密的文本，未作改动", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
                v_tmp(i, j) = v
            Next
        Next

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        '回写
        ExcelHelper.WriteRange(rg, v_tmp, n_row, n_col)
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK(If(RadioButton1.Checked, "加密", "解密"))
    End Sub

End Class
