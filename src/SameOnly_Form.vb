Imports Excel = Microsoft.Office.Interop.Excel

Public Class SameOnly_Form

    Private Sub SameOnly_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Textbox_rng1.Init(GLB.xlApp.Selection)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 数据唯一化：选区内的不同值按首次出现的顺序（逐行）从存放位置向下写出，空单元格不计
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng1.GetRange
        If rg Is Nothing Then
            Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        ' Clipping to the used range keeps whole-column picks small; Nothing means the pick has no
        ' overlap with any data.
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
        ' 以文本比较（与删除重复值相同），保留每个值第一次出现时的内容
        Dim dic As New Dictionary(Of String, Integer)
        Dim lst As New List(Of Object)
        For i As Long = 1 To rg.Rows.Count
            For j As Long = 1 To rg.Columns.Count
                ' String conversion makes 1 and "1" the same value; empty cells are Nothing and
                ' are skipped.
                Dim str As String = v_tmp(i, j)
                If str Is Nothing Then Continue For
                If Not dic.ContainsKey(str) Then
                    dic.Add(str, 1)
                    ' The first original value is kept, so the type of its first occurrence wins,
                    ' e.g. a numeric 1 before a text "1" writes the number.
                    lst.Add(v_tmp(i, j))
                End If
            Next
        Next

        ' A single column, one row per distinct value; cells A, B, A, C give A, B, C.
        Dim re(lst.Count - 1, 0) As Object
        For k As Integer = 0 To lst.Count - 1
            re(k, 0) = lst(k)
        Next

        ' Undo backup wraps the write only when enabled; the label names this operation.
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        ExcelHelper.WriteRange(rgTo, re, lst.Count, 1)
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("数据唯一化")
    End Sub

End Class
