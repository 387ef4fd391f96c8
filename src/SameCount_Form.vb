Imports Excel = Microsoft.Office.Interop.Excel

Public Class SameCount_Form

    Private Sub SameCount_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Seeds the source box from Excel's selection; a non-Range selection, such as a chart,
        ' leaves it empty.
        Textbox_rng1.Init(GLB.xlApp.Selection)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 相同值计数：选区内的每个不同值及其出现次数，按首次出现的顺序从存放位置起写成两列，空单元格不计
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng1.GetRange
        If rg Is Nothing Then
            Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        ' Clipping to the used range keeps a full-column pick from reading a million rows, e.g.
        ' A:A with data in A1:A10 reads 10 rows; Intersect gives Nothing when there is no overlap.
        rg = GLB.xlApp.Intersect(rg, rg.Worksheet.UsedRange)
        If rg Is Nothing Then
            Comm.MSGTT("请选择有数据的区域", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        Dim rgTo As Excel.Range = Textbox_rng2.GetRange
        If rgTo Is Nothing Then
            Comm.MSGTT("还未选择存放位置", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If

        Dim v_tmp(,) As Object = Nothing
        ExcelHelper.ReadRange(rg, v_tmp)
        ' 以文本比较（与删除重复值相同），值的顺序为第一次出现的顺序
        Dim dic As New Dictionary(Of String, Integer)
        Dim lst As New List(Of Object)
        Dim keys As New List(Of String)
        ' Rows are scanned top to bottom and cells left to right, which sets the first-occurrence
        ' order of the output.
        For i As Long = 1 To rg.Rows.Count
            For j As Long = 1 To rg.Columns.Count
                ' Assigning to String turns numbers into text, so 1 and "1" count as one value;
                ' empty cells come through as Nothing and are skipped.
                Dim str As String = v_tmp(i, j)
                If str Is Nothing Then Continue For
                If Not dic.ContainsKey(str) Then
                    dic.Add(str, 1)
                    ' lst keeps the original first value, so a number stays a number, and keys
                    ' keeps its text; both share index k.
                    lst.Add(v_tmp(i, j))
                    keys.Add(str)
                Else
                    ' Example: cells A, B, A give A=2 and B=1 with keys [A, B].
                    dic(str) = dic(str) + 1
                End If
            Next
        Next

        ' One row per distinct value, holding the value and then its count, e.g. {A,2} then {B,1}.
        Dim re(keys.Count - 1, 1) As Object
        For k As Integer = 0 To keys.Count - 1
            re(k, 0) = lst(k)
            re(k, 1) = dic(keys(k))
        Next

        ' The workbook is backed up before writing and the step is labelled after it, only when
        ' undo is enabled.
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        ExcelHelper.WriteRange(rgTo, re, keys.Count, 2)
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("相同值计数")
    End Sub

End Class
