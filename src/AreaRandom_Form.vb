Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Picks values at random from a range and writes them to a target.
''' </summary>
Public Class AreaRandom_Form

    Private Sub AreaRandom_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Textbox_rng1.Init(GLB.xlApp.Selection)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 随机提取：从选区的非空单元格中随机取出指定个数（不重复取同一单元格），从存放位置向下写出
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng1.GetRange
        If rg Is Nothing Then
            Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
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
        ' The number is checked only against the count of values below.
        Dim n_pick As Integer = TextBox_Num1.GetNum

        Dim v_tmp(,) As Object = Nothing
        ExcelHelper.ReadRange(rg, v_tmp)
        Dim lst As New List(Of Object)
        For i As Long = 1 To rg.Rows.Count
            For j As Long = 1 To rg.Columns.Count
                ' Values are gathered row by row, and empty cells are skipped.
                If v_tmp(i, j) IsNot Nothing Then lst.Add(v_tmp(i, j))
            Next
        Next
        ' An over-large request is refused before any backup or write.
        If n_pick > lst.Count Then
            Comm.MSGTT("提取个数不能超过区域内数据的个数：" & lst.Count, MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If

        ' 每次从剩下的数据中随机取一个，换到前面，所以同一单元格不会被取两次
        Dim r0 As New Random()
        ' A zero-based array of n_pick rows and one column, matching the WriteRange call below.
        Dim re(n_pick - 1, 0) As Object
        For k As Integer = 0 To n_pick - 1
            ' Next(k, Count) draws from indices k through Count−1 only. For example, with a,b,c,d
            ' and p=2 at k=0, c is taken and lst becomes a,b,a,d, so k=1 draws from b,a,d.
            Dim p As Integer = r0.Next(k, lst.Count)
            re(k, 0) = lst(p)
            lst(p) = lst(k)
        Next

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)
        ExcelHelper.WriteRange(rgTo, re, n_pick, 1)
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("随机提取")
    End Sub

End Class
