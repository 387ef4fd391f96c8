Imports System.IO
Imports VelnoMex

''' <summary>The sheet dialogs (order, rename, protect all) and the tracking tools (spotlight, pointer,
''' focus on same values, mouse record) with their settings dialogs.</summary>
Public Class SheetAndTrackingTests
    Implements IDisposable

    ''' <summary>
    ''' Excel packs colours as red + 256×green + 65536×blue. Red 255 is (255,0,0) and Blue 16711680
    ''' is 255×65536. Orange 33023 = 255 + 128×256 is (255,128,0), the dialog default checked below.
    ''' NoFill 16777215 is (255,255,255).
    ''' </summary>
    Const NoFill = 16777215.0, Orange = 33023.0, Blue = 16711680.0, Red = 255.0
    Private ReadOnly m_ini As String = Path.Combine(GLB.AppPath, "Config", "VelnoMexSetting.ini")
    ''' <summary>
    ''' m_hadDir is taken at construction, so Dispose deletes the Config folder only when a test
    ''' created it.
    ''' </summary>
    Private ReadOnly m_old As Byte(), m_hadDir As Boolean = Directory.Exists(Path.GetDirectoryName(m_ini))

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts without an ini and its
        ' dialogs read defaults. The old bytes are kept for Dispose.
        If File.Exists(m_ini) Then m_old = File.ReadAllBytes(m_ini) : File.Delete(m_ini)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' These switches act on state that outlives the test instance. Turning them all off keeps
        ' a failed test's tools from painting in the next test.
        SetHL_Face(False) : PT_Face(False) : FocusSame_Face(False) : MouseRec_Face(False)
        If m_old IsNot Nothing Then File.WriteAllBytes(m_ini, m_old) Else If File.Exists(m_ini) Then File.Delete(m_ini)
        If Not m_hadDir AndAlso Directory.Exists(Path.GetDirectoryName(m_ini)) Then Directory.Delete(Path.GetDirectoryName(m_ini))
    End Sub

    ''' <summary>
    ''' The first sheet is renamed, and each further name goes on a sheet added after the previous
    ''' one, so sheet order matches the arguments.
    ''' </summary>
    Private Shared Function Book(ParamArray names As String()) As Host
        Dim h As New Host()
        Dim wb = h.App.ActiveWorkbook
        CType(wb.Worksheets(1), Worksheet).Name = names(0)
        For i = 1 To names.Length - 1
            CType(wb.Worksheets.Add(After:=wb.Worksheets(i)), Worksheet).Name = names(i)
        Next
        CType(wb.Worksheets(1), Worksheet).Activate()
        Return h
    End Function

    Private Shared Function Names(h As Host) As String
        Return String.Join(",", h.App.ActiveWorkbook.Worksheets.Cast(Of Worksheet)().Select(Function(s) s.Name))
    End Function

    ''' <summary>
    ''' Returns the active sheet's fill as a Double, to compare with the colour constants.
    ''' </summary>
    Private Function Fill(h As Host, addr As String) As Double
        Return CDbl(h.Sheet.Range(addr).Interior.Color)
    End Function

    <Fact>
    Public Sub WsOrder_SortsSheetsByNameIgnoringCase_AndSaysSoForASingleSheet()
        ' The form exists before the one-sheet book and is clicked again afterwards. The one-sheet
        ' message leaves it open, and the next click sorts the new three-sheet book.
        Dim f As New WsOrder_Form()
        Book("only")
        f.Show()
        Assert.Contains("只有一个工作表", Ui.Answering(Sub() f.Button1.PerformClick()).Single())
        Dim h = Book("b", "C", "a")
        f.Button1.PerformClick()
        ' Sorting ignores case, so "C" sorts after "a" and "b" rather than before them.
        Assert.Equal("a,b,C", Names(h))
        f = New WsOrder_Form()
        f.Show()
        f.RadioButton2.Checked = True
        f.Button1.PerformClick()
        Assert.Equal("C,b,a", Names(h))
        ' After a successful sort, the form has disposed itself.
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub WsRename_NamesSheetsWithARunningNumber_OrFromCellsEvenWhenNamesTradePlaces()
        Dim h = Book("x", "y", "z")
        Dim f As New WsRename_Form()
        f.Show()
        ' Prefix "月" with start number 3 names the three sheets 月3, 月4 and 月5.
        f.TextBox1.Text = "月" : f.TextBox_Num1.Text = "3"
        f.Button1.PerformClick()
        Assert.Equal("月3,月4,月5", Names(h))
        ' Sheet one is asked for "月4", which sheet two holds, and sheet two for "月3", which sheet
        ' one holds. The swap must still succeed. Sheet three keeps 月5 because only two cells are
        ' selected.
        h.Sheet.Range("A1").Value = "月4" : h.Sheet.Range("A2").Value = "月3"
        h.Sel("A1:A2")
        f = New WsRename_Form()
        f.Show()
        f.RadioButton2.Checked = True
        f.Button1.PerformClick()
        Assert.Equal("月4,月3,月5", Names(h))
    End Sub

    <Fact>
    Public Sub WsRename_ReportsANameExcelRefuses_AndRenamesNothing()
        Dim h = Book("x", "y", "z")
        ' The bad cases are an empty name, 32 characters (one over Excel's 31), a "/" character,
        ' square brackets, two names equal apart from case, and "Z", which clashes with the
        ' unrenamed sheet "z".
        For Each bad In {({"", "b"}), ({New String("长"c, 32), "b"}), ({"a/b", "c"}), ({"q[1]", "c"}), ({"Same", "same"}), ({"Z", "b"})}
            ' The apostrophe makes A1 hold the name as literal text.
            h.Sheet.Range("A1").Value = "'" & bad(0) : h.Sheet.Range("A2").Value = bad(1)
            h.Sel("A1:A2")
            Dim f As New WsRename_Form()
            f.Show()
            f.RadioButton2.Checked = True
            Dim shown = Ui.Answering(Sub() f.Button1.PerformClick())
            ' The refused name is quoted between U+201C and U+201D.
            Assert.Contains(ChrW(&H201C) & bad(0) & ChrW(&H201D) & "不能使用", shown.Single())
            Assert.Contains("没有修改任何工作表的名称", shown.Single())
            ' Even the valid second name is not applied, so all three sheets keep their names.
            Assert.Equal("x,y,z", Names(h))
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub WsAllLock_ProtectsEverySheet_AndAWrongPasswordIsReported()
        Dim h = Book("s1", "s2", "s3")
        Dim sheets = h.App.ActiveWorkbook.Worksheets.Cast(Of Worksheet)().ToList()
        Dim f As New WsAllLock_Form()
        f.Show()
        ' An empty password gets a prompt message and protects nothing.
        Assert.Contains("请输入密码", Ui.Answering(Sub() f.Button1.PerformClick()).Single())
        f.TextBox1.Text = "pw"
        Assert.Contains("已保护3个工作表", Ui.Answering(Sub() f.Button1.PerformClick()).Single())
        ' The same sheet objects are checked after protecting, after a wrong password, and after
        ' unprotecting.
        Assert.True(sheets.All(Function(s) s.ProtectContents))
        f = New WsAllLock_Form()
        f.Show()
        f.RadioButton2.Checked = True
        f.TextBox1.Text = "nope"
        ' A wrong password reports all three sheets as left protected.
        Assert.Contains("密码错误，有3个", Ui.Answering(Sub() f.Button1.PerformClick()).Single())
        Assert.True(sheets.All(Function(s) s.ProtectContents))
        f.TextBox1.Text = "pw"
        Ui.Answering(Sub() f.Button1.PerformClick())
        Assert.True(sheets.All(Function(s) Not s.ProtectContents))
    End Sub

    <Fact>
    Public Sub Spotlight_FillsTheVisibleCross_AndPutsColoursBackAfterAMoveAndAfterOff()
        Dim h As New Host()
        ' B5 is red before the spotlight starts, so the test can check that its own colour comes
        ' back.
        h.Sheet.Range("B5").Interior.Color = Red
        h.Sel("C5")
        SetHL_Face(True)
        ' The cross covers row 5 out to L5 and column C down to C30, but not M5, so it stops at
        ' the edge of the visible range.
        Assert.Equal({Orange, Orange, Orange, Orange, Orange}, {Fill(h, "A5"), Fill(h, "B5"), Fill(h, "L5"), Fill(h, "C1"), Fill(h, "C30")})
        Assert.Equal({NoFill, NoFill}, {Fill(h, "M5"), Fill(h, "D6")})
        ' Moving to E7 restores the saved fills of the old cross, so B5 returns to red, and paints
        ' row 7 and column E.
        h.Sel("E7")
        Assert.Equal({Red, NoFill, NoFill, Orange, Orange}, {Fill(h, "B5"), Fill(h, "A5"), Fill(h, "C1"), Fill(h, "A7"), Fill(h, "E1")})
        ' A cell outside the visible range: the old cross goes back, nothing is painted, no message.
        Assert.Empty(Ui.Answering(Sub() h.Sel("Z100")))
        Assert.Equal({NoFill, NoFill}, {Fill(h, "A7"), Fill(h, "E1")})
        h.Sel("C5")
        SetHL_Face(False)
        ' Switching off at C5 restores B5's red and clears the rest of the cross.
        Assert.Equal({Red, NoFill, NoFill}, {Fill(h, "B5"), Fill(h, "A5"), Fill(h, "C1")})
    End Sub

    <Fact>
    Public Sub SpotlightDialog_SavesColourAndRowOnly_AndChoosingTheDrawingModeKeepsTheNormalModeWorking()
        Dim h As New Host()
        h.Sel("C5")
        SetHL_Face(True)
        Dim d As New HightLightDlg()
        d.Show()
        ' With column painting off and blue chosen, the ini holds Color 16711680 and Col 0. Only
        ' row 5 is repainted, so C1 and C6 stay unfilled.
        d.CheckCol.Checked = False : d.Text1.BackColor = Drawing.Color.Blue
        d.Button1.PerformClick()
        Assert.Equal("16711680", FastINI.GetINI(m_ini, "HighLight", "Color", "?"))
        Assert.Equal("0", FastINI.GetINI(m_ini, "HighLight", "Col", "?"))
        Assert.Equal({Blue, NoFill, NoFill}, {Fill(h, "A5"), Fill(h, "C1"), Fill(h, "C6")})
        ' Drawing mode chosen: Excel 16 asks; "Yes" keeps the normal mode for this session.
        d = New HightLightDlg()
        d.Show()
        d.ckMode.Checked = True
        ' After "Yes", Mode 1 is still saved, yet the running tool keeps painting the row in the
        ' normal way: A7 turns blue at E7.
        Dim asked = Ui.Answering(Sub() d.Button1.PerformClick(), "Yes")
        Assert.Contains("是否使用普通模式", asked.Single())
        Assert.Equal("1", FastINI.GetINI(m_ini, "HighLight", "Mode", "?"))
        h.Sel("E7")
        Assert.Equal({NoFill, Blue}, {Fill(h, "A5"), Fill(h, "A7")})
        ' Opening the dialog while it runs must not switch the running mode.
        d = New HightLightDlg()
        d.Show()
        d.Button3.PerformClick()
        h.Sel("E9")
        Assert.Equal({NoFill, Blue}, {Fill(h, "A7"), Fill(h, "A9")})
        SetHL_Face(False)
        ' "No": the drawing mode needs Windows; cells stay untouched and switching off works.
        Ui.Answering(Sub() SetHL_Face(True), "No")
        h.Sel("C3")
        Assert.Equal(NoFill, Fill(h, "A3"))
        SetHL_Face(False)
        Assert.Equal("False", HL_RetPressed())
    End Sub

    <Fact>
    Public Sub Pointer_DrawsTwoArrowsToTheActiveCell_WithTheDialogsStyle_AnchorAndClear()
        Dim h As New Host()
        h.Sel("C3")
        PT_Face(True)
        ' The live arrows are the shapes whose names start with "VelnoMexPointerAc", read again on
        ' each call.
        Dim live = Function() h.Sheet.Shapes.Cast(Of Shape)().Where(Function(s) s.Name Like "VelnoMexPointerAc*").ToList()
        Assert.Equal(2, live().Count)
        Assert.Equal({0.0, 37.5, 96.0, 0.0}, {live()(0).Left, live()(0).Top, live()(0).Width, live()(0).Height})
        Assert.Equal({120.0, 0.0, 0.0, 30.0}, {live()(1).Left, live()(1).Top, live()(1).Width, live()(1).Height})
        ' The default arrow colour is red, 255.
        Assert.Equal(255, live()(0).Line.ForeColor.RGB)
        Dim d As New PointerDlg()
        d.Show()
        d.cboStyle.Text = "三角形箭头" : d.cboWeight.Text = "1" : d.cboTransparency.Text = "透明" : d.Text1.BackColor = Drawing.Color.Blue
        d.Button2.PerformClick()
        ' The dialog saves under the section spelled "Poniter". The triangle style is stored as 2.
        Assert.Equal("2", FastINI.GetINI(m_ini, "Poniter", "ArrowStyle", "?"))
        h.Sel("E5")
        Assert.Equal(2, live().Count)
        Dim ln = live()(0).Line
        ' After the next move, both arrows are redrawn with style 2, weight 1, transparency 0.5
        ' and blue.
        Assert.Equal({2.0, 1.0, 0.5, Blue}, {CDbl(ln.EndArrowheadStyle), CDbl(ln.Weight), CDbl(ln.Transparency), CDbl(ln.ForeColor.RGB)})
        ' At E5 the first arrow is twice as wide as at C3, 192 against 96.
        Assert.Equal(192.0, live()(0).Width)
        ' Anchoring keeps the current pair. After the move, two more live arrows make four shapes.
        ' Switching off removes only the live two, and ClearAll removes the anchored ones.
        PT_Anthor()
        h.Sel("B2")
        Assert.Equal(4, h.Sheet.Shapes.Count)
        PT_Face(False)
        Assert.Equal(2, h.Sheet.Shapes.Count)
        PT_ClearAll()
        Assert.Equal(0, h.Sheet.Shapes.Count)
    End Sub

    <Fact>
    Public Sub FocusSame_FillsEqualValues_RestoresThem_AndItsDialogAppliesANewColour()
        ' A1 holds the number 5, C1 the text " 5" and A2 the text "5". All three count as equal to
        ' 5, so matching ignores type and surrounding spaces.
        Dim h As New Host({5, "x", " 5"}, {"5", 6, "y"})
        h.Sheet.Range("C1").Interior.Color = Red
        h.Sel("A1")
        FocusSame_Face(True)
        Assert.Equal({Orange, Orange, Orange, NoFill}, {Fill(h, "A1"), Fill(h, "C1"), Fill(h, "A2"), Fill(h, "B2")})
        h.Sel("B2")
        ' Moving to B2 (value 6) restores C1's red, clears the other old matches and paints only
        ' B2.
        Assert.Equal({NoFill, Red, NoFill, Orange}, {Fill(h, "A1"), Fill(h, "C1"), Fill(h, "A2"), Fill(h, "B2")})
        Dim d As New FocusSameSetDlg()
        d.Show()
        ' The dialog opens on (255,128,0), the same value as the Orange constant.
        Assert.Equal(Drawing.Color.FromArgb(255, 128, 0).ToArgb(), d.Text1.BackColor.ToArgb())
        d.Text1.BackColor = Drawing.Color.Blue
        ' Saving repaints the current match at once, so B2 turns blue.
        d.Button1.PerformClick()
        Assert.Equal("16711680", FastINI.GetINI(m_ini, "FocusSame", "Color", "?"))
        Assert.Equal(Blue, Fill(h, "B2"))
        FocusSame_Face(False)
        Assert.Equal(NoFill, Fill(h, "B2"))
    End Sub

    <Fact>
    Public Sub TwoPaintingTools_LeaveNoStrayFillsAfterAMoveOrAfterOff()
        ' Row 1 holds 5, "x" and 5. The empty second array adds a row with no values.
        Dim h As New Host({5, "x", 5}, {})
        ' Either tool may be switched on or off while the other one paints.
        For Each hlFirst In {True, False}
            h.Sel("A1")
            ' One pass switches the spotlight on first and the other switches it on second.
            If hlFirst Then SetHL_Face(True) : FocusSame_Face(True) Else FocusSame_Face(True) : SetHL_Face(True)
            h.Sel("B5")
            ' At B5 the old same-value fills at A1 and C1 are cleared, while B1 is orange as part
            ' of the spotlight's column.
            Assert.Equal({NoFill, NoFill, Orange}, {Fill(h, "A1"), Fill(h, "C1"), Fill(h, "B1")})
            h.Sel("C1")
            If hlFirst Then FocusSame_Face(False) : SetHL_Face(False) Else SetHL_Face(False) : FocusSame_Face(False)
            ' Whichever tool goes off first, no cell in A1:C1 or A5:C5 keeps a fill.
            Assert.True({"A1", "B1", "C1", "A5", "B5", "C5"}.All(Function(a) Fill(h, a) = NoFill))
        Next
    End Sub

    <Fact>
    Public Sub MouseRecord_GoesBackAndForth_WithoutRecordingTheReplay()
        Dim h As New Host()
        MouseRec_Face(True)
        Assert.Equal("鼠标记忆: 已开启", h.App.StatusBar)
        h.Sel("B2")
        h.Sel("C3")
        ' n is read from the status bar's count rather than assumed.
        Dim n = CInt(Text.RegularExpressions.Regex.Match(CStr(h.App.StatusBar), "共记录(\d+)条").Groups(1).Value)
        MouseRec_FocusPrev()
        ' Going back lands on B2 and shows position n-1 of n.
        Assert.Equal("$B$2", CType(h.App.Selection, Range).Address)
        Assert.Equal("鼠标记忆: 当前第" & (n - 1) & "/" & n, h.App.StatusBar)
        MouseRec_FocusPrev()
        Assert.Equal("$A$1", CType(h.App.Selection, Range).Address)
        MouseRec_FocusNext()
        ' Going forward again shows n-1 of n with the same n, so the replayed moves were not
        ' recorded.
        Assert.Equal("鼠标记忆: 当前第" & (n - 1) & "/" & n, h.App.StatusBar)
        MouseRec_Face(False)
        MouseRec_FocusNext()
        ' After switching off, Next only shows the message that mouse record must be switched on
        ' first.
        Assert.Equal("请先开启鼠标记忆", h.App.StatusBar)
    End Sub

End Class
