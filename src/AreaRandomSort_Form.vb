' Shuffles the values of a chosen worksheet area in place, using one of five modes picked by radio
' buttons: the whole area, within each row, within each column, whole rows, or whole columns. On
' load, the range box is filled from the current selection. The run handler trims that range to
' the used range and reads its values into an array. It then makes random pairwise swaps in the
' array and writes it back in a single assignment. The radio-button handlers only change the
' preview picture.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class AreaRandomSort_Form

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A failing step is skipped; the completion message shows only when no step failed.
        On Error Resume Next
        Dim rng1 As Excel.Range
        Dim i As Long, J As Long, m As Long, N As Long
        Dim R1 As Integer, C1 As Integer, R2 As Integer, C2 As Integer
        Dim vo As Object
        Dim V1 As Object, V2 As Object
        Dim t1 As Date, r0 As System.Random
        '----

        rng1 = Textbox_rng1.m_Range
        If rng1 Is Nothing Then Call Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        ' Intersect drops any part of the selection outside the used range, so a whole-column
        ' selection shrinks to its data rows; with no overlap it yields Nothing.
        rng1 = GLB.xlApp.Intersect(rng1, rng1.Worksheet.UsedRange)
        If rng1 Is Nothing Then Call Comm.MSGTT("请选择有数据的区域", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        ' A single cell's Value is a scalar rather than an array, so the two-index access below
        ' could not work on it.
        If rng1.Cells.Count = 1 Then Call Comm.MSGTT("无法进行，选区内的单元格只有一个", MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub

        m = rng1.Rows.Count
        N = rng1.Columns.Count
        '-----定义
        t1 = Date.Now
        ' Seeded from the clock's ticks, so runs in the same second of a minute differ.
        r0 = New Random()
        ' The array is indexed (row, column) from 1, so Next(1, m + 1) gives 1 through m
        ' inclusive, because Next's upper bound is exclusive.
        vo = rng1.Value
        If Me.RadioButton1.Checked Then
            '全部
            For i = 1 To m * N - 1
                R1 = r0.Next(1, m + 1)
                C1 = r0.Next(1, N + 1)
                R2 = r0.Next(1, m + 1)
                C2 = r0.Next(1, N + 1)
                V1 = vo(R1, C1)
                V2 = vo(R2, C2)
                ' Empty cells read as Nothing and are written back as empty strings. Values keep
                ' their type (dates, numbers, Booleans), as they are swapped as objects.
                If V1 Is Nothing Then V1 = ""
                If V2 Is Nothing Then V2 = ""
                vo(R1, C1) = V2
                vo(R2, C2) = V1
            Next
        ElseIf Me.RadioButton2.Checked Then
            '行内
            For i = 1 To m
                ' Each row gets N swaps between two of its own columns, so no value leaves its
                ' row.
                For J = 1 To N
                    R1 = i
                    C1 = r0.Next(1, N + 1)
                    R2 = i
                    C2 = r0.Next(1, N + 1)
                    V1 = vo(R1, C1)
                    V2 = vo(R2, C2)
                    If V1 Is Nothing Then V1 = ""
                    If V2 Is Nothing Then V2 = ""
                    vo(R1, C1) = V2
                    vo(R2, C2) = V1
                Next
            Next
        ElseIf Me.RadioButton3.Checked Then
            '列内
            For J = 1 To N
                ' The mirror of the row mode: each column gets m swaps between two of its rows, so
                ' values stay in their column.
                For i = 1 To m
                    R1 = r0.Next(1, m + 1)
                    C1 = J
                    R2 = r0.Next(1, m + 1)
                    C2 = J
                    V1 = vo(R1, C1)
                    V2 = vo(R2, C2)
                    If V1 Is Nothing Then V1 = ""
                    If V2 Is Nothing Then V2 = ""
                    vo(R1, C1) = V2
                    vo(R2, C2) = V1
                Next
            Next
        ElseIf Me.RadioButton5.Checked Then
            '行间
            For i = 1 To m
                ' Two row indices are drawn once per pass, and every column is swapped between
                ' them, so each row's cells move together. A 4-row area gets 4 row swaps.
                R1 = r0.Next(1, m + 1)
                R2 = r0.Next(1, m + 1)
                For J = 1 To N
                    V1 = vo(R1, J)
                    V2 = vo(R2, J)
                    If V1 Is Nothing Then V1 = ""
                    If V2 Is Nothing Then V2 = ""
                    vo(R1, J) = V2
                    vo(R2, J) = V1
                Next
            Next
        ElseIf Me.RadioButton4.Checked Then
            '列间 
            For J = 1 To N
                ' Two column indices are drawn once per pass, and all m cells are exchanged,
                ' keeping each column's contents together.
                C1 = r0.Next(1, N + 1)
                C2 = r0.Next(1, N + 1)
                For i = 1 To m
                    V1 = vo(i, C1)
                    V2 = vo(i, C2)
                    If V1 Is Nothing Then V1 = ""
                    If V2 Is Nothing Then V2 = ""
                    vo(i, C1) = V2
                    vo(i, C2) = V1
                Next
            Next

        End If
        ' Resize anchors the write at the range's top-left cell with the same m-by-N shape as the
        ' array read earlier.
        rng1.Resize(m, N).Value = vo
        ' Err is checked only here, so a failure anywhere in the swapping or the write-back is
        ' reported at this point.
        If Err.Number <> 0 Then Call Comm.MSGTT("随机排序失败: " & Err.Description, MsgBoxStyle.OkOnly, "表格工具箱") : Exit Sub
        Call Comm.MSGTT("已完成随机排序", MsgBoxStyle.OkOnly, "表格工具箱")
    End Sub

    Private Sub AreaRandomSort_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Selection taken here is what Button1 later reads back through m_Range.
        Textbox_rng1.Init(GLB.xlApp.Selection)
        Me.PictureBox1.Image = My.Resources.p3_all
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Me.PictureBox1.Image = My.Resources.p3_all
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Me.PictureBox1.Image = My.Resources.p3_row
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        Me.PictureBox1.Image = My.Resources.p3_col
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        Me.PictureBox1.Image = My.Resources.p3_rows
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        Me.PictureBox1.Image = My.Resources.p3_cols
    End Sub
End Class
