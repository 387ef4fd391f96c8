' Runs the add-in's Excel commands on the current selection, the active sheet or the active
' workbook. The commands cover turning formulas into text and back, Chinese uppercase currency,
' rounding, merging and unmerging, pasting into visible rows, hiding, numbering, inserting form
' controls, clearing, deleting and splitting sheets. Most handlers share one shape: fetch the
' selection, usually through ExcelHelper.GetSelectionValid or by intersecting it with the used
' range. If it is Nothing they report through Comm.MSGTT and stop; otherwise they loop over the
' cells through the shared GLB.xlApp. Many switch ScreenUpdating or DisplayAlerts off around the
' loop and on again after it, and most run under On Error Resume Next, so a cell call that fails
' is passed over and the loop continues. The clear commands wrap their changes in Backup_Sheet
' calls when g_EnableUndo is set: a value snapshot first, then a labelled DoOK.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Module usal 
#Region "格式"

    ''' <summary>
    ''' Turns every non-formula cell holding non-blank text into a formula. Cells that already have
    ''' a formula, and empty or all-space cells, are left alone.
    ''' </summary>
    Sub area_Text2Formc_act() '文本 2 公式
        Dim str As String, comType As String, rng As Excel.Range

        On Error Resume Next

        ' When no usable range comes back, the user is told and nothing changes.
        rng = ExcelHelper.GetSelectionValid
        If IsNothing(rng) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        ' Under On Error Resume Next a failing cell is passed over rather than ending the Sub, so
        ' the line that turns screen updating back on is still reached.
        GLB.xlApp.ScreenUpdating = False


        For Each rng1 As Excel.Range In rng
            If rng1.HasFormula = False Then
                If Not IsNothing(rng1.Value) Then
                    str = rng1.Value
                    If str.Trim.Length > 0 Then
                        ' Only the first character is tested: "=SUM(A1:A3)" is assigned unchanged.
                        If str.Substring(0, 1) = "=" Then
                            ' The format is reset before the formula is assigned, because a cell
                            ' still in text format would keep the string as literal text.
                            rng1.NumberFormatLocal = ""
                            rng1.Formula = str
                        Else
                            ' Text without a leading = gets one, so 1+2 becomes =1+2; the text
                            ' format is reset here too.
                            rng1.NumberFormatLocal = ""
                            rng1.Formula = "=" & str
                        End If
                    End If
                End If
            End If
        Next

        GLB.xlApp.ScreenUpdating = True

    End Sub
    ''' <summary>
    ''' Replaces each formula with its own source text, so a cell computing =A1+1 ends up showing
    ''' the characters =A1+1. Cells without a formula are not touched.
    ''' </summary>
    Sub area_Formc2Text_act()    '公式 2 文本
        Dim str As String, comType As String, rng As Excel.Range

        On Error Resume Next

        rng = ExcelHelper.GetSelectionValid
        If IsNothing(rng) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        GLB.xlApp.ScreenUpdating = False


        For Each rng1 As Excel.Range In rng

            If rng1.HasFormula = True Then
                str = rng1.Formula
                ' The text format has to be set before the value is written; written the other way
                ' round, Excel would parse the string as a formula again.
                rng1.NumberFormatLocal = "@"
                rng1.Value = str
            End If

        Next

        GLB.xlApp.ScreenUpdating = True

    End Sub
    Sub area_ToRMB_act() '数字转中文
        Dim str As String, comType As String, rng As Excel.Range

        On Error Resume Next

        rng = ExcelHelper.GetSelectionValid
        If IsNothing(rng) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        GLB.xlApp.ScreenUpdating = False

        For Each rng1 As Excel.Range In rng
            str = rng1.Value
            If Not IsNothing(str) And IsNumeric(str) Then
                str = Num2RMB(Convert.ToDouble(str))
                rng1.Value = str
            End If

        Next

        GLB.xlApp.ScreenUpdating = True
    End Sub
    ''' <summary>
    ''' Builds the uppercase amount in three parts: yuan, jiao and fen. Digits are rendered by
    ''' Excel's TEXT function with the [DBNum2] format, and the unit character follows each one.
    ''' Trace for 12.35: the whole part is 12, the fen count is 35 and the last digit is 5, so the
    ''' yuan part shows 12, the jiao part 3 and the fen part 5. An amount with no fen ends with the
    ''' whole-amount marker.
    ''' </summary>
    Private Function Num2RMB(ByVal m As Double) As String '人民币大写
        Dim s1, s2, s3 As Object, numZheng As Double, numXiaoShu As Double

        On Error Resume Next
        Num2RMB = ""
        ' The amount is first rounded to whole fen and only then cut to yuan, so 12.999 becomes
        ' 1300 fen, giving 13 yuan and 0 fen.
        numZheng = Int(Math.Round(100 * Math.Abs(m)) / 100)
        ' Math.Round rounds exact halves to even by default. The tiny addition pushes an exact
        ' half fen upward, so 1234.5 becomes 1235 and not 1234.
        numXiaoShu = Math.Round(100 * Math.Abs(m) + 0.00001) - numZheng * 100
        ' Last digit of the fen count: 5 gives 5, 35 gives 5 and 30 gives 0.
        Dim Fen As Double = numXiaoShu Mod 10
        ' Amounts under one yuan have no yuan part at all; 0.30 starts directly with the jiao
        ' digit.
        s1 = IIf(numZheng < 1, "", GLB.xlApp.WorksheetFunction.Text(numZheng, "[DBNum2]") & "元")
        ' A fen count of 10 or more gives a jiao digit; 9.5 is used as the threshold because the
        ' count is a Double. Below that, the zero marker is written only when there are both yuan
        ' and a nonzero fen, so 12.05 reads as 12 yuan, zero, 5 fen.
        s2 = IIf(numXiaoShu > 9.5, GLB.xlApp.WorksheetFunction.Text(Int(numXiaoShu / 10), "[DBNum2]") & "角", _
        IIf(numZheng < 1, "", IIf(Fen >= 1, "零", "")))
        s3 = IIf((Fen < 1), "整", GLB.xlApp.WorksheetFunction.Text(Math.Round(Fen, 0), "[DBNum2]") & "分")
        ' Anything under half a fen gives an empty string. Negative amounts get the minus marker
        ' in front of the built text.
        Num2RMB = IIf(Math.Abs(m) < 0.005, "", IIf(m < 0, "负" & s1 & s2 & s3, s1 & s2 & s3))
    End Function
#End Region

#Region "单元格"
    '求和各颜色数
    Sub area_sumColor_act()
        ' Shown modeless; the form does the colour summing itself.
        Dim frm As New AreaSumColor_Form

        On Error Resume Next

        frm.Show()
    End Sub

    '真正的四舍五入
    Sub area_realRound_act()
        ' Rounds each numeric cell's stored value, not just its display, to a user-chosen number
        ' of decimals. Halves go away from zero, and the display format is set to match.
        Dim r As Excel.Range
        Dim rs As String, n As Integer, i32 As Integer, con As Object

        On Error Resume Next

        r = ExcelHelper.GetSelectionValid
        If IsNothing(r) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If


        ' InputBox type 1 accepts only a number. Cancel returns the Boolean False, which the next
        ' test treats as leaving.
        con = GLB.xlApp.InputBox("要保留小数位数", "真正的四舍五入", 2, , , , , 1)
        If con Is Nothing OrElse TypeOf con Is Boolean Then
            Exit Sub
        Else
            ' A negative entry is taken by its size, so -2 means two decimals. Convert.ToInt32
            ' rounds a fractional entry to the nearest whole number, with halves to even.
            n = Math.Abs(Convert.ToInt32(con))
        End If


        ' The format has one zero after the point per decimal: n = 2 gives "0.00", and n = 0 gives
        ' "0" with no point.
        rs = "0"
        If n > 0 Then
            rs &= "."
            For i32 = 1 To n
                rs &= "0"
            Next
        End If

        For Each r1 As Excel.Range In r
            con = r1.Value
            If Not con Is Nothing Then
                If IsNumeric(con) And con.ToString.Trim <> "" Then
                    ' AwayFromZero makes 2.5 round to 3 and -2.5 round to -3 when n is 0, where
                    ' the default rule would give 2 and -2.
                    r1.Value = Math.Round(CDbl(con), n, MidpointRounding.AwayFromZero)
                    r1.NumberFormat = rs
                End If
            End If
        Next

    End Sub

    '只保留值  单元格清除格式及单元格合并
    Sub area_onlyValue_act()
        ' Works on the part of the selection inside the used range. It reads those values into a
        ' 2-D array through ExcelHelper.ReadRange, passes each non-empty entry through a String
        ' variable, and writes the whole array back with ExcelHelper.WriteRange.
        Dim r As Excel.Range, sh As Excel.Worksheet
        Dim arr(,) As Object, itmp As String, r0 As Long, c0 As Long, ir_c As Long, ic_c As Long

        On Error Resume Next

        r = GLB.xlApp.Selection
        sh = r.Worksheet
        ' Intersecting with UsedRange keeps a whole-column selection from producing a huge array.
        ' It yields Nothing when the selection lies entirely outside the used cells.
        r = GLB.xlApp.Intersect(sh.UsedRange, r)
        If IsNothing(r) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        arr = Nothing
        ExcelHelper.ReadRange(r, arr)
        ir_c = r.Rows.Count
        ic_c = r.Columns.Count


        ' Alerts stay off only while the array is written back, and are turned on again right
        ' after.
        GLB.xlApp.DisplayAlerts = False

        For c0 = 1 To ic_c
            For r0 = 1 To ir_c

                itmp = arr(r0, c0)
                If Not itmp Is Nothing Then
                    arr(r0, c0) = itmp
                End If

            Next
        Next

        ExcelHelper.WriteRange(r, arr, ir_c, ic_c)
        GLB.xlApp.DisplayAlerts = True
    End Sub

#End Region
    '-----------------------------------------------------------------------------------
#Region "数字文本"
    ''' <summary>
    ''' Marks every numeric entry in the selection as text by putting an apostrophe in front of it,
    ''' so 123 is stored as the text "123". The whole block is then written back in one WriteRange
    ''' call.
    ''' </summary>
    Sub area_num2str_act()
        Dim r As Excel.Range, itmp As String, arr(,) As Object, r1 As Long, c1 As Long, r_c As Long, c_c As Long

        On Error Resume Next

        r = ExcelHelper.GetSelectionValid
        If IsNothing(r) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        arr = Nothing
        ExcelHelper.ReadRange(r, arr)
        r_c = r.Rows.Count
        c_c = r.Columns.Count

        GLB.xlApp.DisplayAlerts = False

        For c1 = 1 To c_c
            For r1 = 1 To r_c
                itmp = arr(r1, c1)
                If Not IsNothing(itmp) Then
                    If IsNumeric(itmp) Then
                        ' Excel treats a leading apostrophe as a text marker and does not show it
                        ' in the cell.
                        arr(r1, c1) = "'" & itmp
                    End If
                End If
            Next
        Next

        ExcelHelper.WriteRange(r, arr, r_c, c_c)
        GLB.xlApp.DisplayAlerts = True
    End Sub
    ''' <summary>
    ''' Converts numbers stored as text back into real numbers. Unlike the reverse command, only the
    ''' matching cells are written, one by one, so every other cell, formulas included, is left as
    ''' it was.
    ''' </summary>
    Sub area_str2num_act()
        Dim rng As Excel.Range, itmp As Object, arr(,) As Object, r1 As Long, c1 As Long, r_c As Long, c_c As Long

        On Error Resume Next

        rng = ExcelHelper.GetSelectionValid
        If IsNothing(rng) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        arr = Nothing
        ExcelHelper.ReadRange(rng, arr)
        r_c = rng.Rows.Count
        c_c = rng.Columns.Count

        GLB.xlApp.DisplayAlerts = False

        For c1 = 1 To c_c
            For r1 = 1 To r_c
                itmp = arr(r1, c1)
                If Not IsNothing(itmp) Then
                    ' TypeName is checked so that values Excel already holds as numbers are left
                    ' untouched; only strings that parse as numbers are rewritten.
                    If TypeName(itmp) = "String" AndAlso IsNumeric(itmp) Then
                        ' Clearing the text format first lets Excel read the assigned string as a
                        ' number.
                        rng.Cells(r1, c1).NumberFormatLocal = ""
                        rng.Cells(r1, c1).value = itmp
                    End If
                End If
            Next
        Next

        GLB.xlApp.DisplayAlerts = True
    End Sub
#End Region
    '-----------------------------------------------------------------------------------
#Region "合并单元格"
    ''' <summary>
    ''' In each column of the used part of the selection, merges runs of vertically adjacent cells
    ''' whose values are equal. Trace for a column holding A, A, B, B, B: at row 3 the value
    ''' changes, so rows 1–2 are merged; at the last row the run started at row 3 is still open, so
    ''' rows 3–5 are merged.
    ''' </summary>
    Sub area_merge_act()
        Dim r As Excel.Range, sh As Excel.Worksheet, v As Object, r1, c1, ir, ic, r_c, c_c, icou As Long, jcou As Long, sv1 As String, sv2 As String

        On Error Resume Next

        r = GLB.xlApp.Selection
        sh = r.Worksheet
        r = GLB.xlApp.Intersect(sh.UsedRange, r)
        If IsNothing(r) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If
        ' A single cell has nothing to merge with. The check also means r.Value below is a 2-D
        ' array, not a scalar.
        If r.Cells.Count = 1 Then Exit Sub

        v = r.Value
        ' Merging cells that hold several values makes Excel warn that only the top-left value is
        ' kept; alerts are off so the warning does not appear.
        GLB.xlApp.DisplayAlerts = False

        ' ic is the column count and r_c the row count of the value array.
        ic = UBound(v, 2)
        r_c = UBound(v)
        For c1 = 1 To ic
            ' sv1 being Nothing marks that no run has started yet in this column.
            sv1 = Nothing
            sv2 = Nothing
            icou = 1
            jcou = 1
            For r1 = 1 To r_c
                sv2 = v(r1, c1)
                ' Blank cells are compared as "", so a run of blanks is merged like any other run
                ' of equal values.
                If sv2 Is Nothing Then sv2 = "" Else sv2 = sv2.ToString

                ' Cells already inside a merge are passed over without being compared, and they
                ' neither start nor end a run.
                jcou = r1
                If CBool(r.Cells(r1, c1).MergeCells) Then
                    Continue For
                End If

                If sv1 Is Nothing Then
                    sv1 = sv2
                    icou = r1
                End If
                ' When the value changes, the run from icou to the previous row is closed and
                ' merged, and a new run starts at this row.
                If r1 >= 2 And sv1 <> sv2 Then
                    sh.Range(r.Cells(icou, c1), r.Cells(r1 - 1, c1)).Merge()
                    icou = r1
                    sv1 = sv2
                Else
                    ' On the last row an unbroken run is closed, including this row, but only if
                    ' it spans more than one row.
                    If r1 = r_c Then
                        If r1 > icou Then
                            sh.Range(r.Cells(icou, c1), r.Cells(r1, c1)).Merge()
                        End If
                    End If
                End If
            Next
        Next
        GLB.xlApp.DisplayAlerts = True
    End Sub

    '取消合并
    Sub area_unmerge_act()
        ' Unmerges every merged area inside the used part of the selection and copies the area's
        ' value into each of its former cells. For example, B2:B4 merged and showing "X" becomes
        ' three cells that each hold "X".
        Dim r As Excel.Range, sh As Excel.Worksheet, irow As Long, icolm As Long, ir As Long, ic As Long
        On Error Resume Next

        r = GLB.xlApp.Selection
        sh = r.Worksheet
        r = GLB.xlApp.Intersect(sh.UsedRange, r)
        If IsNothing(r) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If
        GLB.xlApp.DisplayAlerts = False

        ' Paired with EnFast.AppSetting_Reset after the loop.
        EnFast.AppSetting_Fast()
        Dim itmp As Object, r1 As Excel.Range
        For Each r1 In r

            If CBool(r1.MergeCells) Then

                ' Only the top-left cell of each merge area does the work, so an area is handled
                ' once even though every one of its cells is visited.
                If r1.MergeArea.Cells(1, 1).address = r1.address Then
                    itmp = r1.Value
                    If itmp Is Nothing Then
                        itmp = ""
                    End If
                    ' The area's size is read before UnMerge, because once the area is unmerged
                    ' the cell's MergeArea is just the cell itself.
                    irow = r1.MergeArea.Rows.Count
                    icolm = r1.MergeArea.Columns.Count
                    r1.UnMerge()
                    For ir = 0 To irow - 1
                        For ic = 0 To icolm - 1
                            r1.Offset(ir, ic).Value = itmp
                        Next
                    Next
                End If
            End If
        Next
        EnFast.AppSetting_Reset()
        GLB.xlApp.DisplayAlerts = True
    End Sub
#End Region

#Region "可视单元格"

    ''' <summary>
    ''' Copies only the visible cells of the selection to a place the user picks, so rows or columns
    ''' hidden by filtering or hiding are left out.
    ''' </summary>
    Sub area_copyview_act()
        Dim r6 As Excel.Range, sh As Excel.Worksheet

        On Error Resume Next
        r6 = GLB.xlApp.Selection
        sh = r6.Worksheet
        If IsNothing(r6) Then Exit Sub

        Dim r_goal As Excel.Range

        ' InputBox type 8 returns a Range. On Cancel it returns False, the assignment fails and is
        ' passed over, r_goal stays Nothing and the Sub leaves.
        r_goal = GLB.xlApp.InputBox("粘贴到 (可只选一个单元格)", "粘贴到", , , , , , 8)
        If IsNothing(r_goal) Then Exit Sub
        ' Only the top-left cell of the picked area matters as the anchor.
        r_goal = r_goal.Cells(1, 1)

        r6.SpecialCells(Excel.XlCellType.xlCellTypeVisible).Copy(r_goal)

    End Sub

    ''' <summary>
    ''' Pastes the selection's values row by row into the target column, skipping hidden target
    ''' rows. ircou is the next target offset to try. Trace: target A10 with rows 11 and 12 hidden
    ''' and three source rows gives A10, then A13, then A14.
    ''' </summary>
    Sub area_pasteview_act() ':粘贴列
        Dim r As Excel.Range, v As Object, sv() As String, r1, r2, c1, ir, ic, ircou, irShtBottom As Long
        On Error Resume Next
        r = GLB.xlApp.Selection
        If IsNothing(r) Then Exit Sub
        Dim r_goal As Excel.Range

        r_goal = GLB.xlApp.InputBox("粘贴到 (可只选一个单元格)", "粘贴到可见区域", , , , , , 8)
        If IsNothing(r_goal) Then Exit Sub
        r_goal = r_goal.Cells(1, 1)

        v = r.Value
        ' A one-cell source gives a scalar; it is taken as a 1×1 array.
        If Not IsArray(v) Then
            Dim t(1, 1) As Object
            t(1, 1) = v
            v = t
        End If
        ir = r.Rows.Count
        ic = r.Columns.Count

        ' The number of sheet rows from the target row to the bottom of the sheet; it bounds how
        ' far down the search may go.
        irShtBottom = GLB.xlApp.Rows.Count - r_goal.Row + 1
        ' A zero-based 1-D array with one slot per source column. Assigned to a one-row range, it
        ' fills that row across its columns.
        ReDim sv(ic - 1)

        ircou = 0

        For r2 = 1 To ir
            ' Each search resumes just after the row last written, so every target row is used at
            ' most once.
            For r1 = ircou To irShtBottom
                If r_goal.Offset(r1, 0).EntireRow.Hidden = False Then '要粘贴的行不隐藏
                    ircou = r1 + 1
                    For c1 = 1 To ic
                        sv(c1 - 1) = v(r2, c1)
                    Next
                    ' Only values are written; formats and formulas from the source are not
                    ' carried over.
                    r_goal.Offset(r1, 0).Resize(1, ic).Value = sv

                    Exit For
                End If
            Next
            ' After Exit For, r1 holds the offset that was written. A search that reaches the
            ' bound stops the paste and reports that there are not enough rows.
            If r1 >= irShtBottom Then
                Comm.MSGTT("错误 ：粘贴区域行数不足", MsgBoxStyle.OkOnly, "方方格子")
                Exit Sub
            End If
        Next r2
    End Sub
#End Region

#Region "隐藏"

    ''' <summary>
    ''' Hides every row and every column the selection touches, so selecting a single cell hides
    ''' both its row and its column.
    ''' </summary>
    Sub area_hide_act() ':隐藏 row/col
        Dim r2 As Excel.Range

        On Error Resume Next
        r2 = GLB.xlApp.Selection
        If IsNothing(r2) Then Exit Sub
        r2.EntireRow.Hidden = True
        r2.EntireColumn.Hidden = True
    End Sub
    ''' <summary>
    ''' Hides everything outside the selection's rows and columns. Trace for C3:D5: rows 1–2 and
    ''' from row 6 to the bottom are hidden, as are columns A–B and from column E to the right edge.
    ''' </summary>
    Sub area_hideOther_act() ':隐藏其他 row/col
        Dim rr As Excel.Range, ir1, ir2, ic1, ic2 As Long, sh As Excel.Worksheet

        On Error Resume Next
        rr = GLB.xlApp.Selection
        sh = rr.Worksheet
        If IsNothing(rr) Then Exit Sub

        ir1 = rr.Row - 1
        ir2 = rr.Row + rr.Rows.Count

        ic1 = rr.Column - 1
        ic2 = rr.Column + rr.Columns.Count
        ' A selection that starts in row 1 (or column A) has nothing above (or to its left), so
        ' that step is skipped.
        If ir1 >= 1 Then sh.Range(sh.Cells(1, 1), sh.Cells(ir1, 1)).EntireRow.Hidden = True
        If ic1 >= 1 Then sh.Range(sh.Cells(1, 1), sh.Cells(1, ic1)).EntireColumn.Hidden = True
        sh.Range(sh.Cells(ir2, 1), sh.Cells(sh.Rows.Count, 1)).EntireRow.Hidden = True
        sh.Range(sh.Cells(1, ic2), sh.Cells(1, sh.Columns.Count)).EntireColumn.Hidden = True
    End Sub


    ''' <summary>
    ''' Shows every row and every column of the active sheet.
    ''' </summary>
    Sub area_unhide_act() ':取消隐藏
        On Error Resume Next
        If IsNothing(GLB.xlApp.ActiveSheet) Then Exit Sub
        GLB.xlApp.ActiveSheet.Rows.Hidden = False
        GLB.xlApp.ActiveSheet.Columns.Hidden = False
    End Sub
#End Region

#Region " 插入 "
    '插入批注
    Sub insert_Comment_act() ':插入批注
        ' Adds a comment to each cell of a single-column selection. The text comes from a second
        ' column the user picks, row for row. For example, selecting B2:B4 and picking D5 gives B2
        ' the text of D5, B3 that of D6, and B4 that of D7.
        Dim gR As Excel.Range, c As Excel.Comment, sh As Excel.Worksheet
        Dim rr As Excel.Range, i As Integer, sv1 As String

        On Error Resume Next

        gR = GLB.xlApp.Selection
        sh = gR.Worksheet
        If IsNothing(gR) Then Exit Sub

        If gR.Columns.Count <> 1 Then
            Comm.MSGTT("只能选择单列", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        ' Anything over 65530 cells is refused, which rules out a whole column.
        If gR.Cells.Count > 65530 Then
            Comm.MSGTT("不能选择整列", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If
        rr = GLB.xlApp.InputBox("选择列 作为批注的内容", "选择区域(单列)作为批注的内容", , , , , , 8)

        If IsNothing(rr) Then Exit Sub
        If rr.Columns.Count <> 1 Then
            Comm.MSGTT("批注引用列 只能是单列", MsgBoxStyle.OkOnly, "方方格子")

            Exit Sub
        End If

        ' Only the first picked cell is used as the start; the following rows are reached by
        ' offset, so the picked area's length does not matter.
        rr = rr.Cells(1)
        For i = 1 To gR.Rows.Count
            ' AddComment fails on a cell that already has a comment; c is cleared so the previous
            ' row's comment is not written over.
            c = Nothing
            c = gR.Cells(i, 1).AddComment
            sv1 = rr.Offset(i - 1, 0).Value
            ' An empty source cell gives an empty comment.
            If sv1 Is Nothing Then sv1 = ""
            c.Text(Text:=sv1)
        Next i

    End Sub


    '插入罗马
    Sub insert_rome_act()
        ' Numbers the selected cells I, II, III and so on, in the order the range enumerates them,
        ' row by row. A merged area counts once and only its top-left cell is written.
        Dim gR As Excel.Range, c As Excel.Comment, sh As Excel.Worksheet
        Dim i As Long

        On Error Resume Next

        gR = GLB.xlApp.Selection
        sh = gR.Worksheet
        If IsNothing(gR) Then Exit Sub

        If gR.Cells.Count > 65530 Then
            Comm.MSGTT("不能选择整行或整列", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        i = 0

        Dim svc As String = ""
        For Each rCel As Excel.Range In gR.Cells
            If CBool(rCel.MergeCells) Then
                If rCel.MergeArea.Cells(1, 1).address = rCel.address Then
                    i = i + 1
                    rCel.Value = Num2Roman(i)
                End If
            Else
                i = i + 1
                rCel.Value = Num2Roman(i)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Converts N one decimal digit at a time, from the lowest digit up. Each digit's pattern is
    ''' built from the letter at start (the one) and the two letters after it (the five and the
    ''' ten); start moves up by two letters per digit. Trace for 1994: 4 gives IV, 9 gives XC, 9
    ''' gives CM and 1 gives M, so the result is MCMXCIV. N of zero or less gives "".
    ''' </summary>
    Function Num2Roman(N As Integer) As String '插入罗马
        Dim s As Integer
        On Error Resume Next
        Dim start As Integer: start = 1
        Num2Roman = ""
        While (N > 0)
            s = N Mod 10
            N = N \ 10
            Select Case (s)
            Case 1
                Num2Roman = Mid("IVXLCDM", start, 1) & Num2Roman
            Case 2
                Num2Roman = Mid("IVXLCDM", start, 1) & Mid("IVXLCDM", start, 1) & Num2Roman
            Case 3
                Num2Roman = Mid("IVXLCDM", start, 1) & Mid("IVXLCDM", start, 1) & Mid("IVXLCDM", start, 1) & Num2Roman
            Case 4
                Num2Roman = Mid("IVXLCDM", start, 2) & Num2Roman
            Case 5
                Num2Roman = Mid("IVXLCDM", start + 1, 1) & Num2Roman
            Case 6
                Num2Roman = Mid("IVXLCDM", start + 1, 1) & Mid("IVXLCDM", start, 1) & Num2Roman
            Case 7
                Num2Roman = Mid("IVXLCDM", start + 1, 1) & Mid("IVXLCDM", start, 1) & Mid("IVXLCDM", start, 1) & Num2Roman
            Case 8
                Num2Roman = Mid("IVXLCDM", start + 1, 1) & Mid("IVXLCDM", start, 1) & Mid("IVXLCDM", start, 1) & Mid("IVXLCDM", start, 1) & Num2Roman
            Case 9
                Num2Roman = Mid("IVXLCDM", start, 1) & Mid("IVXLCDM", start + 2, 1) & Num2Roman
            End Select

            start = start + 2
        End While
    End Function

    '插入ABC
    Sub insert_ABC_act()
        ' Labels the selected cells A to Z in order and starts again at A from the 27th cell.
        ' Merged areas count once, as with the Roman numbering.
        Dim gR As Excel.Range, c As Excel.Comment, sh As Excel.Worksheet
        Dim i As Long

        On Error Resume Next

        gR = GLB.xlApp.Selection
        sh = gR.Worksheet
        If IsNothing(gR) Then Exit Sub
        If gR.Cells.Count > 65530 Then
            Comm.MSGTT("不能选择整行或整列", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If


        ' icou starts at -1 so that the first step lands on 0, which is A.
        Dim icou As Long = -1, sv1 As String
        For Each rCel As Excel.Range In gR
            If CBool(rCel.MergeCells) Then
                If rCel.MergeArea.Cells(1, 1).address = rCel.address Then
                    icou = (icou + 1) Mod 26
                    rCel.Value = Convert.ToString(Chr(65 + icou)).ToUpper
                End If
            Else
                icou = (icou + 1) Mod 26
                rCel.Value = Convert.ToString(Chr(65 + icou)).ToUpper
            End If
        Next

    End Sub
    '插入数字
    Sub insert_Number_act()
        ' Numbers the selected cells 1, 2, 3 and so on, writing the counter's string. Merged areas
        ' count once, at their top-left cell.
        Dim gR As Excel.Range, c As Excel.Comment, sh As Excel.Worksheet
        Dim i As Long

        On Error Resume Next

        gR = GLB.xlApp.Selection
        sh = gR.Worksheet
        If IsNothing(gR) Then Exit Sub
        If gR.Cells.Count > 65530 Then
            Comm.MSGTT("不能选择整行或整列", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If


        i = 0
        For Each rCel As Excel.Range In gR
            If CBool(rCel.MergeCells) Then
                If rCel.MergeArea.Cells(1, 1).address = rCel.address Then
                    i = i + 1
                    rCel.Value = i.ToString
                End If
            Else
                i = i + 1
                rCel.Value = i.ToString
            End If
        Next

    End Sub

    '插入复选框
    Sub insert_checkbox_act()
        ' Places one form checkbox over every selected cell, sized to that cell's bounds, with an
        ' empty caption.
        Dim sh As Excel.Worksheet, gR As Excel.Range

        On Error Resume Next

        gR = GLB.xlApp.Selection
        sh = gR.Worksheet
        If IsNothing(gR) Then Exit Sub
        If gR.Cells.Count > 65530 Then
            Comm.MSGTT("不能选择整行或整列", MsgBoxStyle.OkOnly, "方方格子")

            Exit Sub
        End If


        For Each rCel As Excel.Range In gR
            sh.CheckBoxes().Add(rCel.Left, rCel.Top, rCel.Width, rCel.Height).Text = ""
        Next
    End Sub
    '插入单选
    Sub insert_radio_act()
        ' Places one form option button over every selected cell, sized to that cell's bounds,
        ' with an empty caption.
        Dim sh As Excel.Worksheet, gR As Excel.Range

        On Error Resume Next

        gR = GLB.xlApp.Selection
        sh = gR.Worksheet
        If IsNothing(gR) Then Exit Sub
        If gR.Cells.Count > 65530 Then
            Comm.MSGTT("不能选择整行或整列", MsgBoxStyle.OkOnly, "方方格子")

            Exit Sub
        End If
        For Each rCel As Excel.Range In gR
            sh.OptionButtons().Add(rCel.Left, rCel.Top, rCel.Width, rCel.Height).Text = ""
        Next

    End Sub
#End Region

#Region "清空"
    ''' <summary>
    ''' Clears cells whose value, as trimmed text, is exactly "0". A numeric zero, including one
    ''' produced by a formula, matches; text such as "0.00" does not.
    ''' </summary>
    Sub btn_zero_clear() '清空0
        Dim r As Excel.Range, v1 As Object, rr As Excel.Range
        On Error Resume Next
        r = ExcelHelper.GetSelectionValid
        If IsNothing(r) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.Information, "方方格子")
            Exit Sub
        End If
        ' When undo is enabled, the range's values are saved before any change; the matching DoOK
        ' call after the loop closes that snapshot under a label.
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_RngValue(r)
        GLB.xlApp.ScreenUpdating = False
        For Each rr In r
            v1 = rr.Value
            If Not v1 Is Nothing Then
                If v1.ToString.Trim() = "0" Then rr.Value() = ""
            End If
        Next rr
        GLB.xlApp.ScreenUpdating = True
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("清空0值")
    End Sub
    ''' <summary>
    ''' Clears every non-empty cell whose value IsNumeric rejects. Numeric text such as "12" is
    ''' kept.
    ''' </summary>
    Sub btn_notnum_clear()  '清空非数字
        Dim r As Excel.Range, v1 As Object, rr As Excel.Range
        On Error Resume Next
        r = ExcelHelper.GetSelectionValid
        If IsNothing(r) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.Information, "方方格子")
            Exit Sub
        End If
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_RngValue(r)
        GLB.xlApp.ScreenUpdating = False
        For Each rr In r
            v1 = rr.Value
            If Not v1 Is Nothing Then
                If Not IsNumeric(v1) Then rr.Value = ""
            End If
        Next rr

        GLB.xlApp.ScreenUpdating = True
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("清空非数字")
    End Sub
    ''' <summary>
    ''' Clears every cell whose error check for evaluating to an error is set, which covers results
    ''' such as #DIV/0! or #N/A.
    ''' </summary>
    Sub btn_errV_clear()    '清空错误值
        Dim r As Excel.Range, rr As Excel.Range
        On Error Resume Next
        r = ExcelHelper.GetSelectionValid
        If IsNothing(r) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.Information, "方方格子")
            Exit Sub
        End If
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_RngValue(r)
        GLB.xlApp.ScreenUpdating = False
        For Each rr In r
            If rr.Errors(Excel.XlErrorChecks.xlEvaluateToError).Value Then
                rr.Value = ""
            End If
        Next rr
        GLB.xlApp.ScreenUpdating = True
        If Backup_Sheet.g_EnableUndo Then Backup_Sheet.Backup_DoOK("清空错误值")

    End Sub
#End Region

#Region "删除"
    ''' <summary>
    ''' Finds the completely empty rows within the selection, selects them so the user can see them,
    ''' and deletes them all at once after confirmation.
    ''' </summary>
    Sub del_blankRow_act()  '删空行
        Dim r As Excel.Range, r3 As Excel.Range, aR As Excel.Range

        On Error Resume Next

        r = GLB.xlApp.Selection
        If IsNothing(r) Then Exit Sub

        ' Whole rows are checked, limited to the used range, so a selection in one column still
        ' tests each row across its full used width.
        r3 = GLB.xlApp.Intersect(r.Worksheet.UsedRange, r.EntireRow)

        aR = Nothing
        For Each cR As Excel.Range In r3.Rows
            ' CountA of 0 means the row has no content at all.
            If Not CBool(GLB.xlApp.WorksheetFunction.CountA(cR)) Then
                If aR Is Nothing Then
                    aR = cR
                Else
                    ' The rows are gathered into one Union and deleted in a single call, so the
                    ' loop never runs over rows that have already shifted.
                    aR = GLB.xlApp.Union(aR, cR)
                End If
            End If
        Next
        If IsNothing(aR) Then
            Comm.MSGTT("选区内没有发现 空白行", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If
        aR.EntireRow.Select()
        If Comm.MSGTT("当前选中为空白行，确认删除 ?", MsgBoxStyle.YesNo, "方方格子") = MsgBoxResult.Yes Then
            aR.EntireRow.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Deletes every hidden row within the selection's used rows, after an OK/Cancel confirmation.
    ''' </summary>
    Sub del_hideRow_act()  '删隐藏行
        Dim r As Excel.Range, r3 As Excel.Range, aR As Excel.Range

        On Error Resume Next

        r = GLB.xlApp.Selection
        If IsNothing(r) Then Exit Sub

        r3 = GLB.xlApp.Intersect(r.Worksheet.UsedRange, r.EntireRow)

        aR = Nothing
        For Each cR As Excel.Range In r3.Rows
            If CBool(cR.EntireRow.Hidden) Then
                If aR Is Nothing Then
                    aR = cR
                Else
                    ' Gathered and deleted in one call, as for blank rows.
                    aR = GLB.xlApp.Union(aR, cR)
                End If
            End If
        Next
        If IsNothing(aR) Then
            Comm.MSGTT("选区内没有发现 隐藏行", MsgBoxStyle.OkOnly, "表格工具箱")
            Exit Sub
        End If
        ' Hidden rows cannot be shown selected, so the user confirms without seeing them.
        If Comm.MSGTT("危险操作，确定删除？", MsgBoxStyle.OkCancel, "注意!") = MsgBoxResult.Cancel Then Exit Sub
        aR.EntireRow.Delete()
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the comment of each cell in the selection. A cell without a
    ''' comment fails that call, which is passed over.
    ''' </summary>
    Sub del_comment_act()
        Dim r As Excel.Range, v As String
        On Error Resume Next
        r = ExcelHelper.GetSelectionValid
        If IsNothing(r) Then Exit Sub

        If Comm.MSGTT("危险操作，确定删除？", MsgBoxStyle.OkCancel, "注意!") = MsgBoxResult.Cancel Then Exit Sub

        For Each rr As Excel.Range In r.Cells
            rr.Comment.Delete()
        Next
    End Sub

    ''' <summary>
    ''' After confirmation, removes every hyperlink in the selection; the cell text stays.
    ''' </summary>
    Sub del_lnk_act()
        Dim r As Excel.Range

        On Error Resume Next
        r = GLB.xlApp.Selection
        If IsNothing(r) Then Exit Sub

        If Comm.MSGTT("危险操作，确定删除？", MsgBoxStyle.OkCancel, "注意!") = MsgBoxResult.Cancel Then Exit Sub

        r.Hyperlinks.Delete()

    End Sub

    ''' <summary>
    ''' After confirmation, deletes every shape whose top-left cell lies inside the selection.
    ''' Shapes that only reach into the selection from outside are kept.
    ''' </summary>
    Sub del_obj_act()
        Dim r As Excel.Range, sh As Excel.Worksheet, shp As Excel.Shape

        On Error Resume Next
        r = GLB.xlApp.Selection
        sh = r.Worksheet
        If IsNothing(r) Then Exit Sub

        If Comm.MSGTT("危险操作，确定删除？", MsgBoxStyle.OkCancel, "注意!") = MsgBoxResult.Cancel Then Exit Sub

        For Each shp In sh.Shapes
            ' The Then branch is empty, so only shapes that do intersect reach Delete in the Else
            ' branch.
            If GLB.xlApp.Intersect(shp.TopLeftCell, r) Is Nothing Then
            Else
                shp.Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same as the shape delete, but limited to form checkboxes anchored inside the selection.
    ''' </summary>
    Sub del_checkbox_act()
        Dim r As Excel.Range, sh As Excel.Worksheet, shp As Excel.Shape

        On Error Resume Next

        r = GLB.xlApp.Selection
        sh = r.Worksheet
        If IsNothing(r) Then Exit Sub

        If Comm.MSGTT("危险操作，确定删除？", MsgBoxStyle.OkCancel, "注意!") = MsgBoxResult.Cancel Then Exit Sub

        For Each shp In sh.Shapes
            If shp.Type = MsoShapeType.msoFormControl AndAlso shp.FormControlType = Excel.XlFormControl.xlCheckBox Then
                If GLB.xlApp.Intersect(shp.TopLeftCell, r) Is Nothing Then
                Else
                    shp.Delete()
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same as the shape delete, but limited to form option buttons anchored inside the selection.
    ''' </summary>
    Sub del_radio_act()
        Dim r As Excel.Range, sh As Excel.Worksheet, shp As Excel.Shape

        On Error Resume Next

        r = GLB.xlApp.Selection
        sh = r.Worksheet
        If IsNothing(r) Then Exit Sub

        If Comm.MSGTT("危险操作，确定删除？", MsgBoxStyle.OkCancel, "注意!") = MsgBoxResult.Cancel Then Exit Sub

        For Each shp In sh.Shapes
            If shp.Type = MsoShapeType.msoFormControl AndAlso shp.FormControlType = Excel.XlFormControl.xlOptionButton Then
                If GLB.xlApp.Intersect(shp.TopLeftCell, r) Is Nothing Then
                Else
                    shp.Delete()
                End If
            End If
        Next
    End Sub
#End Region

#Region "工作表类"
    ''' <summary>
    ''' Collects the visible worksheets whose used range holds no non-blank cell, reports how many,
    ''' and deletes them after confirmation. Hidden sheets are never collected.
    ''' </summary>
    Sub wk_delBlank_act()
        On Error GoTo L1
        Dim wb As Excel.Workbook, emptySheets As List(Of Excel.Worksheet)
        wb = GLB.xlApp.ActiveWorkbook
        If IsNothing(wb) Then Exit Sub
        emptySheets = New List(Of Excel.Worksheet)
        For Each ws As Excel.Worksheet In wb.Worksheets
            If ws.Visible = Excel.XlSheetVisibility.xlSheetVisible _
                And GLB.xlApp.WorksheetFunction.CountA(ws.UsedRange.Cells) = 0 Then
                emptySheets.Add(ws)
            End If
        Next ws
        If emptySheets.Count = 0 Then
            Comm.MSGTT("没有发现空白工作表", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If
        If Comm.MSGTT("发现空白工作表" + emptySheets.Count.ToString() + "张,确认删除?", MsgBoxStyle.YesNo, "确认删除") = MsgBoxResult.No Then
            Exit Sub
        End If
        ' From here on, errors go to L0, which turns alerts back on before falling through to the
        ' shared message at L1.
        On Error GoTo L0
        ' Alerts are off so Excel does not ask again for each sheet after the user has already
        ' confirmed.
        GLB.xlApp.DisplayAlerts = False
        For Each ws As Excel.Worksheet In emptySheets
            ws.Delete()
        Next ws
        GLB.xlApp.DisplayAlerts = True
        emptySheets.Clear()
        Comm.MSGTT("已删除", MsgBoxStyle.OkOnly, "方方格子")
        Exit Sub
L0:
        GLB.xlApp.DisplayAlerts = True
L1:
        Comm.MSGTT("发生错误: " + Err().Description, MsgBoxStyle.OkOnly, "方方格子")
    End Sub


#End Region

#Region "标记类"
    ''' <summary>
    ''' Marks repeated values in the selection with colours. The whole selection is first filled
    ''' with colour index 2. The first cell of each value is recorded by address; when the value
    ''' appears again, that first cell gets a random colour if it still has index 2, and every
    ''' repeat takes the first cell's colour. Values that appear only once keep index 2.
    ''' </summary>
    Sub area_tag_act()
        Dim r As Excel.Range, ir1, c1 As Excel.Range, sh As Excel.Worksheet, d As Dictionary(Of String, String), sv1 As String, ir2 As Excel.Range
        Dim rndGen As Random, sv2 As String, lg As Integer

        On Error Resume Next

        r = ExcelHelper.GetSelectionValid()
        If IsNothing(r) Then
            Comm.MSGTT("请选择有效区域", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        sh = r.Worksheet

        d = New Dictionary(Of String, String)()
        d = CreateObject("scripting.dictionary")
        r.Interior.ColorIndex = 2
        ' Seeded from the current second, so runs within the same second give the same colours.
        rndGen = New Random(Now.Second)

        For Each ir1 In r
            ' Values are keyed by their string form, so the number 5 and the text "5" count as the
            ' same value.
            sv1 = ir1.Value
            If Not (sv1 Is Nothing) Then
                If d.ContainsKey(sv1) Then

                    c1 = sh.Range(d(sv1))
                    If c1.Interior.ColorIndex = 2 Then
                        ' Each channel is drawn from 10 to 254, since Next excludes its upper
                        ' bound.
                        lg = RGB(rndGen.Next(10, 255), rndGen.Next(10, 255), rndGen.Next(10, 255))
                        c1.Interior.Color = lg
                    Else
                        lg = c1.Interior.Color
                    End If
                    ir1.Interior.Color = lg
                Else
                    d.Add(sv1, ir1.Address)
                End If
            End If
        Next


        Comm.MSGTT("已完成标记", MsgBoxStyle.OkOnly, "方方格子")
    End Sub
#End Region

#Region "其他"
    ''' <summary>
    ''' Writes the name of every worksheet down the column below a cell the user picks. Each name is
    ''' linked to cell A1 of its sheet, and the column is then autofitted. Backup_File before the
    ''' loop and Backup_DoOK after it bracket the change.
    ''' </summary>
    Sub btn_ws_list()
        Dim wb As Excel.Workbook, ws1 As Excel.Worksheet, ws As Excel.Worksheet, rc As Excel.Range, r_tmp As Excel.Range, icou As Integer

        On Error Resume Next

        rc = GLB.xlApp.InputBox("请选择存放区域", "工作表目录",,,,,, 8)
        If rc Is Nothing Then Exit Sub

        rc = rc.Cells(1, 1)
        wb = GLB.xlApp.ActiveWorkbook
        ws1 = GLB.xlApp.ActiveSheet
        icou = 0
        Backup_Sheet.Backup_File(Nothing)
        For Each ws In wb.Worksheets
            r_tmp = rc.Offset(icou, 0)
            ' The text format keeps a name such as 001 as typed, instead of letting Excel turn it
            ' into a number.
            r_tmp.NumberFormat = "@" '全为字符
            r_tmp.Value = ws.Name
            ' The sheet name is quoted in the SubAddress so that names with spaces still resolve.
            ws1.Hyperlinks.Add(Anchor:=r_tmp, Address:="", SubAddress:="'" & ws.Name & "'!A1", TextToDisplay:=ws.Name)

            icou = icou + 1

        Next
        ws1.Range(rc, rc.Offset(icou - 1, 0)).Columns.AutoFit()


        Backup_Sheet.Backup_DoOK("工作表目录")
    End Sub

    ''' <summary>
    ''' Saves every worksheet of the active workbook as its own .xlsx file. The files go into a new
    ''' folder on the desktop or next to the workbook, and the folder is then opened in Explorer.
    ''' </summary>
    Sub wk_split_act()  '以表拆分
        Dim r As Excel.Range, rWX As Excel.Workbook, ws As Excel.Worksheet

        Dim sv As String, dlg As MyMsgBox, strsave$

        On Error Resume Next

        rWX = GLB.xlApp.ActiveWorkbook
        r = GLB.xlApp.Selection
        If IsNothing(r) Then Exit Sub

        strsave = ""
        dlg = New MyMsgBox
        If dlg.ShowDlg("保存路径", "请点击选择保存路径(共两种): 桌面、当前路径", "桌面", "当前路径", "") = System.Windows.Forms.DialogResult.OK Then
            ' m_Select is 1 for the desktop and 2 for the workbook's folder; 3 leaves.
            Select Case dlg.m_Select
                Case 1
                    strsave = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Case 2
                    strsave = rWX.Path
                Case 3
                    Exit Sub
            End Select
        Else
            Exit Sub
        End If
        ' A workbook that was never saved has an empty Path, so it falls back to the desktop.
        If strsave = "" Then
            strsave = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        End If
        If Not strsave.Last = "\" And Not strsave.Last = "/" Then
            strsave &= "\"
        End If
        sv = rWX.Name
        If sv.Length > 20 Then sv = sv.Substring(0, 20)
        ' The folder name is up to 20 characters of the workbook name, a space, and the time in
        ' yyyy-MM-dd HH-mm-ss form. Hyphens stand in the time because colons are not allowed in
        ' Windows file names.
        strsave = IO.Path.Combine(strsave, sv & Now.ToString(" yyyy-MM-dd HH-mm-ss"))

        If Not IO.Directory.Exists(strsave) Then
            IO.Directory.CreateDirectory(strsave)
        End If

        GLB.xlApp.ScreenUpdating = False
        Dim wZZ As Excel.Workbook
        For Each ws In rWX.Worksheets
            wZZ = GLB.xlApp.Workbooks.Add
            ' Copying before the new workbook's first sheet puts the copied sheet at the front;
            ' the file is named after that sheet.
            ws.Copy(wZZ.Worksheets(1))
            wZZ.SaveAs(IO.Path.Combine(strsave, ws.Name & ".xlsx"), AccessMode:=Excel.XlSaveAsAccessMode.xlNoChange)
            wZZ.Close()
        Next
        GLB.xlApp.ScreenUpdating = True
        If IO.Directory.Exists(strsave) Then
            Process.Start("Explorer.exe", strsave)
        End If
    End Sub
    ''' <summary>
    ''' Like the split command, but saves only the sheet that holds the selection, into the same
    ''' kind of timestamped folder.
    ''' </summary>
    Sub wk_saveAs_act() '保存为
        Dim r As Excel.Range, rWX As Excel.Workbook, ws As Excel.Worksheet, wZZ As Excel.Workbook

        Dim sv As String, dlg As MyMsgBox, strsave$

        On Error Resume Next

        rWX = GLB.xlApp.ActiveWorkbook
        r = GLB.xlApp.Selection
        If IsNothing(r) Then Exit Sub

        strsave = ""
        dlg = New MyMsgBox
        If dlg.ShowDlg("保存路径", "请点击选择保存路径(共两种): 桌面、当前路径", "桌面", "当前路径", "") = System.Windows.Forms.DialogResult.OK Then
            Select Case dlg.m_Select
                Case 1
                    strsave = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Case 2
                    strsave = rWX.Path
                Case 3
                    Exit Sub
            End Select
        Else
            Exit Sub
        End If
        If strsave = "" Then
            strsave = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        End If
        If Not strsave.Last = "\" And Not strsave.Last = "/" Then
            strsave &= "\"
        End If
        sv = rWX.Name
        If sv.Length > 20 Then sv = sv.Substring(0, 20)
        strsave = IO.Path.Combine(strsave, sv & Now.ToString(" yyyy-MM-dd HH-mm-ss"))

        If Not IO.Directory.Exists(strsave) Then
            IO.Directory.CreateDirectory(strsave)
        End If

        GLB.xlApp.ScreenUpdating = False
        ws = r.Worksheet
        wZZ = GLB.xlApp.Workbooks.Add()
        ws.Copy(wZZ.Worksheets(1))
        wZZ.SaveAs(IO.Path.Combine(strsave, ws.Name & ".xlsx"), AccessMode:=Excel.XlSaveAsAccessMode.xlNoChange)
        wZZ.Close()
        GLB.xlApp.ScreenUpdating = True
        If IO.Directory.Exists(strsave) Then
            Process.Start("Explorer.exe", strsave)
        End If
    End Sub
    '工作表 取消隐藏
    Sub wk_unhide_act()
        ' Makes every hidden and every very hidden worksheet of the active workbook visible. Very
        ' hidden sheets cannot be shown from Excel's own Unhide dialog.
        Dim ws As Excel.Worksheet, wb As Excel.Workbook

        On Error Resume Next

        wb = GLB.xlApp.ActiveWorkbook
        If IsNothing(wb) Then Exit Sub

        For Each ws In wb.Worksheets
            If ws.Visible = Excel.XlSheetVisibility.xlSheetHidden Or ws.Visible = Excel.XlSheetVisibility.xlSheetVeryHidden Then
                ws.Visible = Excel.XlSheetVisibility.xlSheetVisible
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hides the sheet that holds the selection.
    ''' </summary>
    Sub wk_hide_act()   '工作表 隐藏
        Dim r As Excel.Range

        On Error Resume Next

        r = GLB.xlApp.Selection

        If IsNothing(r) Then Exit Sub
        r.Worksheet.Visible = Excel.XlSheetVisibility.xlSheetHidden
    End Sub

    ''' <summary>
    ''' Adds a worksheet after the last one and copies the current selection to its A1.
    ''' </summary>
    Sub wk_new_act()    '新建工作表
        Dim r As Excel.Range, ws As Excel.Worksheet, wb As Excel.Workbook

        On Error Resume Next

        r = GLB.xlApp.Selection
        wb = GLB.xlApp.ActiveWorkbook
        If IsNothing(r) Then Exit Sub

        ' The second argument of Worksheets.Add is After, so the new sheet lands at the end.
        ws = wb.Worksheets.Add(, wb.Worksheets(wb.Worksheets.Count))

        r.Copy(ws.Cells(1, 1))

    End Sub

    ''' <summary>
    ''' Copies the selection's sheet to the end of the active workbook.
    ''' </summary>
    Sub wk_copy_act()   '工作表 复制
        Dim r As Excel.Range, ws As Excel.Worksheet, wb As Excel.Workbook

        On Error Resume Next
        r = GLB.xlApp.Selection
        wb = GLB.xlApp.ActiveWorkbook
        If IsNothing(r) Then Exit Sub

        ws = r.Worksheet
        ws.Copy(, wb.Worksheets(wb.Worksheets.Count))
    End Sub
    ''' <summary>
    ''' Deletes the selection's sheet. It refuses when the workbook has only one worksheet, and asks
    ''' first when the sheet holds any data.
    ''' </summary>
    Sub wk_del_act()    '工作表 删除
        Dim r As Excel.Range, ws As Excel.Worksheet, wb As Excel.Workbook

        On Error Resume Next

        r = GLB.xlApp.Selection
        wb = GLB.xlApp.ActiveWorkbook
        If IsNothing(r) Then Exit Sub

        If Not wb.Worksheets.Count > 1 Then
            Comm.MSGTT("工作簿中至少需要保留一个工作表", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        ws = r.Worksheet
        If GLB.xlApp.WorksheetFunction.CountA(ws.UsedRange.Cells) > 0 Then
            If Comm.MSGTT("要删除的工作表中可能存在数据。如果要永久删除这些数据，请按" & """" & "是" & """", MsgBoxStyle.YesNo, "方方格子") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' Alerts are off so Excel's own delete prompt does not follow the confirmation already
        ' given.
        GLB.xlApp.DisplayAlerts = False
        ws.Delete()

        GLB.xlApp.DisplayAlerts = True
    End Sub

#End Region


#Region "公式"

    ''' <summary>
    ''' Opens the formula search form modeless.
    ''' </summary>
    Sub btn_formula_find()  '公式查找
        Dim frm As New Form_FormualFind

        frm.Show()
    End Sub
    ''' <summary>
    ''' Opens the formula count form modeless.
    ''' </summary>
    Sub btn_formula_count() '公式统计

        Dim frm As New Form_FormulaCount

        frm.Show()
    End Sub
#End Region

End Module
