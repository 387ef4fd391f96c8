Imports System.IO
Imports Forms = System.Windows.Forms
Imports U = VelnoMex.usal
Imports Microsoft.Office.Core

''' <summary>The cell, range and sheet jobs of usal, run on a selection as the ribbon runs them.</summary>
Public Class CellSheetJobsTests

    ''' <summary>
    ''' Selects the address first, because every job works on the current selection. Then it hands
    ''' the job and the button answers, in order, to Ui.Answering; the tests search the returned
    ''' strings for the job's messages.
    ''' </summary>
    Private Shared Function Run(h As Host, address As String, job As Action, ParamArray buttons As String()) As List(Of String)
        h.Sel(address)
        Return Ui.Answering(job, buttons)
    End Function

    ' One row of values.
    Private Shared Function Row(ParamArray v As Object()) As Object()
        ' The ParamArray comes in as one array, and wrapping it once more gives a single row. For
        ' example, Row(1, 2) gives {{1, 2}}, one row of two cells.
        Return New Object() {v}
    End Function

    ' One value a row.
    Private Shared Function Col(ParamArray v As Object()) As Object()
        ' Each value is wrapped in its own one-element array, so Col(1, 2) gives {{1}, {2}}, two
        ' rows of one cell.
        Return v.Select(Function(x) CObj(New Object() {x})).ToArray()
    End Function

    <Fact>
    Public Sub Rmb_WritesYuanJiaoFen_Zheng_Fu_AndAllFenDigits()
        ' The values cover a zero jiao (12.05 gives 零伍分), a zero fen (12.3 ends in 整), a negative
        ' (负), no yuan part (0.91), an amount below one fen (0.001 gives an empty cell) and text,
        ' which is left as it is.
        Dim h As New Host(Col(12.05, 12.3, -3.1, 12.41, 0.91, 0.001, "x"))
        Run(h, "A1:A7", AddressOf U.area_ToRMB_act)
        Assert.Equal({"壹拾贰元零伍分", "壹拾贰元叁角整", "负叁元壹角整", "壹拾贰元肆角壹分", "玖角壹分", "", "x"}, h.Texts("A1:A7").Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub RealRound_HalvesGoAwayFromZero_CancelLeavesCells()
        Dim h As New Host(Row(2.5, -2.5, 0.125, "t"))
        ' An input answer of False stands for a cancelled input box, so C1 must keep 0.125.
        ' Answers are queued before each run and used in order.
        h.App.InputAnswers.Enqueue(False)
        Run(h, "A1:D1", AddressOf U.area_realRound_act)
        Assert.Equal(0.125, h.Sheet.Range("C1").Value)
        h.App.InputAnswers.Enqueue("0")
        Run(h, "A1:B1", AddressOf U.area_realRound_act)
        h.App.InputAnswers.Enqueue("2")
        Run(h, "C1:D1", AddressOf U.area_realRound_act)
        ' 0.125 is exact in binary, so going to 0.13 (not 0.12), and -2.5 going to -3 (not -2),
        ' shows that halves round away from zero rather than to even.
        Assert.Equal({3.0, -3.0, 0.13}, {h.Sheet.Range("A1").Value, h.Sheet.Range("B1").Value, h.Sheet.Range("C1").Value})
        Assert.Equal({"3", "-3", "0.13", "t"}, h.Texts("A1:D1")(0))
    End Sub

    <Fact>
    Public Sub FormulaText_Values_AndNumberText_Conversions()
        ' A1 holds text that becomes the formula =1+2. B1's formula becomes text and C1's formula
        ' becomes its value. D1's number becomes text and E1's '8 text becomes a number.
        Dim h As New Host(Row("1+2", "=2*3", "=1+1", 7, "'8"))
        Run(h, "A1", AddressOf U.area_Text2Formc_act)
        Run(h, "B1", AddressOf U.area_Formc2Text_act)
        Run(h, "C1", AddressOf U.area_onlyValue_act)
        Assert.Equal("=1+2", h.Sheet.Range("A1").Formula)
        Assert.Equal({"3", "=2*3", "2"}, h.Texts("A1:C1")(0).Take(3))
        Assert.False(CBool(h.Sheet.Range("B1").HasFormula) OrElse CBool(h.Sheet.Range("C1").HasFormula))
        Run(h, "D1", AddressOf U.area_num2str_act)
        Run(h, "E1", AddressOf U.area_str2num_act)
        Assert.Equal("7", h.Sheet.Range("D1").Value)
        Assert.Equal(8.0, h.Sheet.Range("E1").Value)
        ' A selection outside the used range gets the job's message.
        Assert.Contains("请选择有效区域", Run(h, "H9", AddressOf U.area_ToRMB_act, "OK").Single())
    End Sub

    <Fact>
    Public Sub Merge_JoinsEqualRunsDownEachColumn_UnmergeFillsEveryCell()
        ' Column A has runs a,a and b,b,b. Column B has 1,1 then 2 then 1,1; the lone 2 stays one
        ' cell, and the two runs of 1 stay apart because they do not touch.
        Dim h As New Host({"a", 1}, {"a", 1}, {"b", 2}, {"b", 1}, {"b", 1})
        Run(h, "A1:B5", AddressOf U.area_merge_act)
        Assert.Equal({"$A$1:$A$2", "$A$3:$A$5", "$B$1:$B$2", "$B$3", "$B$4:$B$5"},
                     {"A1", "A3", "B1", "B3", "B4"}.Select(Function(a) h.Sheet.Range(a).MergeArea.Address))
        Run(h, "A1:B5", AddressOf U.area_unmerge_act)
        Assert.False(CBool(h.Sheet.Range("A1:B5").MergeCells))
        ' Unmerging writes the merged value into every cell, not only the top-left one.
        Assert.Equal({"a", "a", "b", "b", "b"}, h.Texts("A1:A5").Select(Function(r) r(0)))
        Assert.Equal({"1", "1", "2", "1", "1"}, h.Texts("B1:B5").Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub Hide_HideOther_Unhide()
        Dim h As New Host(Col(1))
        Dim rowH = Function(a As String) CBool(h.Sheet.Range(a).EntireRow.Hidden)
        Dim colH = Function(a As String) CBool(h.Sheet.Range(a).EntireColumn.Hidden)
        Run(h, "B2", AddressOf U.area_hide_act)
        ' Hiding from one cell hides both its entire row and its entire column.
        Assert.True(rowH("2:2") AndAlso colH("B:B"))
        Run(h, "C3:D4", AddressOf U.area_hideOther_act)
        ' Everything outside C3:D4 is hidden, up to the last column XFD and the last row 1048576,
        ' while rows 3 to 4 and columns C to D stay visible.
        Assert.Equal({True, True, False, True, True, False, True, True},
                     {rowH("1:1"), rowH("5:5"), rowH("3:4"), colH("A:A"), colH("E:E"), colH("C:D"), colH("XFD:XFD"), rowH("1048576:1048576")})
        Run(h, "C3", AddressOf U.area_unhide_act)
        ' Unhiding from a single cell shows rows and columns again far from it, such as row 9 and
        ' column E.
        Assert.DoesNotContain(True, {rowH("1:1"), rowH("2:2"), rowH("9:9"), colH("B:B"), colH("E:E")})
    End Sub

    <Fact>
    Public Sub CopyView_LeavesHiddenRowsOut_PasteView_SkipsHiddenRows_AlsoFromOneCell()
        Dim h As New Host({"a", 1}, {"b", 2}, {"c", 3})
        ' With row 2 hidden, the copy to D1 must pack the visible rows 1 and 3 into D1:E2.
        h.Sheet.Range("2:2").EntireRow.Hidden = True
        h.App.InputAnswers.Enqueue("D1")
        Run(h, "A1:B3", AddressOf U.area_copyview_act)
        Assert.Equal({"a", "1", "c", "3"}, h.Texts("D1:E2").SelectMany(Function(r) r))
        ' Row 2 is shown again so all three source rows are pasted. Hiding row 12 makes the paste
        ' put a,1 in row 11, skip row 12 and continue with b,2 and c,3 in rows 13 and 14.
        h.Sheet.Range("2:2").EntireRow.Hidden = False
        h.Sheet.Range("12:12").EntireRow.Hidden = True
        h.App.InputAnswers.Enqueue("G11")
        Run(h, "A1:B3", AddressOf U.area_pasteview_act)
        Assert.Equal({"a", "1", "", "", "b", "2", "c", "3"}, h.Texts("G11:H14").SelectMany(Function(r) r))
        h.App.InputAnswers.Enqueue("J1")
        ' A one-cell selection is pasted on its own, so J1 gets B3's value 3.
        Run(h, "B3", AddressOf U.area_pasteview_act)
        Assert.Equal(3.0, h.Sheet.Range("J1").Value)
    End Sub

    <Fact>
    Public Sub InsertComment_FromAColumn_KeepsAnExistingOne_AndWantsOneColumn()
        Dim h As New Host({"", "n1"}, {"", "n2"}, {"", "n3"})
        ' A2 already has a comment, which the job must keep instead of overwriting with n2.
        h.Sheet.Range("A2").AddComment("old")
        ' B1 is the answer to where the comment texts are read from, so A1 and A3 get n1 and n3.
        h.App.InputAnswers.Enqueue("B1")
        Run(h, "A1:A3", AddressOf U.insert_Comment_act)
        Assert.Equal({"n1", "old", "n3"}, {"A1", "A2", "A3"}.Select(Function(a) h.Sheet.Range(a).Comment.Text()))
        Assert.Contains("只能选择单列", Run(h, "A1:B2", AddressOf U.insert_Comment_act, "OK").Single())
    End Sub

    <Fact>
    Public Sub Series_NumberMergedBlocksOnce_AndControlsGoInEachCell()
        Dim h As New Host()
        ' A2:A3 is merged, so each series numbers the block once, at A2. A3 stays empty and the
        ' count goes on at A4.
        h.Sheet.Range("A2:A3").Merge()
        For Each t In {Tuple.Create("A1:A5", New Action(AddressOf U.insert_rome_act), "I,II,,III,IV"),
                       Tuple.Create("A1:A5", New Action(AddressOf U.insert_ABC_act), "A,B,,C,D"),
                       Tuple.Create("A1:A5", New Action(AddressOf U.insert_Number_act), "1,2,,3,4")}
            ' Each run rewrites A1:A5 over the previous series, so every expected string stands
            ' alone.
            Run(h, t.Item1, t.Item2)
            Assert.Equal(t.Item3, String.Join(",", h.Texts("A1:A5").Select(Function(r) r(0))))
        Next
        Run(h, "C1:D2", AddressOf U.insert_checkbox_act)
        Run(h, "E1", AddressOf U.insert_radio_act)
        Dim sh = h.Sheet.Shapes.Cast(Of Shape)()
        ' Check boxes go into every cell of C1:D2, row by row, which gives the expected order C1,
        ' D1, C2, D2.
        Assert.Equal({"$C$1", "$D$1", "$C$2", "$D$2"}, sh.Where(Function(s) s.FormControlType = XlFormControl.xlCheckBox).Select(Function(s) s.TopLeftCell.Address))
        Assert.Equal("$E$1", sh.Single(Function(s) s.FormControlType = XlFormControl.xlOptionButton).TopLeftCell.Address)
    End Sub

    <Fact>
    Public Sub Clear_Zero_NotNumber_AndErrorCells()
        Dim h As New Host(Row(0, "0", 5, "x", "=1/0", "=1+1"))
        ' The zero clear empties both the number 0 and the text "0", while keeping 5.
        Run(h, "A1:C1", AddressOf U.btn_zero_clear)
        ' The not-number clear empties "x" but keeps 5 in C1.
        Run(h, "C1:D1", AddressOf U.btn_notnum_clear)
        ' The error clear empties =1/0 and keeps =1+1, which shows 2.
        Run(h, "E1:F1", AddressOf U.btn_errV_clear)
        Assert.Equal({"", "", "5", "", "", "2"}, h.Texts("A1:F1")(0))
    End Sub

    <Fact>
    Public Sub Delete_BlankAndHiddenRows_CommentsLinksAndObjects()
        Dim h As New Host(Col("a", "", "c", "d", "e"))
        ' The Yes answer confirms the delete, and the blank row 2 is removed so the rest move up.
        Run(h, "A1:A5", AddressOf U.del_blankRow_act, "Yes")
        Assert.Equal({"a", "c", "d", "e"}, h.Texts("A1:A4").Select(Function(r) r(0)))
        ' Row 2 now holds "c", so deleting hidden rows leaves a, d, e. A second run finds none and
        ' says so.
        h.Sheet.Range("2:2").EntireRow.Hidden = True
        Assert.Contains("删除", Run(h, "A1:A4", AddressOf U.del_hideRow_act, "OK").Single())
        Assert.Equal({"a", "d", "e"}, h.Texts("A1:A3").Select(Function(r) r(0)))
        Assert.Contains("没有发现 隐藏行", Run(h, "A1:A3", AddressOf U.del_hideRow_act, "OK").Single())
        h.Sheet.Range("A1").AddComment("c")
        h.Sheet.Hyperlinks.Add(h.Sheet.Range("A2"), "", "'Sheet1'!A1", , "go")
        Run(h, "A1:A2", AddressOf U.del_comment_act, "OK")
        Run(h, "A1:A2", AddressOf U.del_lnk_act, "OK")
        Assert.Null(h.Sheet.Range("A1").Comment)
        Assert.Equal(0, h.Sheet.Hyperlinks.Count)
        Dim cb = h.Sheet.CheckBoxes().Add(0, 0, 10, 10)
        h.Sheet.OptionButtons().Add(0, 0, 10, 10)
        h.Sheet.Shapes.AddLine(1, 1, 20, 20)
        ' Only check boxes go. The option button, also a form control, and the line stay in order.
        Run(h, "A1", AddressOf U.del_checkbox_act, "OK")
        Assert.Equal(New MsoShapeType() {MsoShapeType.msoFormControl, MsoShapeType.msoLine}, h.Sheet.Shapes.Cast(Of Shape)().Select(Function(s) s.Type).ToArray())
        Run(h, "A1", AddressOf U.del_radio_act, "OK")
        ' Cancel on the object delete keeps the line, and OK then removes it.
        Run(h, "A1", AddressOf U.del_obj_act, "Cancel")
        Assert.Equal(MsoShapeType.msoLine, h.Sheet.Shapes.Cast(Of Shape)().Single().Type)
        Run(h, "A1", AddressOf U.del_obj_act, "OK")
        Assert.Equal(0, h.Sheet.Shapes.Count)
    End Sub

    <Fact>
    Public Sub Tag_ColoursRepeatedValuesAlike()
        ' A1 and C1 share "a". A2 holds the number 1 and B2 the text "1", which are tagged alike.
        ' B1 and C2 are unique values.
        Dim h As New Host({"a", "b", "a"}, {1, "1", "c"})
        Run(h, "A1:C2", AddressOf U.area_tag_act, "OK")
        Dim col = Function(a As String) CDbl(h.Sheet.Range(a).Interior.Color)
        Assert.Equal(col("A1"), col("C1"))
        Assert.Equal(col("A2"), col("B2"))
        Assert.NotEqual(col("A1"), col("A2"))
        ' Values that occur only once get ColorIndex 2 instead of a shared colour.
        Assert.Equal({2, 2}, {h.Sheet.Range("B1").Interior.ColorIndex, h.Sheet.Range("C2").Interior.ColorIndex})
    End Sub

    <Fact>
    Public Sub Split_And_SaveAs_WriteOneFilePerSheet_InTheWorkbooksFolder()
        Dim h As New Host(Col("a"))
        ' After the sheet is added, h.Sheet is the new sheet; the later check that Sheet2.xlsx
        ' holds "b" depends on this.
        h.App.ActiveWorkbook.Worksheets.Add(After:=h.Sheet)
        h.Sheet.Range("A1").Value = "b"
        Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' The workbook is saved into a fresh temporary folder so that "当前路径" (its path) points to
        ' a known, empty place.
        h.App.ActiveWorkbook.SaveAs(Path.Combine(dir, "Book.xlsx"))
        Dim texts = Run(h, "A1", AddressOf U.wk_split_act, "当前路径")
        Assert.Contains("请点击选择保存路径", texts.Single())
        ' The search covers subfolders, and Book.xlsx itself is left out, so only the files
        ' written by the split are counted.
        Dim files = Directory.GetFiles(dir, "*.xlsx", SearchOption.AllDirectories).Where(Function(f) Path.GetFileName(f) <> "Book.xlsx").ToList()
        Assert.Equal({"Sheet1.xlsx", "Sheet2.xlsx"}, files.Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Dim wb = h.App.Workbooks.Open(files.Single(Function(f) f.EndsWith("Sheet2.xlsx")))
        Assert.Equal("b", CType(wb.Worksheets(1), Worksheet).Range("A1").Value)
        wb.Close()
        ' Opening and closing Sheet2.xlsx must leave only the test workbook open, so the split
        ' does not leave its own copies open.
        Assert.Single(h.App.Workbooks.Cast(Of Workbook)())
        Directory.Delete(dir, True) : Directory.CreateDirectory(dir)
        h.App.ActiveWorkbook.SaveAs(Path.Combine(dir, "Book.xlsx"))
        ' Save-as writes only the active sheet, so Sheet1 is activated and a lone Sheet1.xlsx is
        ' expected.
        CType(h.App.ActiveWorkbook.Worksheets(1), Worksheet).Activate()
        Run(h, "A1", AddressOf U.wk_saveAs_act, "当前路径")
        Assert.Equal({"Sheet1.xlsx"}, Directory.GetFiles(dir, "*.xlsx", SearchOption.AllDirectories).Select(Function(f) Path.GetFileName(f)).Where(Function(f) f <> "Book.xlsx"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub Sheets_List_New_Copy_Hide_Unhide_DeleteBlank_Delete()
        Dim h As New Host(Col("x"))
        Dim wb = h.App.ActiveWorkbook
        ' C2 is where the list of sheets goes; each entry is a hyperlink to its sheet.
        h.App.InputAnswers.Enqueue("C2")
        Run(h, "A1", AddressOf U.btn_ws_list)
        Assert.Equal("'Sheet1'!A1", h.Sheet.Range("C2").Hyperlinks(1).SubAddress)
        Run(h, "A1", AddressOf U.wk_new_act)
        Assert.Equal({"Sheet1", "Sheet2"}, wb.Worksheets.Cast(Of Worksheet)().Select(Function(s) s.Name))
        ' The new sheet is expected to hold the active sheet's "x".
        Assert.Equal("x", CType(wb.Worksheets(2), Worksheet).Range("A1").Value)
        Run(h, "A1", AddressOf U.wk_copy_act)
        ' The copy is made from the active Sheet2 and named "Sheet2 (2)". Hide and unhide then act
        ' on it as the active sheet.
        Assert.Equal("Sheet2 (2)", CType(wb.Worksheets(3), Worksheet).Name)
        Run(h, "A1", AddressOf U.wk_hide_act)
        Assert.Equal(XlSheetVisibility.xlSheetHidden, CType(wb.Worksheets(3), Worksheet).Visible)
        Run(h, "A1", AddressOf U.wk_unhide_act)
        Assert.Equal(XlSheetVisibility.xlSheetVisible, CType(wb.Worksheets(3), Worksheet).Visible)
        ' An empty fourth sheet is added so the blank-sheet delete finds exactly one. Yes confirms
        ' the delete and OK dismisses the report.
        wb.Worksheets.Add(After:=wb.Worksheets(3))
        Dim said = Run(h, "A1", AddressOf U.wk_delBlank_act, "Yes", "OK")
        Assert.Contains("发现空白工作表1张", said(0))
        Assert.Equal(3, wb.Worksheets.Count)
        Run(h, "A1", AddressOf U.wk_del_act, "Yes")
        Assert.Equal(2, wb.Worksheets.Count)
    End Sub

    <Fact>
    Public Sub SumColor_FormulaFind_AndFormulaCount_Forms()
        Dim h As New Host({1, 2, "t"}, {4, "=1/0", "=A1+A2"})
        ' 255 fills A1:A2 red, so their numbers 1 and 4 sum to 5 over 2 cells. The unfilled cells
        ' count only numbers: B1's 2 plus C2's 5 gives 7 over 2, with the text and the error left
        ' out.
        h.Sheet.Range("A1:A2").Interior.Color = 255
        h.Sel("A1:C2")
        Dim f As New VelnoMex.AreaSumColor_Form
        f.Show()
        f.Button1.PerformClick()
        Assert.Equal({"RGB(255,0,0)|5|2", "无填充|7|2"}, f.ListView1.Items.Cast(Of Forms.ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of Forms.ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))))
        f.Close()
        Dim ff As New VelnoMex.Form_FormualFind
        ff.Show()
        Assert.Equal({"B2 =1/0", "C2 =A1+A2"}, ff.ListView1.Items.Cast(Of Forms.ListViewItem)().Select(Function(i) i.Text & " " & i.SubItems(1).Text))
        ' Selecting a list item selects its cell in the sheet, here C2.
        ff.ListView1.Items(1).Selected = True
        Assert.Equal("$C$2", CType(h.App.Selection, Range).Address)
        ff.Close()
        Dim fc As New VelnoMex.Form_FormulaCount
        fc.Show()
        ' With formulas only in B2 and C2, and B2 giving an error, the two boxes are expected to
        ' read 2 and 1.
        Assert.Equal({"2", "1"}, {fc.TextBox1.Text, fc.TextBox2.Text})
        fc.Close()
    End Sub

End Class
