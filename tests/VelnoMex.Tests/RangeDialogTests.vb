Imports Forms = System.Windows.Forms

''' <summary>The range dialogs the ribbon opens with New X : X.Show(): each set as a user would and its 确定 pressed.</summary>
Public Class RangeDialogTests

    ''' <summary>Types an address into a range box, as the user does.</summary>
    Private Shared Sub Type(box As VelnoMex.Textbox_rng, text As String)
        ' The first TextBox inside the range box's control tree takes the address.
        Ui.AllControls(box).OfType(Of Forms.TextBox)().First().Text = text
    End Sub

    ''' <summary>Presses a button and closes the message boxes it shows; returns their texts.</summary>
    Private Shared Function Press(b As Forms.Button) As String
        ' With no buttons to press, Answering closes each dialog it finds and keeps its text, so
        ' "" means no message appeared.
        Return String.Join(" / ", Ui.Answering(Sub() b.PerformClick()))
    End Function

    ''' <summary>A range's display texts, rows joined by "|", cells by ",".</summary>
    Private Shared Function Flat(h As Host, address As String) As String
        ' Rows a,b and c,d become "a,b|c,d".
        Return String.Join("|", h.Texts(address).Select(Function(r) String.Join(",", r)))
    End Function

    <Fact>
    Public Sub AreaTS_PutsTheValuesReadRowByRowIntoRowsOfN_LastRowShort_OrIntoColumnsOfN()
        Dim h As New Host({"a", "b", "c"}, {"d", "e", "f"})
        h.Sel("A1:C2")
        Dim f As New VelnoMex.AreaTS_Form : f.Show()
        Type(f.Textbox_rng2, "E1") : f.TextBox_Num1.Text = "4"
        ' The values are read row by row as a..f and put into rows of 4 from E1, giving a,b,c,d
        ' then e,f with the last row short.
        Assert.Equal("", Press(f.Button1))
        Assert.Equal("a,b,c,d|e,f,,", Flat(h, "E1:H2"))
        ' In column mode, E4 gets a,b,c,d downwards and F4 gets e,f, while the source A1:C2 stays
        ' unchanged.
        f.RadioButton2.Checked = True
        Type(f.Textbox_rng2, "E4")
        Press(f.Button1)
        Assert.Equal("a,e|b,f|c,|d,", Flat(h, "E4:F7"))
        Assert.Equal("a,b,c|d,e,f", Flat(h, "A1:C2"))
        f.Close()
    End Sub

    <Fact>
    Public Sub AreaMergeRow_JoinsEachRowsTextsWithTheSeparatorAndMergesTheRow()
        Dim h As New Host({"张三", "", "男"}, {"李四", 25, "女"})
        h.Sel("A1:C2")
        Dim f As New VelnoMex.AreaMergeRow_Form : f.Show()
        f.TextBox1.Text = "-"
        Press(f.Button1)
        ' The empty B1 is skipped, giving 张三-男, and the number 25 joins as text. The joined text
        ' lands in the row's first cell.
        Assert.Equal("张三-男,,|李四-25-女,,", Flat(h, "A1:C2"))
        ' Each row is merged on its own across A:C, not the two rows together.
        Assert.Equal("$A$1:$C$1", h.Sheet.Range("B1").MergeArea.Address)
        Assert.Equal("$A$2:$C$2", h.Sheet.Range("A2").MergeArea.Address)
        f.Close()
    End Sub

    <Fact>
    Public Sub AreaEncode_EncryptsTheTexts_AWrongPasswordLeavesThemAndSaysSo_TheRightOneDecrypts()
        Dim h As New Host({"甲乙", 12}, {"", "x y"})
        h.Sel("A1:B2")
        Dim f As New VelnoMex.AreaEncode_Form : f.Show()
        f.TextBox1.Text = "k1"
        Press(f.Button1)
        Dim enc = Flat(h, "A1:B2")
        Assert.DoesNotContain("甲乙", enc)
        Assert.Equal("甲乙", New VelnoMex.Simple3Des("k1").DecryptData(h.Texts("A1")(0)(0)))
        ' The empty A2 is left empty rather than encrypted.
        Assert.Equal("", h.Texts("A2")(0)(0))
        f.RadioButton2.Checked = True
        f.TextBox1.Text = "k2"
        Assert.Contains("密码错误", Press(f.Button1))
        ' With the wrong key the cells stay exactly as encrypted, with no partial change.
        Assert.Equal(enc, Flat(h, "A1:B2"))
        f.TextBox1.Text = "k1"
        Press(f.Button1)
        ' The right key restores every text, the number 12 included.
        Assert.Equal("甲乙,12|,x y", Flat(h, "A1:B2"))
        f.Close()
    End Sub

    <Fact>
    Public Sub AreaMultiCopy_CopiesTheRangeNTimesDownOrRightFromTheTarget()
        ' The single row is wrapped in an outer array, because passed alone its two values would
        ' bind to the ParamArray as two rows.
        Dim h As New Host(New Object() {New Object() {"a", 1}})
        h.Sel("A1:B1")
        Dim f As New VelnoMex.AreaMultiCopy_Form : f.Show()
        Type(f.Textbox_rng2, "A3") : f.TextBox_Num1.Text = "3"
        Press(f.Button1)
        ' Three copies go down from A3 into A3:B5, and A6:B6 stays empty.
        Assert.Equal("a,1|,|a,1|a,1|a,1|,", Flat(h, "A1:B6"))
        f.RadioButton2.Checked = True
        Type(f.Textbox_rng2, "D1") : f.TextBox_Num1.Text = "2"
        Press(f.Button1)
        ' Two copies go right from D1 into D1:G1, and H1 stays empty.
        Assert.Equal("a,1,a,1,", Flat(h, "D1:H1"))
        f.Close()
    End Sub

    <Fact>
    Public Sub AreaNRows_InsertsNBlankRowsAfterEveryMRows()
        Dim h As New Host({"1", "x"}, {"2"}, {"3"}, {"4"}, {"5"})
        h.Sel("A1:A5")
        Dim f As New VelnoMex.AreaNRows_Form : f.Show()
        ' Both counts are 2, so the five rows become 1, 2, two blanks, 3, 4, two blanks, 5. The x
        ' in B1 stays in row 1.
        f.TextBox_Num1.Text = "2" : f.TextBox_Num2.Text = "2"
        Press(f.Button1)
        Assert.Equal("1,x|2,|,|,|3,|4,|,|,|5,|,", Flat(h, "A1:B10"))
        f.Close()
    End Sub

    <Fact>
    Public Sub AreaBlankFill_FillsOnlyTheBlanksFromAbove_OrWithATypedValue()
        Dim h As New Host({"a", "", ""}, {"", "b", ""}, {"c", "", "d"})
        h.Sheet.Range("B1").Formula = "=A1&""!"""
        h.Sel("A1:C3")
        Dim f As New VelnoMex.AreaBlankFill_Form : f.Show()
        Press(f.Button1)
        ' Each blank takes the value above it in its column: A2 ← a, B3 ← b. C1 and C2 have
        ' nothing above and stay blank. B1's formula counts as filled and is kept.
        Assert.Equal("a,a!,|a,b,|c,b,d", Flat(h, "A1:C3"))
        Assert.True(CBool(h.Sheet.Range("B1").HasFormula))
        f.RadioButton3.Checked = True
        f.TextBox1.Text = "无"
        Press(f.Button1)
        ' With RadioButton3 the typed text fills only the blanks that are left, C1 and C2.
        Assert.Equal("a,a!,无|a,b,无|c,b,d", Flat(h, "A1:C3"))
        f.Close()
    End Sub

    <Fact>
    Public Sub AreaSlash_DrawsTheDiagonalAndPutsTheTwoHeaderTextsOneAboveTheOther()
        Dim h As New Host({"", "一月"}, {"甲", 1})
        h.Sel("A1")
        Dim f As New VelnoMex.AreaSlash_Form : f.Show()
        f.TextBox1.Text = "月份" : f.TextBox2.Text = "姓名"
        Press(f.Button1)
        Dim a1 = h.Sheet.Range("A1")
        ' The two texts sit in A1 on two lines, the first text on top, joined by a line feed.
        Assert.Equal("月份" & vbLf & "姓名", CStr(a1.Value))
        Assert.Equal(CInt(XlLineStyle.xlContinuous), CInt(a1.Borders(XlBordersIndex.xlDiagonalDown).LineStyle))
        Assert.True(CBool(a1.WrapText))
        f.Close()
    End Sub

    <Fact>
    Public Sub AZeroCountAnEmptyRangeOrAMissingTextGetsTheDialogsMessageAndChangesNothing()
        Dim h As New Host({"a", "b"}, {"c", "d"})
        Dim before = Flat(h, "A1:D6")
        h.Sel("A1:B2")
        Dim ts As New VelnoMex.AreaTS_Form : ts.Show()
        ' A count of 0 in rows-of-N mode is refused.
        Type(ts.Textbox_rng2, "D1") : ts.TextBox_Num1.Text = "0"
        Assert.Contains("每行(列)个数必须大于0", Press(ts.Button1))
        Dim mc As New VelnoMex.AreaMultiCopy_Form : mc.Show()
        ' The copy count box keeps the value the dialog opened with, which must be refused as not
        ' above 0.
        Type(mc.Textbox_rng2, "D1")
        Assert.Contains("复制次数必须大于0", Press(mc.Button1))
        Dim nr As New VelnoMex.AreaNRows_Form : nr.Show()
        nr.TextBox_Num1.Text = "1" : nr.TextBox_Num2.Text = "0"
        Assert.Contains("必须大于0", Press(nr.Button1))
        Dim en As New VelnoMex.AreaEncode_Form : en.Show()
        Assert.Contains("密码不能为空", Press(en.Button1))
        Dim sl As New VelnoMex.AreaSlash_Form : sl.Show()
        Assert.Contains("请输入表头文字", Press(sl.Button1))
        ' F9:G9 lies outside the used range, so both data dialogs find no range to work on.
        h.Sel("F9:G9")
        Dim mr As New VelnoMex.AreaMergeRow_Form : mr.Show()
        Assert.Contains("请选择有数据的区域", Press(mr.Button1))
        Dim bf As New VelnoMex.AreaBlankFill_Form : bf.Show()
        Assert.Contains("请选择有数据的区域", Press(bf.Button1))
        Assert.Equal(before, Flat(h, "A1:D6"))
        ' The used range is still A1:B2, so none of the refused actions wrote anything.
        Assert.Equal("$A$1:$B$2", h.Sheet.UsedRange.Address)
        For Each f In New Forms.Form() {ts, mc, nr, en, sl, mr, bf} : f.Close() : Next
    End Sub

End Class
