' A form of text tools for an Excel selection: case conversion, inserting text, removing spaces
' and deleting characters. Each tool's button handler takes the same path. It reads a range from
' its own range picker and clips it to the sheet's used range. It then loads the cells into a
' 1-based 2-D array through ExcelHelper.ReadRange, rewrites each non-empty string and writes the
' array back with ExcelHelper.WriteRange. When undo is enabled, Backup_File runs before any cell
' is written and Backup_DoOK runs after, with a label naming the operation. Radio buttons choose
' the mode, and Excel alerts stay off while the work runs.
Imports Microsoft.Office.Interop

Public Class AdTextDeal_Form

    ''' <summary>
    ''' Seeds all four range pickers with whatever is selected in Excel when the form opens, so each
    ''' tool starts on the current selection.
    ''' </summary>
    Private Sub AdTextDeal_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Textbox_rng1.Init(GLB.xlApp.Selection)
        Textbox_rng2.Init(GLB.xlApp.Selection)
        Textbox_rng3.Init(GLB.xlApp.Selection)
        Textbox_rng4.Init(GLB.xlApp.Selection)
    End Sub

    ''' <summary>
    ''' Buttons 5, 1, 7 and 3 do nothing but close the form.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.Close()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Case conversion handler. Under On Error Resume Next, a failing statement is skipped and
    ''' execution goes on with the next one, so no exception leaves the handler.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng1.GetRange
        If rg Is Nothing Then
            Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        ' Clipping to UsedRange keeps whole-column selections from reading every empty row.
        ' Intersect gives Nothing when the selection lies wholly outside the used area, and the
        ' check below catches that.
        rg = GLB.xlApp.Intersect(rg, rg.Worksheet.UsedRange)
        If rg Is Nothing Then
            Comm.MSGTT("请选择有数据的区域", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        Dim n_mode As Integer = 0

        ' If no option were checked, n_mode would stay 0 (upper case). The designer checks
        ' RadioButton3 by default.
        If RadioButton3.Checked Then
            n_mode = 0
        ElseIf RadioButton4.Checked Then
            n_mode = 1
        ElseIf RadioButton1.Checked Then
            n_mode = 2
        ElseIf RadioButton2.Checked Then
            n_mode = 3
        ElseIf RadioButton5.Checked Then
            n_mode = 4
        End If
        Dim v_tmp(,) As Object = Nothing

        ExcelHelper.ReadRange(rg, v_tmp)
        Dim i As Long, j As Long, n_row As Long = rg.Rows.Count
        Dim n_col As Long = rg.Columns.Count
        GLB.xlApp.DisplayAlerts = False

        ' The backup is taken before WriteRange changes any cell, so the undo snapshot holds the
        ' original values.
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)

        For j = 1 To n_col

            For i = 1 To n_row
                ' Assigning an Object to a String converts numbers to their text form. Empty cells
                ' give Nothing and are skipped, so their array slot goes back unchanged.
                Dim v As String = v_tmp(i, j)
                If v Is Nothing Then Continue For
                If n_mode = 0 Then
                    v = v.ToUpper
                ElseIf n_mode = 1 Then
                    v = v.ToLower
                ElseIf n_mode = 2 Then
                    ' Excel's PROPER capitalizes the first letter of each word and lowercases the
                    ' rest, unlike the whole-string ToUpper and ToLower above.
                    v = GLB.xlApp.WorksheetFunction.Proper(v)
                ElseIf n_mode = 3 Then
                    v = JuUpper(v)
                ElseIf n_mode = 4 Then
                    v = ReverseLetter(v)
                End If

                v_tmp(i, j) = v
            Next
        Next
        '回写
        ExcelHelper.WriteRange(rg, v_tmp, n_row, n_col)
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("大小写转换")

        ' Alerts were turned off before the write, so they are switched back on once the undo step
        ' is recorded.
        GLB.xlApp.DisplayAlerts = True
    End Sub

    ''' <summary>
    ''' Capitalizes the first character of each sentence if it is a lowercase ASCII letter. Tracing
    ''' "hi. ok,yes" gives "Hi. Ok,Yes". Spaces leave the sentence flag set, but any other character
    ''' clears it, so in "1. 2a" the digit 2 uses up the flag and "a" stays lowercase.
    ''' </summary>
    Public Function JuUpper(ByVal v As String) As String
        On Error Resume Next
        If v.Length = 0 Then Return v
        Dim c As Char, Asc_ As Integer
        Dim list As List(Of Char) = v.ToList

        Dim Str_Out As String = ""
        Dim bNewSentence As Boolean = True
        For i As Long = 0 To list.Count - 1
            c = list(i)
            Asc_ = Asc(c)


            ' ASCII and full-width commas and periods all start a new sentence.
            If c = "," Or c = "." Or c = "，" Or c = "。" Then
                bNewSentence = True
            ElseIf c = " " Then
            Else

                If Asc_ >= 97 And Asc_ <= 122 Then
                    If bNewSentence = True Then
                        c = Char.ToUpper(c)
                    End If
                End If
                bNewSentence = False
            End If
            Str_Out = Str_Out & c
        Next
        Return Str_Out
    End Function
    ''' <summary>
    ''' Swaps the case of ASCII letters only, and every other character passes through as it is. For
    ''' example, "aB1c" becomes "Ab1C".
    ''' </summary>
    Public Function ReverseLetter(ByVal v As String) As String
        On Error Resume Next
        If v.Length = 0 Then Return v
        Dim c As Char, Asc_ As Integer
        Dim list As List(Of Char) = v.ToList

        Dim Str_Out As String = ""
        For i As Long = 0 To list.Count - 1
            c = list(i)
            Asc_ = Asc(c)


            If Asc_ >= 97 And Asc_ <= 122 Then
                c = Char.ToUpper(c)
            ElseIf Asc_ >= 65 And Asc_ <= 90 Then
                c = Char.ToLower(c)
            End If

            Str_Out = Str_Out & c
        Next
        Return Str_Out

    End Function


    ''' <summary>
    ''' Space-removal handler with the same read, transform and write path as the case tool. The
    ''' four modes are leading spaces, trailing spaces, both ends, or every space.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng3.GetRange
        If rg Is Nothing Then
            Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        rg = GLB.xlApp.Intersect(rg, rg.Worksheet.UsedRange)
        If rg Is Nothing Then
            Comm.MSGTT("请选择有数据的区域", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If

        Dim n_mode As Integer = 0

        ' No radio button here is set in code, so if none is checked n_mode stays 0 and only
        ' leading spaces are trimmed.
        If RadioButton12.Checked Then
            n_mode = 0
        ElseIf RadioButton11.Checked Then
            n_mode = 1
        ElseIf RadioButton17.Checked Then
            n_mode = 2
        ElseIf RadioButton16.Checked Then
            n_mode = 3
        End If

        Dim v_tmp(,) As Object = Nothing

        ExcelHelper.ReadRange(rg, v_tmp)
        Dim i As Long, j As Long, n_row As Long = rg.Rows.Count
        Dim n_col As Long = rg.Columns.Count
        GLB.xlApp.DisplayAlerts = False

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)

        For j = 1 To n_col

            For i = 1 To n_row
                Dim v As String = v_tmp(i, j)
                If v Is Nothing Then Continue For
                If n_mode = 0 Then
                    v = v.TrimStart
                ElseIf n_mode = 1 Then
                    v = v.TrimEnd
                ElseIf n_mode = 2 Then
                    v = v.Trim
                ElseIf n_mode = 3 Then
                    ' Replace removes only the ASCII space, while the Trim calls above strip every
                    ' Unicode white-space character, such as tabs and full-width spaces.
                    v = v.Replace(" ", "")

                End If

                v_tmp(i, j) = v
            Next
        Next
        '回写
        ExcelHelper.WriteRange(rg, v_tmp, n_row, n_col)
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("删除空格")

        GLB.xlApp.DisplayAlerts = True
    End Sub

    ''' <summary>
    ''' Insert-text handler. The text can go at the start, at the end, or at a 1-based position read
    ''' from TextBox_Num1.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng2.GetRange
        If rg Is Nothing Then
            Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        rg = GLB.xlApp.Intersect(rg, rg.Worksheet.UsedRange)
        If rg Is Nothing Then
            Comm.MSGTT("请选择有数据的区域", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        Dim n_mode As Integer = 0

        Dim n_pos As Integer = TextBox_Num1.GetNum
        Dim v_insert As String = TextBox1.Text
        ' An empty insert string is rejected before anything is read or backed up, so no undo step
        ' is recorded for it.
        If v_insert.Length = 0 Then
            Comm.MSGTT("插入文本不能为空", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        If RadioButton8.Checked Then
            n_mode = 0
        ElseIf RadioButton10.Checked Then
            n_mode = 1
        ElseIf RadioButton6.Checked Then
            n_mode = 2

        End If
        Dim v_tmp(,) As Object = Nothing

        ExcelHelper.ReadRange(rg, v_tmp)
        Dim i As Long, j As Long, n_row As Long = rg.Rows.Count
        Dim n_col As Long = rg.Columns.Count
        GLB.xlApp.DisplayAlerts = False

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)

        For j = 1 To n_col

            For i = 1 To n_row
                Dim v As String = v_tmp(i, j)
                If v Is Nothing Then Continue For
                If n_mode = 0 Then
                    v = v_insert & v
                ElseIf n_mode = 1 Then
                    v += v_insert

                ElseIf n_mode = 2 Then
                    ' The text goes before the n_pos-th character, and n_pos = length + 1 appends
                    ' it. With "abcd", n_pos 3 and "X", the result is "abXcd". A position larger
                    ' than length + 1 leaves the cell unchanged.
                    If v.Length + 1 >= n_pos Then
                        If n_pos = 1 Then
                            v = v_insert & v
                        ElseIf n_pos = v.Length + 1 Then
                            v += v_insert
                        Else
                            v = v.Substring(0, n_pos - 1) & v_insert & v.Substring(n_pos - 1)

                        End If
                    End If
                End If

                v_tmp(i, j) = v
            Next
        Next
        '回写
        ExcelHelper.WriteRange(rg, v_tmp, n_row, n_col)
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("插入文本")

        GLB.xlApp.DisplayAlerts = True
    End Sub

    ''' <summary>
    ''' Delete-text handler. It removes n_cnt characters from the start or the end, or n_cnt
    ''' characters starting at the 1-based position n_start. n_len is recomputed for each cell in
    ''' the position mode.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        On Error Resume Next
        Dim rg As Excel.Range = Textbox_rng4.GetRange
        If rg Is Nothing Then
            Comm.MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        rg = GLB.xlApp.Intersect(rg, rg.Worksheet.UsedRange)
        If rg Is Nothing Then
            Comm.MSGTT("请选择有数据的区域", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If
        Dim n_mode As Integer = 0
        Dim n_len As Integer = 0

        Dim n_start As Integer = TextBox_Num2.GetNum
        Dim n_cnt As Integer = TextBox_Num3.GetNum
        If RadioButton14.Checked Then
            n_mode = 0
        ElseIf RadioButton15.Checked Then
            n_mode = 1

        ElseIf RadioButton13.Checked Then
            n_mode = 2
        End If

        Dim v_tmp(,) As Object = Nothing

        ExcelHelper.ReadRange(rg, v_tmp)
        Dim i As Long, j As Long, n_row As Long = rg.Rows.Count
        Dim n_col As Long = rg.Columns.Count
        GLB.xlApp.DisplayAlerts = False

        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_File(GLB.xlApp.ActiveWorkbook)

        For j = 1 To n_col

            For i = 1 To n_row
                Dim v As String = v_tmp(i, j)
                If v Is Nothing Then Continue For
                If n_mode = 0 Then
                    ' A cell shorter than n_cnt is left as it is, and one of exactly n_cnt
                    ' characters becomes empty. With n_cnt 2, "abcdef" becomes "cdef" from the
                    ' start or "abcd" from the end.
                    If v.Length > n_cnt Then
                        v = v.Substring(n_cnt)
                    ElseIf v.Length = n_cnt Then
                        v = ""
                    End If
                ElseIf n_mode = 1 Then
                    If v.Length > n_cnt Then
                        v = v.Substring(0, v.Length - n_cnt)
                    ElseIf v.Length = n_cnt Then
                        v = ""
                    End If

                ElseIf n_mode = 2 Then

                    ' A start beyond the text leaves the cell unchanged. n_len is clamped to the
                    ' characters left from n_start onward. For "abcdef" with start 3 and count 10,
                    ' n_len is 4 and the result is "ab". With count 2 instead, n_len is 2 and the
                    ' result is "abef".
                    If n_start <= v.Length Then

                        If n_cnt > v.Length - n_start + 1 Then
                            n_len = v.Length - n_start + 1

                        Else

                            n_len = n_cnt
                        End If
                        ' The start is 1-based, so n_start - 1 characters are kept before the cut.
                        v = v.Substring(0, n_start - 1) & v.Substring(n_start + n_len - 1)

                    End If
                End If
                v_tmp(i, j) = v
            Next
        Next
        '回写
        ExcelHelper.WriteRange(rg, v_tmp, n_row, n_col)
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("删除文本")

        GLB.xlApp.DisplayAlerts = True
    End Sub

    ''' <summary>
    ''' The GroupBox Enter handlers have empty bodies, so entering either group runs nothing.
    ''' </summary>
    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub
End Class
