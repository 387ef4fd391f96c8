Imports Forms = System.Windows.Forms

''' <summary>The duplicate, random and text dialogs, opened as their ribbon handlers open them and used as a user would.</summary>
Public Class DataDialogTests

    ''' <summary>Presses a button; returns the texts of the message boxes it showed (each closed).</summary>
    Private Shared Function Click(b As Forms.Button) As String
        ' Ui.Answering runs the click and gathers the text of every message box shown during it,
        ' closing each one. The texts are joined with ";" so that a test can check them with
        ' Contains. An empty string means the click showed no message.
        Return String.Join(";", Ui.Answering(Sub() b.PerformClick()))
    End Function

    ''' <summary>Picks a range with the box's "…" button, typing the address into Excel's InputBox.</summary>
    Private Shared Sub Pick(h As Host, box As VelnoMex.Textbox_rng, address As String)
        ' The answer is queued before the click because the box's button asks through the host's
        ' InputBox, and that prompt returns the next queued address.
        h.App.InputAnswers.Enqueue(address)
        ' The first Button among the box's controls is taken as its picker button.
        Ui.AllControls(box).OfType(Of Forms.Button)().First().PerformClick()
    End Sub

    ''' <summary>
    ''' Reads the range as rows of cell texts and joins each row with commas. For example, D1:E2
    ''' gives two strings such as "a,b", and a blank cell becomes an empty part.
    ''' </summary>
    Private Shared Function Col(h As Host, address As String) As String()
        Return h.Texts(address).Select(Function(r) String.Join(",", r)).ToArray()
    End Function

    <Fact>
    Public Sub AreaRandom_TakesDistinctCellsAtRandom_AndRefusesMoreThanThereAre()
        ' Nothing leaves B2 blank, so A1:B3 holds five values.
        Dim h As New Host({"a", "b"}, {"c", Nothing}, {"d", "e"})
        ' The selection seeds the form's source box when the form is shown.
        h.Sel("A1:B3")
        Using f As New VelnoMex.AreaRandom_Form
            f.Show()
            f.TextBox_Num1.Text = "3"
            ' No output cell has been picked yet, so the first click only reports the missing
            ' destination.
            Assert.Contains("还未选择存放位置", Click(f.Button1))
            Pick(h, f.Textbox_rng2, "D1")
            Assert.Equal("", Click(f.Button1))
            ' One row past the three asked for is read back to check that nothing is written
            ' beyond them.
            Dim got = Col(h, "D1:D4")
            Assert.Equal(3, got.Take(3).Distinct().Count())
            ' The three values are distinct and all come from the five filled cells, so the blank
            ' B2 is never drawn.
            Assert.All(got.Take(3), Sub(x) Assert.Contains(x, {"a", "b", "c", "d", "e"}))
            Assert.Equal("", got(3))
            f.TextBox_Num1.Text = "6"
            ' Six is more than the five filled cells, and the refusal carries that count.
            Assert.Contains("提取个数不能超过区域内数据的个数：5", Click(f.Button1))
        End Using
    End Sub

    <Fact>
    Public Sub SameOnly_And_SameCount_WriteTheDistinctValuesInFirstSeenOrder()
        ' The number 1 and the text "'1" are meant to match each other, while "a" and "A" are
        ' meant to stay apart.
        Dim h As New Host({"b", 1}, {"a", "b"}, {Nothing, "'1"}, {"A", "b"})
        h.Sel("A1:B4")
        Using f As New VelnoMex.SameOnly_Form
            f.Show()
            Pick(h, f.Textbox_rng2, "D1")
            Assert.Equal("", Click(f.Button1))
        End Using
        ' Reading row by row gives b, 1, a, b, (blank), '1, A, b, so the first-seen distinct order
        ' is b, 1, a, A. The blank is skipped and D5 stays empty.
        Assert.Equal({"b", "1", "a", "A", ""}, Col(h, "D1:D5"))
        h.Sel("A1:B4")
        Using f As New VelnoMex.SameCount_Form
            f.Show()
            Pick(h, f.Textbox_rng2, "F2")
            Assert.Equal("", Click(f.Button1))
        End Using
        ' Counts follow the same order: b sits in A1, B2 and B4, giving 3, and 1 with '1 gives 2.
        ' The row after the four stays empty in both columns.
        Assert.Equal({"b,3", "1,2", "a,1", "A,1", ","}, Col(h, "F2:G6"))
    End Sub

    <Fact>
    Public Sub AreaRandomSort_ShufflesByDefault_AndEachModeKeepsItsRowsOrColumns()
        ' Five rows by four columns hold r*4+c, that is 1..20, so each cell is unique: row 0 is
        ' 1..4 and row 4 is 17..20.
        Dim rows = Enumerable.Range(0, 5).Select(Function(r) Enumerable.Range(1, 4).Select(Function(c) CObj(r * 4 + c)).ToArray()).ToArray()
        Dim h As New Host(rows)
        Dim orig = h.Texts("A1:D5")
        ' flat sorts every cell text of a grid, so two equal results mean no cell was lost or
        ' doubled.
        Dim flat = Function(t As String()()) t.SelectMany(Function(x) x).OrderBy(Function(x) x).ToArray()
        ' sorted gives an order-free key for one row or one column.
        Dim sorted = Function(t As IEnumerable(Of String)) String.Join(",", t.OrderBy(Function(x) x))
        h.Sel("A1:D5")
        Using f As New VelnoMex.AreaRandomSort_Form
            f.Show()
            ' 全部: nothing picked by the user, yet the cells are shuffled and none is lost.
            Assert.Contains("已完成随机排序", Click(f.Button1))
            Dim t = h.Texts("A1:D5")
            ' The default mode, with no range picked, works on the selection and must change the
            ' layout.
            Assert.NotEqual(orig, t)
            Assert.Equal(flat(orig), flat(t))
            ' Each mode starts from the grid the previous mode left behind.
            For Each rb In {f.RadioButton2, f.RadioButton3, f.RadioButton5, f.RadioButton4}
                Dim before = h.Texts("A1:D5")
                rb.Checked = True
                Click(f.Button1)
                t = h.Texts("A1:D5")
                Assert.Equal(flat(before), flat(t))
                For i = 0 To 4
                    ' RadioButton2 keeps each row's set of values and only reorders within the
                    ' row. RadioButton5 moves whole rows, so each new row equals some old row.
                    If rb Is f.RadioButton2 Then Assert.Equal(sorted(before(i)), sorted(t(i)))
                    If rb Is f.RadioButton5 Then Assert.Contains(String.Join(",", t(i)), before.Select(Function(x) String.Join(",", x)))
                Next
                For j = 0 To 3
                    ' jj copies the loop variable so that the lambdas below capture this pass's
                    ' column.
                    Dim jj = j
                    ' RadioButton3 keeps each column's values, and RadioButton4 moves whole
                    ' columns.
                    If rb Is f.RadioButton3 Then Assert.Equal(sorted(before.Select(Function(x) x(jj))), sorted(t.Select(Function(x) x(jj))))
                    If rb Is f.RadioButton4 Then Assert.Contains(String.Join(",", t.Select(Function(x) x(jj))), Enumerable.Range(0, 4).Select(Function(k) String.Join(",", before.Select(Function(x) x(k)))))
                Next
            Next
            Pick(h, f.Textbox_rng1, "A1")
            Assert.Contains("选区内的单元格只有一个", Click(f.Button1))
            ' Dates and Booleans keep their kind; a protected sheet is not reported as done.
            h.Sheet.Range("A1:B1").Value = New Object() {#1/5/2024#, True}
            Pick(h, f.Textbox_rng1, "A1:B1")
            f.RadioButton1.Checked = True
            Click(f.Button1)
            ' The type names are sorted because the shuffle may swap the two cells. Either way,
            ' one Boolean and one Date must remain.
            Assert.Equal({"Boolean", "Date"}, {h.Sheet.Range("A1").Value, h.Sheet.Range("B1").Value}.Select(Function(v) TypeName(v)).OrderBy(Function(x) x))
            h.Sheet.Protect()
            ' Some message is still shown on the protected sheet, just not the one that reports
            ' success.
            Assert.DoesNotContain("已完成随机排序", Click(f.Button1))
        End Using
    End Sub

    ''' <summary>Runs the cell tab of 删除重复值 on a fresh sheet (a,b / a,c) and returns the cells.</summary>
    Private Shared Function SameDelCells(mode As Integer, delCells As Boolean) As String()
        Dim h As New Host({"a", "b"}, {"a", "c"})
        h.Sel("A1:B2")
        Using f As New VelnoMex.SameDel_Form
            f.Show()
            ' mode 0, 1 and 2 choose RadioButton1, 2 and 3.
            CType({f.RadioButton1, f.RadioButton2, f.RadioButton3}(mode), Forms.RadioButton).Checked = True
            f.CheckBox1.Checked = delCells
            Assert.Equal("", Click(f.Button1))
        End Using
        Return Col(h, "A1:B2")
    End Function

    <Fact>
    Public Sub SameDel_CellTab_KeepsFirstOrLastOrNone_BlankingOrMovingCells()
        ' Sheet a,b / a,c repeats "a" in A1 and A2. Keeping the first blanks A2, keeping the last
        ' blanks A1, and keeping none blanks both.
        Assert.Equal({"a,b", ",c"}, SameDelCells(0, False))
        Assert.Equal({",b", "a,c"}, SameDelCells(1, False))
        Assert.Equal({",b", ",c"}, SameDelCells(2, False))
        ' With CheckBox1 checked, the kept values are packed back from A1 row by row in first-seen
        ' order. Keeping the first or the last "a" therefore gives the same a,b / c, and keeping
        ' none gives b,c.
        Assert.Equal({"a,b", "c,"}, SameDelCells(0, True))
        Assert.Equal({"a,b", "c,"}, SameDelCells(1, True))
        Assert.Equal({"b,c", ","}, SameDelCells(2, True))
    End Sub

    <Fact>
    Public Sub SameDel_RowTab_DeletesRowsWhoseCheckedColumnsRepeat_OnlyInsideTheRange()
        Dim run = Function(mode As Integer) As String()
                      ' Columns A and B repeat between rows 1 and 3 but not row 2; "ab"+"c" equals
                      ' "a"+"bc", so the columns are compared one by one. Column D lies outside
                      ' A1:C3.
                      Dim h As New Host({"ab", "c", "x", "k1"}, {"a", "bc", "y", "k2"}, {"ab", "c", "z", "k3"})
                      h.Sel("A1:C3")
                      Using f As New VelnoMex.SameDel_Form
                          f.Show()
                          f.TabControl1.SelectedTab = f.TabPage2
                          ' Unchecking the third column leaves only A and B to decide repeats,
                          ' since C differs on every row.
                          f.CheckedListBox1.SetItemChecked(2, False)
                          CType({f.RadioButton6, f.RadioButton5, f.RadioButton4}(mode), Forms.RadioButton).Checked = True
                          Assert.Equal("", Click(f.Button4))
                          For i = 0 To 2 : f.CheckedListBox1.SetItemChecked(i, False) : Next
                          ' With no column checked, the click is refused.
                          Assert.Contains("未选择要比较的列号", Click(f.Button4))
                      End Using
                      Return Col(h, "A1:D3")
                  End Function
        ' Keeping the first deletes row 3. Keeping the last deletes row 1, and rows 2 and 3 move
        ' up. Keeping none leaves only row 2, moved to the top. Each time, column D keeps k1..k3
        ' because only A:C shifts.
        Assert.Equal({"ab,c,x,k1", "a,bc,y,k2", ",,,k3"}, run(0))
        Assert.Equal({"a,bc,y,k1", "ab,c,z,k2", ",,,k3"}, run(1))
        Assert.Equal({"a,bc,y,k1", ",,,k2", ",,,k3"}, run(2))
        Dim h2 As New Host({"a"}, {"a"})
        h2.Sel("A1:A2")
        Using f As New VelnoMex.SameDel_Form
            f.Show()
            f.TabControl1.SelectedTab = f.TabPage2
            ' A one-column range is refused on the row tab.
            Assert.Contains("整行比较的区域至少需要2列", Click(f.Button4))
        End Using
    End Sub

    <Fact>
    Public Sub SameOrDifferent_ListsMarksAndExportsCellsAndWholeRows()
        ' Two tables with header rows fill A1:B4 and D1:E4, and column C is empty. Region 1 is
        ' later picked as A1:B9, past the data.
        Dim h As New Host({"k", "v", Nothing, "k", "v"}, {"a", "1", Nothing, "b", "1"}, {"b", "2", Nothing, "c", "3"}, {"a", "1", Nothing, "b", "2"})
        Using f As New VelnoMex.SameOrDifferent_Form
            f.Show()
            Assert.Contains("区域1未选择单元格", Click(f.Button8))
            Pick(h, f.Textbox_rng1, "A1:B9")
            Pick(h, f.Textbox_rng2, "D1:E4")
            Assert.Equal("(2列)", f.lbl_r1.Text)
            ' The expected lists hold neither k nor v, so with CheckBox1 checked the header row
            ' takes no part.
            f.CheckBox1.Checked = True
            Click(f.Button8)
            Dim items = Function(l As Forms.ListBox) String.Join("|", l.Items.Cast(Of Object)())
            ' Region 1 has a,1,b,2,a,1 and region 2 has b,1,c,3,b,2. Only a is unique to region 1;
            ' c and 3 are unique to region 2; 1, b and 2 are common. Each value is listed once.
            Assert.Equal("a", items(f.ListBox1))
            Assert.Equal("c|3", items(f.ListBox2))
            Assert.Equal("1|b|2", items(f.ListBox3))
            Click(f.Button1)
            Dim color = Function(a As String) CLng(h.Sheet.Range(a).Interior.Color)
            ' After Button1, a in A2 and A4 and c,3 in D3:E3 share one fill, while the common B2
            ' and the header A1 keep the other.
            Assert.Equal({8454143L, 16777215L, 8454143L, 16777215L}, {"A2", "B2", "A4", "A1"}.Select(color).ToArray())
            Assert.Equal({8454143L, 8454143L}, {"D3", "E3"}.Select(color).ToArray())
            Click(f.Button3)
            Click(f.Button2)
            ' After Button3 and Button2, A2 no longer carries the mark, but the common 1 and b
            ' carry it in both regions.
            Assert.Equal({16777215L, 8454143L, 8454143L, 8454143L}, {"A2", "B2", "A3", "D2"}.Select(color).ToArray())
            ' RadioButton2 compares whole rows, each shown as its cells joined by four spaces. The
            ' rows a 1 / b 2 / a 1 against b 1 / c 3 / b 2 give a 1 alone, b 1 and c 3 alone, and
            ' b 2 common.
            f.RadioButton2.Checked = True
            Click(f.Button8)
            Assert.Equal("a    1", items(f.ListBox1))
            Assert.Equal("b    1|c    3", items(f.ListBox2))
            Assert.Equal("b    2", items(f.ListBox3))
            ' Button4 asks for a start cell through InputBox, then writes three headed columns.
            ' Shorter lists leave blanks below.
            h.App.InputAnswers.Enqueue("G1")
            Click(f.Button4)
            Assert.Equal({"区域1独有,区域2独有,相同项", "a    1,b    1,b    2", ",c    3,"}, Col(h, "G1:I3"))
            f.CheckBox1.Checked = False
            Pick(h, f.Textbox_rng2, "D1:D4")
            ' A one-column region 2 cannot be row-compared with the two-column region 1.
            Assert.Contains("列数必须一致", Click(f.Button8))
        End Using
        ' One value in 60 cells: its address list is longer than the 255 characters Range takes.
        Dim many As New Host(Enumerable.Range(1, 60).Select(Function(i) New Object() {"x", Nothing, "x"}).ToArray())
        Using f As New VelnoMex.SameOrDifferent_Form
            f.Show()
            Pick(many, f.Textbox_rng1, "A1:A60")
            Pick(many, f.Textbox_rng2, "C1:C60")
            Click(f.Button8)
            Click(f.Button2)
            ' A60, the last of the 60 addresses, is still marked.
            Assert.Equal(8454143L, CLng(many.Sheet.Range("A60").Interior.Color))
            ' OnLinkClicked is protected, so it is invoked by reflection with the label's first
            ' link, as a click would do.
            f.LinkLabel3.GetType().GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.LinkLabel3, {New Forms.LinkLabelLinkClickedEventArgs(f.LinkLabel3.Links(0))})
            Assert.Equal(60, CType(many.App.Selection, Range).Cells.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AdTextDeal_EachTabAndOption_RewritesTheCells()
        ' Only A1 is used; the second row is empty.
        Dim h As New Host({"x"}, {})
        h.Sel("A1")
        Using f As New VelnoMex.AdTextDeal_Form
            f.Show()
            ' run picks the tab, writes input to A1, checks the option, clicks that tab's OK
            ' button (which must show nothing), and compares A1.
            Dim run = Sub(page As Forms.TabPage, rb As Forms.RadioButton, ok As Forms.Button, input As String, want As String)
                          f.TabControl1.SelectedTab = page
                          h.Sheet.Range("A1").Value = input
                          rb.Checked = True
                          Assert.Equal("", Click(ok))
                          Assert.Equal(want, h.Texts("A1")(0)(0))
                      End Sub
            run(f.TabPage1, f.RadioButton3, f.Button4, "hello wORLD", "HELLO WORLD")
            run(f.TabPage1, f.RadioButton4, f.Button4, "hello wORLD", "hello world")
            ' A letter after a digit is capitalized too, so "2nd" becomes "2Nd".
            run(f.TabPage1, f.RadioButton1, f.Button4, "hello wORLD 2nd", "Hello World 2Nd")
            ' Words after a space and after a comma both get a capital.
            run(f.TabPage1, f.RadioButton2, f.Button4, "hi. there,you", "Hi. There,You")
            ' Case is swapped, while digits and the CJK character stay.
            run(f.TabPage1, f.RadioButton5, f.Button4, "aB1中", "Ab1中")
            ' These remove leading spaces, trailing spaces, both, and then every space.
            run(f.TabPage4, f.RadioButton12, f.Button8, "  a b  ", "a b  ")
            run(f.TabPage4, f.RadioButton11, f.Button8, "  a b  ", "  a b")
            run(f.TabPage4, f.RadioButton17, f.Button8, "  a b  ", "a b")
            run(f.TabPage4, f.RadioButton16, f.Button8, "  a b  ", "ab")
            f.TextBox1.Text = "X"
            run(f.TabPage2, f.RadioButton8, f.Button2, "abc", "Xabc")
            run(f.TabPage2, f.RadioButton10, f.Button2, "abc", "abcX")
            f.TextBox_Num1.Text = "2"
            ' Position 2 inserts before the second character: "abc" becomes "aXbc". Position 9
            ' lies past the end and leaves the text unchanged.
            run(f.TabPage2, f.RadioButton6, f.Button2, "abc", "aXbc")
            f.TextBox_Num1.Text = "9"
            run(f.TabPage2, f.RadioButton6, f.Button2, "abc", "abc")
            f.TextBox_Num3.Text = "2"
            ' TextBox_Num3 is the count: 2 from the start gives "cdef", and 2 from the end gives
            ' "abcd".
            run(f.TabPage3, f.RadioButton14, f.Button6, "abcdef", "cdef")
            run(f.TabPage3, f.RadioButton15, f.Button6, "abcdef", "abcd")
            f.TextBox_Num2.Text = "3"
            ' From position 3, two characters go: "abcdef" loses "cd". A count of 10 runs past the
            ' end and removes up to it, leaving "ab".
            run(f.TabPage3, f.RadioButton13, f.Button6, "abcdef", "abef")
            f.TextBox_Num3.Text = "10"
            run(f.TabPage3, f.RadioButton13, f.Button6, "abcdef", "ab")
            f.TabControl1.SelectedTab = f.TabPage2
            f.TextBox1.Text = ""
            Assert.Contains("插入文本不能为空", Click(f.Button2))
        End Using
    End Sub

    <Fact>
    Public Sub EachForm_RefusesASelectionOutsideTheData_AndNoSelection()
        ' The selection D5:E6 lies outside the data in A1:B1.
        Dim h As New Host({"a", "b"}, {})
        h.Sel("D5:E6")
        Dim msgs As New List(Of String)
        For pass = 1 To 2
            ' The second pass runs with the workbook closed, so there is no selection to seed the boxes.
            If pass = 2 Then h.App.ActiveWorkbook.Close(False)
            For Each f As Forms.Form In {New VelnoMex.AreaRandom_Form, New VelnoMex.SameOnly_Form, New VelnoMex.SameCount_Form, New VelnoMex.AreaRandomSort_Form, New VelnoMex.SameDel_Form, New VelnoMex.AdTextDeal_Form}
                f.Show()
                ' CanSelect leaves out OK buttons that are hidden or disabled, such as those on
                ' tab pages not shown.
                msgs.Add(Click(Ui.AllControls(f).OfType(Of Forms.Button)().First(Function(b) b.Text = "确定" AndAlso b.CanSelect)))
                f.Dispose()
            Next
        Next
        ' In the first pass, five forms report a selection without data and SameDel_Form reports
        ' an invalid range. The map to short labels lets one array hold both.
        Assert.Equal({"数据", "数据", "数据", "数据", "有效区域", "数据"}, msgs.Take(6).Select(Function(m) If(m.Contains("请选择有数据的区域"), "数据", If(m.Contains("请选择有效区域"), "有效区域", m))).ToArray())
        Assert.All(msgs.Skip(6), Sub(m) Assert.Contains("还未选择单元格", m))
    End Sub

End Class
