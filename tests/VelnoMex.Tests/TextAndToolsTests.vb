Imports Forms = System.Windows.Forms
Imports VelnoMex

''' <summary>Text extraction and filter, easy input with its pinyin matching, the mini formula.</summary>
Public Class TextAndToolsTests

    ''' <summary>Checks the boxes as do_ckb_Text_act does: the flags and their bits.</summary>
    Private Shared Sub Check(blank As Boolean, sign As Boolean, num As Boolean, english As Boolean, chinese As Boolean)
        TextDeal.g_TextBlank = blank : TextDeal.g_TextSign = sign : TextDeal.g_TextNum = num
        TextDeal.g_TextEnglish = english : TextDeal.g_TextChinese = chinese
        ' The bit weights are 1 for blank, 2 for sign, 4 for number, 8 for English and 16 for
        ' Chinese, so English plus Chinese gives 8 + 16 = 24.
        TextDeal.g_TextBit = If(blank, 1, 0) + If(sign, 2, 0) + If(num, 4, 0) + If(english, 8, 0) + If(chinese, 16, 0)
    End Sub

    <Fact>
    Public Sub TextGet_KeepsTheCheckedKinds_AndTextFilter_RemovesThem()
        Dim s = "Ab 1，中文2!"
        ' Each array is one sheet row over columns A to D: C1 holds a full-width space and a tab,
        ' D1 holds a number and D2 is empty.
        Dim h As New Host({s, s, "a" & ChrW(&H3000) & "b" & vbTab & "c", 12.5}, {s, s, "x-y_z", Nothing})
        ' With English and Chinese kept, "Ab 1，中文2!" loses the space, the digits and both signs,
        ' leaving "Ab中文".
        Check(False, False, False, True, True)
        h.Sel("A1:A2")
        TextDeal.TextGet_act()
        ' Texts returns rows of cell texts, so (0) is the first row and (0)(0) is its first cell.
        Assert.Equal({"Ab中文"}, h.Texts("A1")(0))
        Assert.Equal("Ab中文", h.Texts("A2")(0)(0))
        Check(False, False, True, False, False)
        h.Sel("D1:D2")
        TextDeal.TextGet_act()
        ' Keeping only digits drops the decimal point from 12.5, giving "125", and the empty D2
        ' stays "".
        Assert.Equal({"125", ""}, {h.Texts("D1")(0)(0), h.Texts("D2")(0)(0)})
        ' Blank is any white space, also the full-width space and the tab; sign is all the rest: ，! - _
        Check(True, True, False, False, False)
        h.Sel("B1:C2")
        ' The filter removes only blanks and signs from B1:C2, so digits and Chinese stay in B and
        ' C becomes "abc" and "xyz".
        TextDeal.TextFilter_act()
        Assert.Equal({"Ab1中文2", "abc"}, h.Texts("B1:C1")(0))
        Assert.Equal({"Ab1中文2", "xyz"}, h.Texts("B2:C2")(0))
        Check(False, True, False, False, False)
        h.Sel("A1")
        TextDeal.TextGet_act()
        ' A1 already holds "Ab中文", which has no signs, so keeping only signs leaves it empty.
        Assert.Equal("", h.Texts("A1")(0)(0))
        ' Nothing checked: the cells stay as they are.
        Check(False, False, False, False, False)
        h.Sel("B1:C2")
        ' With no kinds checked, neither the filter nor the extraction changes any cell.
        TextDeal.TextFilter_act()
        TextDeal.TextGet_act()
        Assert.Equal({"Ab1中文2", "abc"}, h.Texts("B1:C1")(0))
    End Sub

    <Fact>
    Public Sub EasyInputSearch_MatchesText_Initials_AndWithFuzzyOnFullPinyin()
        Dim rows As New List(Of Object())
        For i = 1 To 150
            rows.Add({"k" & i})
        Next
        ' The padded " 中国 " duplicates "中国" once trimmed, and Nothing is an empty cell.
        For Each v In {"北京", " 中国 ", "中国", "中华人民", "abc", Nothing, "女子"}
            rows.Add({v})
        Next
        Dim h As New Host(rows.ToArray())
        Dim alg As New EasyInputDataAlg()
        ' The matches are sorted ordinally, so the assertions do not depend on the order Sch fills
        ' the dictionary.
        Dim find = Function(q As String) As String()
                       Dim r As New Dictionary(Of String, Integer)
                       alg.Sch(q, r)
                       Return r.Keys.OrderBy(Function(k) k, StringComparer.Ordinal).ToArray()
                   End Function
        alg.InitData(h.Sheet.UsedRange, False)
        ' The empty query returns every distinct entry: 150 + 7 - 1 for Nothing - 1 for the
        ' trimmed duplicate = 155.
        Assert.Equal(155, find("").Length)
        Assert.Equal({"中国"}, find("zg"))
        ' A single initial matches every entry that has a syllable starting with z, including the
        ' "zi" of 女子.
        Assert.Equal({"中华人民", "中国", "女子"}, find("z"))
        Assert.Equal({"北京"}, find("京"))
        Assert.Equal({"北京"}, find("bj"))
        ' Plain text matches anywhere inside an entry, not only at its start.
        Assert.Equal({"abc"}, find("bc"))
        ' Among k1 to k150, only k15 and k150 contain "k15".
        Assert.Equal({"k150", "k15"}.OrderBy(Function(k) k, StringComparer.Ordinal).ToArray(), find("k15"))
        ' Without the fuzzy flag, the incomplete full pinyin "zhoguo" finds nothing.
        Assert.Empty(find("zhoguo"))
        alg.InitData(h.Sheet.UsedRange, True)
        Assert.Equal({"中国"}, find("zhoguo"))
        ' Full syllables and initials can be mixed within one query.
        Assert.Equal({"中华人民"}, find("zhrm"))
        Assert.Equal({"女子"}, find("nvzi"))
        ' Syllables must come in the entry's order, so the reversed query fails.
        Assert.Empty(find("guozh"))
    End Sub

    ''' <summary>A key pressed on the form's focused control, as the keyboard hands it over.</summary>
    Private Shared Sub Key(f As Forms.Form, k As Forms.Keys)
        ' &H100 is the Windows key-down message; passing it through PreProcessMessage lets the
        ' control handle the key as if it had been typed.
        Dim m = Forms.Message.Create(f.ActiveControl.Handle, &H100, New IntPtr(CInt(k)), IntPtr.Zero)
        f.ActiveControl.PreProcessMessage(m)
        Forms.Application.DoEvents()
    End Sub

    <Fact>
    Public Sub EasyInput_WritesThePickedItemForTheLettersTyped_AndMovesDown()
        Dim h As New Host({"中国", Nothing}, {"北京", Nothing}, {"上海", Nothing})
        ' As btn_EasyInputTool does.
        g_EasyInputDlg = New EasyInputDlg()
        g_EasyInputDlg.Show()
        Try
            Dim dlg = g_EasyInputDlg
            ' The queued range answers the input prompt that the next button click raises, making
            ' A1:A3 the word source.
            h.App.InputAnswers.Enqueue(h.Sheet.Range("A1:A3"))
            Ui.AllControls(dlg.Textbox_rn3).OfType(Of Forms.Button)().First().PerformClick()
            dlg.CheckBox1.Checked = False
            dlg.Button2.PerformClick()
            h.Sel("B1")
            dlg.TextBox1.Text = "bj"
            ' Typing "bj" narrows the list to the entry whose initials match.
            Assert.Equal({"北京"}, dlg.ListView1.Items.Cast(Of Forms.ListViewItem)().Select(Function(i) i.Text).ToArray())
            Key(dlg, Forms.Keys.Down)
            ' Down picks the first list item, and Enter writes it to the active cell and then
            ' moves one row down.
            Key(dlg, Forms.Keys.Enter)
            Assert.Equal("北京", h.Texts("B1")(0)(0))
            Assert.Equal("$B$2", h.App.ActiveCell.Address)
            ' Enter in the text box writes what was typed.
            dlg.TextBox1.Text = "sh"
            ' With no item picked, Enter writes the typed letters themselves.
            Key(dlg, Forms.Keys.Enter)
            Assert.Equal("sh", h.Texts("B2")(0)(0))
            ' A new selection moves the input cell.
            h.Sel("A3:B3")
            dlg.TextBox1.Text = "zg"
            Key(dlg, Forms.Keys.Down)
            Key(dlg, Forms.Keys.Enter)
            Assert.Equal("中国", h.Texts("A3")(0)(0))
        Finally
            g_EasyInputDlg.Close()
        End Try
        ' Closing the dialog turns easy input off.
        Assert.False(isEasyInputEnabled())
    End Sub

    <Fact>
    Public Sub MiniFormula_LandsAsAPictureAtTheActiveCell()
        Dim h As New Host()
        ' Each formula goes through its own new form, and the picture is placed at the cell
        ' selected just before.
        Dim put = Sub(cell As String, formula As String)
                      h.Sel(cell)
                      Dim f As New Form_Lotex()
                      f.Show()
                      f.TextBox_Formula.Text = formula
                      f.Button1.PerformClick()
                  End Sub
        put("C3", "\frac{\alpha+1}{\sqrt{x^2}}")
        put("E1", "x")
        Assert.Equal(2, h.Sheet.Shapes.Count)
        Dim pic = h.Sheet.Shapes(1), small = h.Sheet.Shapes(2)
        Assert.Equal(Microsoft.Office.Core.MsoShapeType.msoPicture, pic.Type)
        Assert.Equal(CDbl(h.Sheet.Range("C3").Left), pic.Left)
        Assert.Equal(CDbl(h.Sheet.Range("C3").Top), pic.Top)
        Assert.Equal(CDbl(h.Sheet.Range("E1").Left), small.Left)
        ' The fraction stands two lines high.
        Assert.True(pic.Height > 1.5 * small.Height AndAlso pic.Width > small.Width)
        Dim f2 As New Form_Lotex()
        f2.Show()
        ' Answering clicks "确定" on the message box raised by the click and returns what it said;
        ' an empty formula must add no shape.
        Dim said = Ui.Answering(Sub() f2.Button1.PerformClick(), "确定")
        Assert.Contains("请输入公式！", said(0))
        f2.Close()
        Assert.Equal(2, h.Sheet.Shapes.Count)
    End Sub

End Class
