Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' 重命名工作表: renames the workbook's sheets in order, either as a name plus a running number
''' or from the texts of a range of cells (the first cell names the first sheet, and so on).
''' All new names are checked first; if Excel would refuse one, nothing is renamed.
''' </summary>
Public Class WsRename_Form

    Private Sub WsRename_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Textbox_rng1.Init(GLB.xlApp.Selection)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim wb As Excel.Workbook
        Dim rng As Excel.Range, r As Excel.Range
        Dim newNames As New List(Of String)
        Dim i As Integer, j As Integer, n As Integer
        Dim sErr As String, sOther As String

        wb = GLB.xlApp.ActiveWorkbook
        If wb Is Nothing Then Exit Sub
        n = wb.Worksheets.Count

        If RadioButton1.Checked Then
            For i = 0 To n - 1
                newNames.Add(TextBox1.Text.Trim & CStr(TextBox_Num1.GetNum() + i))
            Next
        Else
            rng = Textbox_rng1.GetRange
            If rng Is Nothing Then Call Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
            ' Cells beyond the number of sheets are not used; with fewer cells only the first
            ' sheets are renamed.
            For Each r In rng.Cells
                If newNames.Count >= n Then Exit For
                newNames.Add(CStr(r.Text).Trim)
            Next
        End If

        ' 全部检查一遍，有一个名称不能用就不改名
        For i = 0 To newNames.Count - 1
            sErr = CheckSheetName(newNames(i))
            For j = 0 To n - 1
                If sErr <> "" Then Exit For
                If j < newNames.Count Then sOther = newNames(j) Else sOther = wb.Worksheets(j + 1).Name
                ' Excel compares sheet names without regard to case.
                If j <> i And UCase(sOther) = UCase(newNames(i)) Then sErr = "与其他工作表重名"
            Next
            If sErr <> "" Then
                Call Comm.MSGTT("第" & (i + 1) & "个工作表的新名称" & ChrW(&H201C) & newNames(i) & ChrW(&H201D) & "不能使用：" & sErr & vbCrLf & "没有修改任何工作表的名称。", MsgBoxStyle.OkOnly, "表格工具箱")
                Exit Sub
            End If
        Next

        On Error GoTo L0
        ' Temporary names first, so that names trading places (A, B to B, A) never clash.
        For i = 0 To newNames.Count - 1
            wb.Worksheets(i + 1).Name = "~" & Guid.NewGuid().ToString("N").Substring(0, 20)
        Next
        For i = 0 To newNames.Count - 1
            wb.Worksheets(i + 1).Name = newNames(i)
        Next
        Me.Close()
        Exit Sub
L0:
        Call Comm.MSGTT("重命名失败：" & Err.Description, MsgBoxStyle.OkOnly, "表格工具箱")
    End Sub

    ''' <summary>Why Excel would refuse a sheet name, or "" when it may be used.</summary>
    Private Function CheckSheetName(ByVal s As String) As String
        If s = "" Then Return "名称为空"
        If Len(s) > 31 Then Return "名称超过31个字符"
        If s.IndexOfAny("/\?*[]:".ToCharArray()) >= 0 Then Return "名称中不能有 / \ ? * [ ] : 等字符"
        If s.StartsWith("'") Or s.EndsWith("'") Then Return "名称的开头和结尾不能是单引号"
        Return ""
    End Function

End Class
