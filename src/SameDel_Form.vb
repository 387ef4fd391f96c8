' Removes or blanks repeated values in an Excel range, which the user picks through two range text
' boxes. On the first tab, the range is clipped to the sheet's used range and each distinct cell
' text is counted in a dictionary. The result is then either rewritten as a packed list of values
' from the top-left, or the repeated cells are blanked in place. On the second tab, whole rows are
' compared on the columns ticked in the checked list, and repeated rows are deleted bottom-up;
' refreshCkList rebuilds that list whenever the second range changes. The integer ch carries the
' radio choice: 0 keeps the first copy, 1 keeps the last copy, and 2 removes every copy.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel

Imports System.Collections.Generic

Public Class SameDel_Form

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub SameDel_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both range boxes start from the current Excel selection, and the column list is filled
        ' afterwards so that it matches Textbox_rng2.
        Textbox_rng1.Init(GLB.xlApp.Selection)
        Textbox_rng2.Init(GLB.xlApp.Selection)
        refreshCkList()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rng As Range
        rng = Textbox_rng1.GetRange()
        If rng Is Nothing Then MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "calvevo") : Exit Sub
        ' Intersect with UsedRange trims a whole-column selection down to its filled part, and
        ' returns Nothing when the two do not overlap.
        rng = GLB.xlApp.Intersect(rng.Worksheet.UsedRange, rng)
        If rng Is Nothing Then MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "calvevo") : Exit Sub

        ' Each radio button overwrites ch in turn, so when none is checked ch stays 0.
        Dim ch As Integer = 0
        If RadioButton1.Checked Then ch = 0
        If RadioButton2.Checked Then ch = 1
        If RadioButton3.Checked Then ch = 2

        '删除单元格吗？
        If CheckBox1.Checked Then
            ' The checkbox decides between repacking the values into fewer cells and blanking
            ' repeats in place.
            Do_DelCells(rng, ch)
        Else
            Do_NotDelCells(rng, ch)
        End If

    End Sub

    ''' <summary>
    ''' 删除选择区域内的重复值，单元格会前移整列
    ''' </summary>
    ''' <param name="all"></param>
    ''' <param name="ch"></param>
    ''' <remarks></remarks>
    Private Sub Do_DelCells(ByVal all As Range, ByVal ch As Integer)
        On Error Resume Next

        Dim re(,) As Object = Nothing
        ' ReadRange fills re with the cell values, and the loops below index it from 1 to n by 1
        ' to m.
        ExcelHelper.ReadRange(all, re)

        Dim m, n As Long
        n = all.Rows.Count
        m = all.Columns.Count

        ' dic maps each distinct cell text to its number of occurrences, scanned row by row from
        ' left to right.
        Dim dic As New Dictionary(Of String, Integer)
        For i As Long = 1 To n
            For j As Long = 1 To m
                ' Assigning the Object to a String converts numbers to text, so 5 and "5" count as
                ' the same value; entries that are Nothing are skipped.
                Dim str As String = re(i, j)
                If str Is Nothing Then Continue For
                If Not dic.ContainsKey(str) Then
                    dic.Add(str, 1)
                Else
                    dic(str) = dic(str) + 1
                End If
            Next
        Next

        Dim sList As List(Of String) = dic.Keys.ToList
        Dim lList As New List(Of String)
        Dim dList As New List(Of String)

        ' dList receives the values seen more than once, and lList the values seen exactly once.
        For Each kv As KeyValuePair(Of String, Integer) In dic
            If kv.Value > 1 Then    '只允许出现一次
                dList.Add(kv.Key)
            Else
                lList.Add(kv.Key)
            End If
        Next

        Dim rng As Range
        rng = all.Cells(1, 1)
        Dim cnt As Long = -1
        ' Clear wipes both the values and the formats of the whole range; rng still points at its
        ' first cell for the refill.
        all.Clear()

        ' Modes 0 and 1 both write one copy of each distinct value, so they give the same packed
        ' result. For A1:B2 holding a,b,a,c, modes 0 and 1 write a,b,c and leave B2 empty, while
        ' mode 2 writes only b,c.
        If ch = 0 Or ch = 1 Then
            For i As Long = 1 To n
                For j As Long = 1 To m
                    ' cnt starts at -1, so the first output cell takes list index 0 and later
                    ' cells follow in row-major order.
                    cnt += 1
                    ' Writing stops once the list is used up, and the remaining cells stay
                    ' cleared.
                    If cnt >= sList.Count Then Exit Sub
                    rng.Offset(i - 1, j - 1).Value = sList(cnt)
                Next
            Next
        ElseIf ch = 2 Then
            For i As Long = 1 To n
                For j As Long = 1 To m
                    cnt += 1
                    If cnt >= lList.Count Then Exit Sub
                    rng.Offset(i - 1, j - 1).Value = lList(cnt)
                Next
            Next
        End If


    End Sub

    ''' <summary>
    ''' 保留重复的值，单元格不变化
    ''' </summary>
    ''' <param name="all"></param>
    ''' <param name="ch"></param>
    ''' <remarks></remarks>
    Private Sub Do_NotDelCells(ByVal all As Range, ByVal ch As Integer)
        On Error Resume Next

        Dim re(,) As Object = Nothing
        ExcelHelper.ReadRange(all, re)

        Dim m, n As Long
        n = all.Rows.Count
        m = all.Columns.Count

        Dim dic As New Dictionary(Of String, Integer)
        For i As Long = 1 To n
            For j As Long = 1 To m
                Dim str As String = re(i, j)
                If str Is Nothing Then Continue For
                If Not dic.ContainsKey(str) Then
                    dic.Add(str, 1)
                Else
                    dic(str) = dic(str) + 1
                End If
            Next
        Next

        Dim sList As List(Of String) = dic.Keys.ToList
        Dim lList As New List(Of String)
        Dim dList As New List(Of String)

        For Each kv As KeyValuePair(Of String, Integer) In dic
            ' dList feeds mode 2 below, which blanks every copy of a repeated value.
            If kv.Value > 1 Then    '只允许出现一次
                dList.Add(kv.Key)
            Else
                lList.Add(kv.Key)
            End If
        Next

        '从第一行开始使用,
        If ch = 0 Then
            ' From here on dic serves only as a seen-set; the counts are discarded.
            dic.Clear()
            For i As Long = 1 To n
                For j As Long = 1 To m
                    Dim str As String = re(i, j)
                    If str Is Nothing Then Continue For
                    If Not dic.ContainsKey(str) Then
                        dic.Add(str, 1)
                    Else
                        ' Scanning forward keeps the first copy, so a,b,a,c becomes a,b,"",c.
                        re(i, j) = "" '出现重复时，清空单元格
                    End If
                Next
            Next
        ElseIf ch = 1 Then
            '从最后一行开始使用
            dic.Clear()
            ' Scanning from the bottom-right backwards keeps the last copy instead, so a,b,a,c
            ' becomes "",b,a,c.
            For i As Long = n To 1 Step -1
                For j As Long = m To 1 Step -1
                    Dim str As String = re(i, j)
                    If str Is Nothing Then Continue For
                    If Not dic.ContainsKey(str) Then
                        dic.Add(str, 1)
                    Else
                        re(i, j) = "" '出现重复时，清空单元格
                    End If
                Next
            Next
        ElseIf ch = 2 Then
            For i As Long = 1 To n
                For j As Long = 1 To m
                    Dim str As String = re(i, j)
                    If str Is Nothing Then Continue For
                    ' Every copy of a repeated value is blanked, so a,b,a,c becomes "",b,"",c.
                    If dList.Contains(str) Then
                        re(i, j) = ""
                    End If
                Next
            Next

        End If

        '写回单元格
        ExcelHelper.WriteRange(all, re, n, m)
    End Sub


    ''' <summary>
    ''' 根据区域内的多列值确定哪些行重复，然后移除重复的行
    ''' </summary>
    ''' <param name="all"></param>
    ''' <param name="ch"></param>
    ''' <remarks></remarks>
    Private Sub Do_DelCells_InRow(ByVal all As Range, ByVal ch As Integer, ByVal lst As List(Of Integer))
        ' lst holds 1-based column positions within all; only those columns form each row's
        ' comparison key.
        On Error Resume Next

        '读取
        Dim re(,) As Object = Nothing
        ExcelHelper.ReadRange(all, re)

        Dim n As Long = all.Rows.Count
        Dim m As Long = all.Columns.Count

        Dim dic As New Dictionary(Of String, Integer)
        Dim str As String = ""
        Dim buf As String = ""
        Dim delList As New List(Of Integer)

        '保留第一个的重复行
        If ch = 0 Then
            dic.Clear()
            For i As Long = 1 To n
                str = ""
                For j As Long = 1 To m
                    If lst.Contains(j) Then
                        buf = CStr(re(i, j))
                        ' A cell that reads as Nothing is given a fixed marker string, so an empty
                        ' field still takes up a place in the key.
                        If buf Is Nothing Then buf = "#-*X7t#"
                        ' ChrW(1) between fields keeps "ab","c" distinct from "a","bc".
                        str &= buf & ChrW(1)
                    End If
                Next

                If Not dic.ContainsKey(str) Then
                    dic.Add(str, 1)
                Else
                    ' The first row carrying a key is kept, and each later row with the same key
                    ' is marked for deletion.
                    delList.Add(i)
                End If

            Next

        ElseIf ch = 1 Then
            dic.Clear()
            ' Scanning bottom-up keeps the last copy and leaves delList in descending order, which
            ' is why it is sorted before deleting.
            For i As Long = n To 1 Step -1
                str = ""
                For j As Long = 1 To m
                    If lst.Contains(j) Then
                        buf = CStr(re(i, j))
                        If buf Is Nothing Then buf = "#-*X7t#"
                        str &= buf & ChrW(1)
                    End If
                Next

                If Not dic.ContainsKey(str) Then
                    dic.Add(str, 1)
                Else
                    delList.Add(i)
                End If
            Next

        ElseIf ch = 2 Then
            ' Mode 2 counts every key in a first pass, then a second pass marks each row whose key
            ' occurs more than once, removing all copies.
            dic.Clear()
            For i As Long = 1 To n
                str = ""
                For j As Long = 1 To m
                    If lst.Contains(j) Then
                        buf = CStr(re(i, j))
                        If buf Is Nothing Then buf = "#-*X7t#"
                        str &= buf & ChrW(1)
                    End If
                Next

                If Not dic.ContainsKey(str) Then
                    dic.Add(str, 1)
                Else
                    dic(str) = dic(str) + 1
                End If
            Next

            Dim dList As New List(Of String)
            For Each kv As KeyValuePair(Of String, Integer) In dic
                If kv.Value > 1 Then dList.Add(kv.Key)
            Next

            For i As Long = 1 To n
                str = ""
                For j As Long = 1 To m
                    If lst.Contains(j) Then
                        buf = CStr(re(i, j))
                        If buf Is Nothing Then buf = "#-*X7t#"
                        str &= buf & ChrW(1)
                    End If
                Next

                If dList.Contains(str) Then
                    delList.Add(i)
                End If
            Next

        End If

        '从最后一行开始删除，否则删除表格中行时会发生索引依次递减的问题
        delList.Sort(New IntComparer_Asc)
        ' After the ascending sort, the list is walked from its end so that higher rows go first.
        ' Deleting a row shifts the rows below it up, so for delList {2,5}, row 5 is deleted
        ' before row 2 and both indices stay correct.
        For i As Long = delList.Count - 1 To 0 Step -1
            Dim row As Integer = delList(i)
            ' Rows(row) is relative to the range, and xlShiftUp moves up only the cells beneath
            ' within the range's columns.
            all.Rows(row).Delete(Excel.XlDeleteShiftDirection.xlShiftUp)
        Next

    End Sub

    ''' <summary>
    ''' 根据区域内的多列值确定哪些行重复，然后保留重复的行
    ''' </summary>
    ''' <param name="all"></param>
    ''' <param name="ch"></param>
    ''' <remarks></remarks>
    Private Sub Do_NotDelCells_InRow(ByVal all As Range, ByVal ch As Integer)
        On Error Resume Next

        '读取
        Dim re(,) As Object = Nothing
        ExcelHelper.ReadRange(all, re)

        Dim n As Long = all.Rows.Count
        Dim m As Long = all.Columns.Count

        Dim dic As New Dictionary(Of String, Integer)
        Dim str As String = ""
        Dim buf As String = ""

        For i As Long = 1 To n
            str = ""
            For j As Long = 1 To m
                buf = CStr(re(i, j))
                If buf Is Nothing Then buf = "#-*X7t#"
                ' The key joins the text of every column in the range, without a column filter
                ' list.
                str &= buf
            Next

            If Not dic.ContainsKey(str) Then
                dic.Add(str, 1)
            Else
                dic(str) = dic(str) + 1
            End If
        Next

        Dim sList As List(Of String) = dic.Keys.ToList
        Dim lList As New List(Of String)
        Dim dList As New List(Of String)

        For Each kv As KeyValuePair(Of String, Integer) In dic
            If kv.Value > 1 Then    '只允许出现一次
                dList.Add(kv.Key)
            Else
                lList.Add(kv.Key)
            End If
        Next

        '从第一行开始使用,
        If ch = 0 Then
            dic.Clear()
            For i As Long = 1 To n
                str = ""
                For j As Long = 1 To m
                    buf = CStr(re(i, j))
                    If buf Is Nothing Then buf = "#-*X7t#"
                    str &= buf
                Next

                If Not dic.ContainsKey(str) Then
                    dic.Add(str, 1)
                Else
                    For j As Long = 1 To m
                        ' A repeated row is blanked across all m columns rather than removed, so
                        ' no row below moves.
                        re(i, j) = "" '出现重复时，清空整行
                    Next
                End If
            Next
        ElseIf ch = 1 Then
            '从最后一行开始使用
            dic.Clear()
            For i As Long = n To 1 Step -1
                str = ""
                For j As Long = 1 To m
                    buf = CStr(re(i, j))
                    If buf Is Nothing Then buf = "#-*X7t#"
                    str &= buf
                Next

                If Not dic.ContainsKey(str) Then
                    dic.Add(str, 1)
                Else
                    For j As Long = 1 To m
                        re(i, j) = "" '出现重复时，清空单元格
                    Next
                End If
            Next
        ElseIf ch = 2 Then
            For i As Long = 1 To n
                str = ""
                For j As Long = 1 To m
                    buf = CStr(re(i, j))
                    If buf Is Nothing Then buf = "#-*X7t#"
                    str &= buf
                Next

                ' Mode 2 blanks each row whose key occurred more than once, including its first
                ' copy.
                If dList.Contains(str) Then
                    For j As Long = 1 To m
                        re(i, j) = "" '清空包含重复值的所有行
                    Next
                End If
            Next

        End If

        '写回单元格
        ExcelHelper.WriteRange(all, re, n, m)
    End Sub


    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        '多行比较的
        Dim rng As Range
        rng = Textbox_rng2.GetRange()
        If rng Is Nothing Then MSGTT("还未选择单元格", MsgBoxStyle.OkOnly, "calvevo") : Exit Sub
        ' The list holds one item per column, so a count of one or zero means the range is
        ' narrower than two columns.
        If CheckedListBox1.Items.Count <= 1 Then
            MSGTT("整行比较的区域至少需要2列", MsgBoxStyle.OkOnly, "calvevo") : Exit Sub
        End If

        '找选择的列
        Dim selList As New List(Of Integer)
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            ' List index 0 is the first column and is stored as 1, to match the column index j in
            ' the row methods.
            If CheckedListBox1.GetItemChecked(i) Then selList.Add(i + 1)
        Next

        If selList.Count = 0 Then
            MSGTT("未选择要比较的列号", MsgBoxStyle.OkOnly, "calvevo") : Exit Sub
        End If

        ' RadioButton6, 5 and 4 map to ch 0, 1 and 2, the same meanings as on the first tab.
        Dim ch As Integer = 0
        If RadioButton6.Checked Then ch = 0
        If RadioButton5.Checked Then ch = 1
        If RadioButton4.Checked Then ch = 2

        Do_DelCells_InRow(rng, ch, selList)

    End Sub

    Private Sub refreshCkList()
        On Error Resume Next
        CheckedListBox1.Items.Clear()
        ' This reads the m_Range field directly and leaves the list empty when no range is set.
        Dim rng As Range = Textbox_rng2.m_Range

        If rng Is Nothing Then Exit Sub
        rng = GLB.xlApp.Intersect(rng.Worksheet.UsedRange, rng)
        If rng Is Nothing Then Exit Sub
        ' The clipped range is written back so that the ticked columns and the later row
        ' comparison refer to the same columns.
        Textbox_rng2.SetRange(rng)

        For Each c As Range In rng.Columns
            ' Each column becomes one item, labelled from its top cell and ticked by default.
            CheckedListBox1.Items.Add(ExcelHelper.GetRangeColStr(c.Cells(1, 1)), True)
        Next
    End Sub

    Private Sub Textbox_rng2_RangeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textbox_rng2.RangeChanged
        refreshCkList()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Each tab shows its own resource picture; other indexes leave the image unchanged.
        Select Case TabControl1.SelectedIndex
            Case 0 : PictureBox1.Image = My.Resources.sr2
            Case 1 : PictureBox1.Image = My.Resources.sr3
        End Select

    End Sub

    ''' <summary>比较两个数的大小</summary>
    Public Class IntComparer_Asc : Implements IComparer(Of Integer)
        ''' <summary>
        ''' Explicit comparisons give ascending order without subtracting x - y, which could
        ''' overflow for extreme integers.
        ''' </summary>
        Function Compare(ByVal x As Integer, ByVal y As Integer) As Integer Implements IComparer(Of Integer).Compare
            If x > y Then
                Return 1
            ElseIf x < y Then
                Return -1
            Else
                Return 0
            End If
        End Function
    End Class

End Class
