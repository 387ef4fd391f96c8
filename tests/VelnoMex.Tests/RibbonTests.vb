Imports System.IO
Imports System.Xml.Linq
Imports Forms = System.Windows.Forms
Imports VelnoMex

''' <summary>The ribbon as the host draws and clicks it: every control reaches its handler.</summary>
Public Class RibbonTests

    ''' <summary>
    ''' Gives a ribbon handler the one thing it reads from the host's control object, the control
    ''' id, so each handler can be called the same way the ribbon calls it; Context is never set.
    ''' </summary>
    Private Class Ctl
        Implements Microsoft.Office.Core.IRibbonControl
        Public Sub New(id As String)
            Me.Id = id
        End Sub
        Public ReadOnly Property Id As String Implements Microsoft.Office.Core.IRibbonControl.Id
        Public ReadOnly Property Tag As String = "" Implements Microsoft.Office.Core.IRibbonControl.Tag
        Public ReadOnly Property Context As Object Implements Microsoft.Office.Core.IRibbonControl.Context
    End Class

    ' What each control must do: F:a form of that type opens, D:a dialog shows that text, S:the status bar says it,
    ' I:an InputBox asks, C:the workbook changes, P:a tool program starts, -:nothing to see here (an empty handler, or an
    ' address handed to Process.Start, which Mono cannot open on this machine; so Help.htm gets its handler's message).
    ' "+" first: the pointer is switched on before.
    Private Shared ReadOnly Expected As String = "
btn_TextGet C|btn_TextFilter C|btn_TextDealLauncher F:AdTextDeal_Form|btn_MacroBox F:MacroBox|btn_Favorite F:Favorite|
btn_focus_set F:HightLightDlg|btn_pointer_set F:PointerDlg|btn_pointer_anthor +C|btn_pointer_clear +C|btn_FocusSame_set F:FocusSameSetDlg|
btn_mouseRecord_prev S:请先开启鼠标记忆|btn_mouseRecord_next S:请先开启鼠标记忆|btn_TextSplit P:TextSplit.exe|btn_EasyInputTool F:EasyInputDlg|
btn_InputLineTool P:InLine.exe|btn_AutoFillTool P:AutoFillTool.exe|btn_miniLotex F:Form_Lotex|btn_RemindTool P:勿忘我.exe|btn_FilesDealTool -|
btn_HelpGif D:帮助文件|btn_ZhiZhao -|btn_SettingCenter F:Setting_Form|btn_juanZhen F:Setting_Form|btn_DingzhiFuwu -|
btn_Suggest -|btn_moreTool -|btn_AboutVelnoMex F:Setting_Form|btn_Annouce -|
btn_sos_selection F:Help_Form|btn_sos_file F:Help_Form|btn_sos_mag F:Help_Form|btn_ContactMe D:本功能未开放|btn_HelpDoc D:本功能未开放|
btn_area_Text2Formc C|btn_area_Formc2Text C|btn_area_sumColor F:AreaSumColor_Form|btn_area_ToRMB C|btn_area_realRound I|btn_area_onlyValue C|
btn_area_num2str C|btn_area_str2num C|btn_area_merge C|btn_area_unmerge C|btn_area_mergeInRow F:AreaMergeRow_Form|btn_area_ts F:AreaTS_Form|
btn_area_toRnd F:AreaRandomSort_Form|btn_area_random F:AreaRandom_Form|btn_area_only F:SameOnly_Form|btn_area_delsame F:SameDel_Form|
btn_area_count F:SameCount_Form|btn_area_tag D:已完成标记|btn_area_compare F:SameOrDifferent_Form|btn_area_hide C|btn_area_hideOther C|
btn_area_unhide C|btn_area_copyview I|btn_area_pasteview I|btn_area_encode F:AreaEncode_Form|btn_area_multiCopy F:AreaMultiCopy_Form|
btn_insert_NRows F:AreaNRows_Form|btn_insert_FillBlankRng F:AreaBlankFill_Form|btn_insert_Slash F:AreaSlash_Form|btn_inser_Comment D:只能选择单列|
btn_insert_rome C|btn_insert_ABC C|btn_insert_Number C|btn_insert_checkbox C|btn_insert_radio C|btn_ZearCell_Clear C|btn_NotNumCell_Clear C|
btn_ErrCell_Clear C|btn_del_blankRow D:空白行|btn_del_hideRow D:隐藏行|btn_del_comment D:危险操作|btn_del_lnk D:危险操作|btn_del_obj D:危险操作|
btn_del_checkbox D:危险操作|btn_del_radio D:危险操作|btn_wk_split D:保存路径|btn_wk_order D:排序工作簿|btn_wk_rename D:重命名工作表|
btn_wk_delBlank D:空白工作表|btn_wk_saveAs D:保存路径|btn_wk_unhide C|btn_wk_hide C|btn_ws_list I|btn_wk_alllock F:WsAllLock_Form|btn_wk_new C|
btn_wk_copy C|btn_wk_del D:要删除的工作表|btn_formula_find F:Form_FormualFind|btn_formula_count F:Form_FormulaCount"

    ''' <summary>A new workbook: values, a formula, an error, text digits, a merged and a hidden area; a second sheet and a hidden third.</summary>
    Private Shared Function NewHost() As Host
        ' Each array becomes one row starting at column A. Row 3's "'7" stores the digit as text,
        ' so the number/text converters have something to change.
        Dim h As New Host({1, "a", "=1+1"}, {0, "a", "=1/0"}, {12.5, "", "'7"})
        h.Sheet.Range("D1").Value = "m"
        ' D1 gets a value before the merge, so the merged area D1:D2 carries content for the merge
        ' and unmerge handlers.
        h.Sheet.Range("D1:D2").Merge()
        h.Sheet.Range("A5").EntireRow.Hidden = True
        Dim s1 = h.Sheet
        ' s3 is added directly after s1, then another sheet is inserted after s1 as well, which
        ' pushes s3 to third place. The visible sheet ends up second and the hidden one third.
        Dim s3 As Worksheet = h.App.ActiveWorkbook.Worksheets.Add(After:=s1)
        h.App.ActiveWorkbook.Worksheets.Add(After:=s1)
        s3.Visible = XlSheetVisibility.xlSheetHidden
        ' Adding sheets leaves the newest one active, so s1 is activated again before A1:D3 is
        ' selected for the handlers to act on.
        s1.Activate()
        h.Sel("A1:D3")
        Return h
    End Function

    ''' <summary>All a user could see of the workbook.</summary>
    Private Shared Function Snapshot(app As Application) As String
        ' For each sheet it records name, visibility and shape names. For rows 1 to 6 it records
        ' the row-hidden flag and, for columns A to E, each cell's formula, value type, fill,
        ' merge flag and comment. A change outside that grid does not alter the string.
        Dim sb As New Text.StringBuilder()
        For Each ws As Worksheet In app.ActiveWorkbook.Worksheets
            sb.Append(ws.Name & ws.Visible & ws.Shapes.Count & String.Join(",", ws.Shapes.Cast(Of Shape)().Select(Function(s) s.Name)) & ";")
            For r = 1 To 6
                sb.Append(ws.Range("A" & r).EntireRow.Hidden)
                For c = 1 To 5
                    Dim x As Range = ws.Cells(r, c)
                    sb.Append("|" & CStr(x.Formula) & "~" & TypeName(x.Value) & "~" & CStr(x.Interior.Color) & "~" & CStr(x.MergeCells) & "~" & (x.Comment IsNot Nothing))
                Next
            Next
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Scans the numeric folders of the Linux /proc tree and returns each pid whose cmdline
    ''' contains the name. A process that exits between listing and reading throws, and that entry
    ''' is skipped.
    ''' </summary>
    Private Shared Function ToolProcesses(name As String) As List(Of Integer)
        Dim res As New List(Of Integer)
        For Each d In Directory.GetDirectories("/proc")
            Dim pid As Integer
            If Not Integer.TryParse(Path.GetFileName(d), pid) Then Continue For
            Try
                If File.ReadAllText(Path.Combine(d, "cmdline")).Contains(name) Then res.Add(pid)
            Catch
            End Try
        Next
        Return res
    End Function

    <Fact>
    Public Sub EveryRibbonControlReachesItsHandler()
        ' Entries are split on "|" and then on the first space. For example, "btn_area_tag
        ' D:已完成标记" becomes the id "btn_area_tag" and the expectation "D:已完成标记".
        Dim rows = Expected.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) x.Trim().Split(" "c)).ToList()
        ' The ribbon carries exactly these buttons, each on btn_act.
        Dim h0 = NewHost()
        Dim rib = CType(h0.AddIn.GetRibbon(), UserUI)
        Dim xml = XDocument.Parse(rib.GetCustomUI("Microsoft.Excel.Workbook"))
        Dim buttons = xml.Descendants().Where(Function(e) e.Name.LocalName = "button" AndAlso CStr(e.Attribute("onAction")) = "btn_act").Select(Function(e) CStr(e.Attribute("id"))).ToList()
        ' Both lists are sorted, so order does not matter but duplicates do. A btn_act button
        ' without a row fails, and so does a row without a button.
        Assert.Equal(rows.Select(Function(r) r(0)).OrderBy(Function(x) x), buttons.OrderBy(Function(x) x))

        Dim failures As New List(Of String)
        ' Text extraction and filter work on the checked kinds: numbers.
        rib.ckb_Text_act(New Ctl("ckb_Text_3"), True)
        For Each row In rows
            Dim id = row(0), want = row(1)
            ' Each control gets a fresh workbook and ribbon, so one handler's edits never show up
            ' in the next row's snapshot.
            Dim h = NewHost()
            rib = CType(h.AddIn.GetRibbon(), UserUI)
            ' "+C" turns the pointer on, then is judged as a plain "C".
            If want.StartsWith("+") Then rib.toggleBtn_act(New Ctl("btn_pointer_face"), True) : want = want.Substring(1)
            Dim before = Snapshot(h.App)
            ' The forms already open are taken first, so Except later yields only the forms this
            ' handler opened.
            Dim formsBefore = Forms.Application.OpenForms.Cast(Of Forms.Form)().ToList()
            ' Three False answers are queued for InputBox, False being what Excel's InputBox
            ' returns on Cancel. An "I" row passes as soon as at least one answer is taken.
            For i = 1 To 3 : h.App.InputAnswers.Enqueue(False) : Next
            ' As used below, Answering runs the click and returns the texts of the dialogs shown
            ' during it.
            Dim shown = Ui.Answering(Sub() rib.btn_act(New Ctl(id)))
            Dim newForms = Forms.Application.OpenForms.Cast(Of Forms.Form)().Except(formsBefore).ToList()
            ' For "F:MacroBox", arg is "MacroBox". For "C" or "-", arg is empty.
            Dim arg = If(want.Length > 2, want.Substring(2), "")
            Dim ok As Boolean
            Select Case want(0)
                ' The match is by type name only, so any new form of that class satisfies the row.
                Case "F"c : ok = newForms.Any(Function(f) f.GetType().Name = arg)
                Case "D"c : ok = shown.Any(Function(t) t.Contains(arg))
                Case "S"c : ok = CStr(h.App.StatusBar).Contains(arg)
                Case "I"c : ok = h.App.InputAnswers.Count < 3
                Case "C"c : ok = Snapshot(h.App) <> before
                Case "P"c
                    ' A tool program starts asynchronously, so /proc is polled every 100 ms for up
                    ' to 10 seconds. Each match is then killed so the next row and later runs
                    ' start clean.
                    Dim started = ToolProcesses(arg), t0 = Now
                    While started.Count = 0 AndAlso (Now - t0).TotalSeconds < 10
                        Threading.Thread.Sleep(100)
                        started = ToolProcesses(arg)
                    End While
                    ok = started.Count > 0
                    For Each pid In started : Process.Start("kill", pid.ToString()).WaitForExit() : Next
                ' A "-" row passes only when the handler opens no form, shows no dialog and leaves
                ' the workbook unchanged.
                Case Else : ok = newForms.Count = 0 AndAlso shown.Count = 0 AndAlso Snapshot(h.App) = before
            End Select
            ' New forms are closed here so they do not stay open across the remaining rows.
            For Each f In newForms : f.Close() : Next
            ' Failures are collected instead of asserted one by one, so a single run lists every
            ' broken control together with the dialog texts it produced.
            If Not ok Then failures.Add(id & " " & want & " (dialogs: " & String.Join(" / ", shown) & ")")
        Next
        rib.ckb_Text_act(New Ctl("ckb_Text_3"), False)
        ' A single assertion reports all collected failures, one per line.
        Assert.True(failures.Count = 0, String.Join(vbLf, failures))
    End Sub

    <Fact>
    Public Sub TogglesAndTextBoxes_ReachTheirToolsAndTheRibbonAsksTheirState()
        Dim h = NewHost()
        Dim rib = CType(h.AddIn.GetRibbon(), UserUI)
        ' Each key maps to the label the ribbon must show while that toggle is pressed.
        Dim labels As New Dictionary(Of String, String) From {
            {"btn_focus_face", "关闭聚光灯"}, {"btn_pointer_face", "关闭指针"}, {"btn_FocusSame_face", "关注相同值"}, {"btn_mouseRecord_face", "关闭鼠标记忆"}}
        For Each kv In labels
            Dim c As New Ctl(kv.Key)
            ' Every toggle must start unpressed, read as pressed with its label after True, and
            ' read as unpressed again after False.
            Assert.False(rib.getPressed_act(c))
            rib.toggleBtn_act(c, True)
            Assert.True(rib.getPressed_act(c), kv.Key)
            Assert.Equal(kv.Value, rib.getLabel_act(c))
            rib.toggleBtn_act(c, False)
            Assert.False(rib.getPressed_act(c), kv.Key)
        Next
        ' The current value is read rather than assumed, because the field is shared across tests.
        ' Checkbox i maps to bit i-1: ckb_Text_1 adds 1 and ckb_Text_5 adds 16.
        Dim bits = TextDeal.g_TextBit
        For i = 1 To 5
            rib.ckb_Text_act(New Ctl("ckb_Text_" & i), True)
            Assert.Equal(bits + (1 << (i - 1)), TextDeal.g_TextBit)
            rib.ckb_Text_act(New Ctl("ckb_Text_" & i), False)
            Assert.Equal(bits, TextDeal.g_TextBit)
        Next
    End Sub

End Class
