' Ribbon callbacks for a spreadsheet add-in: each handler receives the clicked IRibbonControl and
' either hands the work to shared modules (usal, TextDeal), opens a form, or starts an external
' helper program found under AppPath. Handlers that change the workbook follow one order: read
' g_EnableUndo once, snapshot the active workbook with Backup_Sheet.Backup_File, run the action,
' then register the snapshot with Backup_Sheet.Backup_DoOK under a label. The text checkboxes and
' the two text buttons share the g_Text* flags and the g_TextBit mask that TextDeal runs with. The
' macro box, favorites and quick input windows are kept in globals and reused until disposed,
' while most other forms are created fresh on each click. Help either plays an animation through a
' bundled player or opens local help and web pages.
Imports System.IO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Module Connect_2007

    ''' <summary>
    ''' Shared toggle callback for the five text-type checkboxes: the control Id picks one flag,
    ''' stores the pressed state and adds or removes that flag's bit in g_TextBit (1, 2, 4, 8, 16).
    ''' For example, checking boxes 1 and 3 leaves g_TextBit at 1 + 4 = 5, and unchecking box 1 then
    ''' brings it to 4. Ids outside the five leave everything unchanged.
    ''' </summary>
    Sub do_ckb_Text_act(control As IRibbonControl, pressed As Boolean)
        Dim vmode As Boolean : vmode = pressed
        Select Case control.Id
            Case "ckb_Text_1"
                g_TextBlank = vmode
                If vmode Then
                    g_TextBit += 1
                Else
                    g_TextBit -= 1
                End If
            Case "ckb_Text_2"
                g_TextSign = vmode
                If vmode Then
                    g_TextBit += 2
                Else
                    g_TextBit -= 2
                End If
            Case "ckb_Text_3"
                g_TextNum = vmode
                If vmode Then
                    g_TextBit += 4
                Else
                    g_TextBit -= 4
                End If
            Case "ckb_Text_4"
                g_TextEnglish = vmode
                If vmode Then
                    g_TextBit += 8
                Else
                    g_TextBit -= 8
                End If
            Case "ckb_Text_5"
                g_TextChinese = vmode
                If vmode Then
                    g_TextBit += 16
                Else
                    g_TextBit -= 16
                End If
        End Select
    End Sub

    ' 获取文本
    Sub btn_TextGet_act(control As IRibbonControl)
        ' With Resume Next an error in any statement is skipped and execution moves on, so
        ' Backup_DoOK is still reached after a failing TextGet_act.
        On Error Resume Next
        ' Selections of 16000 cells or more are refused before any backup is taken, so a whole row
        ' or column is never processed.
        If xlApp.Selection.cells.count >= 16000 Then
            MSGTT("请不要选择整行/整列！", vbOKOnly, "方方格子")
            Exit Sub
        End If
        ' The mask is rebuilt from the five flags instead of being carried over, so TextDeal sees
        ' a value that depends only on the flags at this moment; with only the English and Chinese
        ' flags set it is 8 + 16 = 24.
        g_TextBit = 0
        If g_TextBlank Then g_TextBit += 1
        If g_TextSign Then g_TextBit += 2
        If g_TextNum Then g_TextBit += 4
        If g_TextEnglish Then g_TextBit += 8
        If g_TextChinese Then g_TextBit += 16

        ' g_EnableUndo is read once into bUndo, so the snapshot and its registration are either
        ' both done or both skipped even if the setting changes during the action.
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        ' The snapshot has to be taken before TextGet_act changes the workbook; Backup_DoOK
        ' afterwards files it under the given label.
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)

        TextDeal.TextGet_act()

        If (bUndo) Then Backup_Sheet.Backup_DoOK("文本提取")

    End Sub

    ' 文本过滤
    Sub btn_TextFilter_act(control As IRibbonControl)
        ' Same size guard, mask rebuild and backup order as the extract handler, only calling
        ' TextFilter_act and using its own undo label.
        On Error Resume Next
        If xlApp.Selection.cells.count >= 16000 Then
            MSGTT("请不要选择整行/整列！", vbOKOnly, "方方格子")
            Exit Sub
        End If
        g_TextBit = 0
        If g_TextBlank Then g_TextBit += 1
        If g_TextSign Then g_TextBit += 2
        If g_TextNum Then g_TextBit += 4
        If g_TextEnglish Then g_TextBit += 8
        If g_TextChinese Then g_TextBit += 16

        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)

        TextDeal.TextFilter_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("文本过滤")

    End Sub

    '打开高级文本处理窗口
    Sub btn_TextDealLauncher_act(control As IRibbonControl)
        ' A new form is made on every click and nothing keeps a reference to it, so repeated
        ' clicks open separate windows.
        Dim newDlg As New AdTextDeal_Form
        newDlg.Show()
    End Sub


    '打开宏收纳箱
    Sub btn_MacroBox_act(control As IRibbonControl)
        On Error GoTo err_
        PR("btn_MacroBox_act")
        ' The macro box is a single window held in Dlg_MacroBox: it is created when the variable
        ' is Nothing or the earlier window has been closed and disposed; otherwise the existing
        ' window is shown again.
        If Dlg_MacroBox Is Nothing Then
            PR("MacroBox nothing")
            Dlg_MacroBox = New MacroBox
        Else
            If Dlg_MacroBox.IsDisposed Then
                PR("MacroBox IsDisposed")
                Dlg_MacroBox = New MacroBox
            End If
        End If
        PR("btn_MacroBox_act show")
        Dlg_MacroBox.Show()
        ' Restoring the normal state brings back a minimized window; switching TopMost on and
        ' straight off raises it above other windows without leaving it pinned there.
        Dlg_MacroBox.WindowState = FormWindowState.Normal
        Dlg_MacroBox.TopMost = True
        Dlg_MacroBox.TopMost = False
' Any error jumps here and the handler ends without a message.
err_:
    End Sub

    ' 打开收藏箱
    Sub btn_Favorite_act(control As IRibbonControl)
        On Error GoTo err_
        PR("btn_Favorite_act")
        ' Same reuse rule as the macro box, with the window kept in Dlg_Favorite.
        If Dlg_Favorite Is Nothing Then
            Dlg_Favorite = New Favorite
        Else
            If Dlg_Favorite.IsDisposed Then
                Dlg_Favorite = New Favorite
            End If
        End If
        PR("Dlg_Favorite show")
        Dlg_Favorite.Show()
        Dlg_Favorite.WindowState = FormWindowState.Normal
        Dlg_Favorite.TopMost = True
        Dlg_Favorite.TopMost = False
err_:
    End Sub

    ' 数据追踪
    Sub btn_focus_face_act(control As IRibbonControl, pressed As Boolean)
        ' The face, on, off and set callbacks of each tracking tool only forward to that tool's
        ' module routines; the face variants pass the toggle's pressed state through unchanged.
        SetHL_Face(pressed)
    End Sub
    Sub btn_focus_on_act(control As IRibbonControl)
        HL_Start()
    End Sub
    Sub btn_focus_off_act(control As IRibbonControl)
        HL_Stop()
    End Sub
    Sub btn_focus_set_act(control As IRibbonControl)
        Dim newDlg As New HightLightDlg
        newDlg.Show()
    End Sub

    '数据追踪 = 鼠标指针
    Sub btn_pointer_face_act(control As IRibbonControl, pressed As Boolean)
        PT_Face(pressed)
    End Sub
    Sub btn_pointer_on_act(control As IRibbonControl)
        PT_Start()
    End Sub
    Sub btn_pointer_off_act(control As IRibbonControl)
        PT_Stop()
    End Sub
    Sub btn_pointer_set_act(control As IRibbonControl)
        Dim newDlg As New PointerDlg
        newDlg.Show()
    End Sub

    '数据追踪 = 锚点
    Sub btn_pointer_anthor_act(control As IRibbonControl)
        PT_Anthor()
    End Sub
    Sub btn_pointer_clear_act(control As IRibbonControl)
        PT_ClearAll()
    End Sub
    Sub btn_FocusSame_face_act(control As IRibbonControl, pressed As Boolean)
        FocusSame_Face(pressed)
    End Sub
    Sub btn_FocusSame_on_act(control As IRibbonControl)
        FocusSame_Start()
    End Sub
    Sub btn_FocusSame_off_act(control As IRibbonControl)
        FocusSame_Stop()
    End Sub
    Sub btn_FocusSame_set_act(control As IRibbonControl)
        Dim newDlg As New FocusSameSetDlg
        newDlg.Show()
    End Sub

    Sub btn_mouseRecord_face_act(control As IRibbonControl, pressed As Boolean)
        MouseRec_Face(pressed)
    End Sub
    ''' <summary>
    ''' Like the tracking tools, the mouse record buttons only forward to their module routines.
    ''' </summary>
    Sub btn_mouseRecord_on_act(control As IRibbonControl)
        MouseRec_Start()
    End Sub
    Sub btn_mouseRecord_off_act(control As IRibbonControl)
        MouseRec_Stop()
    End Sub
    Sub btn_mouseRecord_prev_act(control As IRibbonControl)
        MouseRec_FocusPrev()
    End Sub
    Sub btn_mouseRecord_next_act(control As IRibbonControl)
        MouseRec_FocusNext()
    End Sub


    '打开多文件处理窗体，针对一批文件，处理关闭状态的excel文件
    Sub btn_FilesDealTool_act(control As IRibbonControl)
    End Sub

    ' 打开勿忘我 — 提醒工具
    Sub btn_RemindTool_act(control As IRibbonControl)
        On Error GoTo err_
        ' The helper is a separate program started from the Tools folder under AppPath; if Shell
        ' fails, for instance because the file is missing, the handler shows a reinstall message
        ' instead.
        Shell(AppPath & "\Tools\勿忘我\勿忘我.exe", AppWinStyle.NormalFocus)
        Exit Sub
err_:
        MsgBox("对不起，该工具不存在，请重新安装。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub

    ' 打开TextSplit — 文本分列
    Sub btn_TextSplit_act(control As IRibbonControl)
        On Error GoTo err_
        Shell(AppPath & "\Tools\TextSplit\TextSplit.exe", AppWinStyle.NormalFocus)
        Exit Sub
err_:
        MsgBox("对不起，该工具不存在，请重新安装。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub

    ' EasyInput — 简易录入
    Sub btn_EasyInputTool_act(control As IRibbonControl)
        On Error GoTo err_
        ' Works as a toggle: when isEasyInputEnabled reports False, the quick input dialog is
        ' created if needed (Nothing or disposed) and shown; otherwise the dialog held in
        ' g_EasyInputDlg is closed.
        If Not isEasyInputEnabled() Then
            If g_EasyInputDlg Is Nothing Then
                g_EasyInputDlg = New EasyInputDlg
            Else
                If g_EasyInputDlg.IsDisposed Then g_EasyInputDlg = New EasyInputDlg
            End If
            g_EasyInputDlg.Show()
        Else
            g_EasyInputDlg.Close()
        End If
        Exit Sub
err_:
        MsgBox("对不起，该工具不存在，请重新安装。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub

    ' 打开 InputLine — 区域录入
    Sub btn_InputLineTool_act(control As IRibbonControl)
        On Error GoTo err_
        ' Same launch-or-warn pattern as the other helper programs, only with a different
        ' executable path.
        Shell(AppPath & "\Tools\InLine\InLine.exe", AppWinStyle.NormalFocus)
        Exit Sub
err_:
        MsgBox("对不起，该工具不存在，请重新安装。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub

    ' 打开 AutoFill — 规则填充
    Sub btn_AutoFillTool_act(control As IRibbonControl)
        On Error GoTo err_
        Shell(AppPath & "\Tools\AutoFill\AutoFillTool.exe", AppWinStyle.NormalFocus)
        Exit Sub
err_:
        MsgBox("对不起，该工具不存在，请重新安装。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub

    ' 打开MiniLotex — 迷你公式
    Sub btn_miniLotex_act(control As IRibbonControl)
        On Error GoTo err_

        ' Unlike the neighbouring tools this one is an in-process form, so the error message
        ' appears only if creating or showing the form fails.
        Dim newDlg As New Form_Lotex
        newDlg.Show()

        Exit Sub
err_:
        MsgBox("对不起，该工具不存在，请重新安装。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub


    '未开通的功能，弹出提示符
    Sub undefined_fun(control As IRibbonControl)
        ' Placeholder callback that only shows a notice and changes nothing in the workbook.
        MSGTT("本功能未开放。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub

    '动画帮助搜索- 宏箱
    Sub ShowMCFGifHelp(funName As String)
        On Error GoTo err_
        Dim gifPath As String
        ' C_GifPath turns the macro function name into the path of its animation; Dir returns an
        ' empty string when no such file exists, which selects the notice branch.
        gifPath = C_GifPath(funName)
        PR("gifPath " & gifPath)
        If Dir(gifPath) <> "" Then
            PR("gifPath  right!")
            ' The path is wrapped in double quotes, so a path containing spaces reaches the player
            ' as one argument.
            Shell(AppPath & "\Tools\GIFPlayer\GIFPlayer.exe  " & """" & gifPath & """", AppWinStyle.NormalFocus)
        Else
            MsgBox("本函数还没有录制使用帮助动画！ 你可以在编辑窗口中设置它的动画。", MsgBoxStyle.OkOnly, "方方格子")
        End If
        Exit Sub
err_:
        MsgBox("对不起，帮助文件可能已经被破坏，请重新安装。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub

    ' 动画帮助搜索 - Commgroup
    Sub ShowCommGifHelp(controlIDStr As String)
        On Error GoTo err_
        Dim gifName As String : gifName = ""

        ' Only these three control ids have a built-in animation; any other id leaves gifName
        ' empty, and the routine returns without showing anything.
        Select Case controlIDStr
            Case "btn_TextGet" : gifName = "文本提取.gif"
            Case "btn_TextFilter" : gifName = "文本过滤.gif"
            Case "btn_MacroBox" : gifName = "宏收纳箱.gif"
        End Select
        If gifName = "" Then Exit Sub
        ' Combine places the animation file inside the help folder under AppPath, giving its full
        ' path.
        gifName = System.IO.Path.Combine(AppPath, "Help\Gif\" & gifName)

        ' A missing animation file is ignored silently here, whereas ShowMCFGifHelp tells the
        ' user.
        If Dir(gifName) <> "" Then
            PR("gifPath  right!")
            Shell(AppPath & "\Tools\GIFPlayer\GIFPlayer.exe  " & """" & gifName & """", AppWinStyle.NormalFocus)
        End If
        Exit Sub
err_:
        MsgBox("对不起，帮助文件可能已经被破坏，请重新安装。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub

    '区域-文本转公式
    Sub btn_area_Text2Formc_act(control As IRibbonControl)
        On Error GoTo err_
        ' Each area handler in this group uses the same undo pattern, and on error control jumps
        ' to err_; when the usal routine raises, Backup_DoOK is therefore skipped and the snapshot
        ' is not registered.
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_Text2Formc_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("文本转公式")
err_:
    End Sub

    '区域-公式转文本
    Sub btn_area_Formc2Text_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_Formc2Text_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("公式转文本")
err_:
    End Sub

    '区域-转为人民币大写
    Sub btn_area_ToRMB_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_ToRMB_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("数字转人民币大写金额")
err_:
    End Sub


    Sub btn_area_onlyValue_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_onlyValue_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("公式转数值")
err_:
    End Sub


    ' 四舍五入
    Sub btn_area_realRound_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_realRound_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("四舍五入")
err_:
    End Sub

    ' 转为文本型数字
    Sub btn_area_num2str_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_num2str_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("转为文本型数字")

err_:
    End Sub

    ' 转为数字
    Sub btn_area_str2num_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_str2num_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("转为数字")
err_:
    End Sub


    ''' <summary>
    ''' This handler takes no snapshot of its own; it only opens the form.
    ''' </summary>
    Sub btn_area_mergeInRow_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New AreaMergeRow_Form
        newDlg.Show()
err_:
    End Sub


    ' 区域合同
    Sub btn_area_merge_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_merge_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("合同单元格")
err_:
    End Sub
    '取消合同 


    Sub btn_area_unmerge_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_unmerge_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("取消合同单元格")
err_:
    End Sub

    'TS - Transform a contiguous range 
    '连续区域转换行列 
    Sub btn_area_ts_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New AreaTS_Form
        newDlg.Show()
err_:
    End Sub

    'CV - copy view 
    ' 复制屏幕区域
    Sub btn_area_copyview_act(control As IRibbonControl)
        ' Copy and paste of the screen area, like the hide commands below, call usal directly with
        ' neither an error trap nor an undo snapshot, so an exception from usal is not caught in
        ' this module.
        usal.area_copyview_act()
    End Sub
    '  Paste Contiguous Range 
    ' 粘贴屏幕区域
    Sub btn_area_pasteview_act(control As IRibbonControl)
        usal.area_pasteview_act()
    End Sub

    ' Encode Cypher for Contiguous Range
    ' 加密解密
    Sub btn_area_encode_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New AreaEncode_Form
        newDlg.Show()
err_:
    End Sub
    ' Multi Copy for Contiguous Range
    ' 区域多重复制
    Sub btn_area_multiCopy_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New AreaMultiCopy_Form
        newDlg.Show()
err_:
    End Sub

    ' 隐藏区域
    Sub btn_area_hide_act(control As IRibbonControl)
        usal.area_hide_act()
    End Sub
    ' 隐藏其他区域
    Sub btn_area_hideOther_act(control As IRibbonControl)
        usal.area_hideOther_act()
    End Sub
    ' 取消隐藏区域
    Sub btn_area_unhide_act(control As IRibbonControl)
        usal.area_unhide_act()
    End Sub

    'N Rows After ... 
    ' 插入多行
    Sub btn_insert_NRows_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New AreaNRows_Form

        newDlg.Show()
err_:
    End Sub
    ' 填充单元格  Fill Blank Range by Click - fbrc
    Sub btn_insert_FillBlankRng_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New AreaBlankFill_Form

        newDlg.Show()
err_:
    End Sub
    ' 插入斜杠 And add slash '#'
    Sub btn_insert_Slash_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New AreaSlash_Form

        newDlg.Show()
err_:
    End Sub

    ''' <summary>
    ''' The insert and delete handlers from here on repeat the snapshot, action, register order,
    ''' each with its own undo label.
    ''' </summary>
    Sub btn_insert_Comment_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.insert_Comment_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("插入批注，使用指定列")
        Exit Sub
err_:
    End Sub

    '插入序列，罗马数字
    Sub btn_insert_rome_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.insert_rome_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("插入罗马数字序列")
        Exit Sub
err_:
    End Sub
    ' 插入序列，数字format "(0)"
    Sub btn_insert_Number_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.insert_Number_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("插入123序列")
        Exit Sub
err_:
    End Sub
    ' 插入序列，ABC
    Sub btn_insert_ABC_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.insert_ABC_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("插入ABC序列")
        Exit Sub
err_:
    End Sub

    ' 插入多选框 - Checkbox 
    ' insert_checkbox
    Sub btn_insert_checkbox_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.insert_checkbox_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("插入复选框")
        Exit Sub
err_:
    End Sub

    ' 插入单选框- Radio  
    ' insert_radio 
    Sub btn_insert_radio_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.insert_radio_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("插入单选框")
        Exit Sub
err_:
    End Sub

    ' delete_blankRow  删除空行
    Sub btn_del_blankRow_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.del_blankRow_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("删除空行")
        Exit Sub
err_:
    End Sub
    ' delete hide Row  删除隐藏行
    Sub btn_del_hideRow_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.del_hideRow_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("删除隐藏行")
        Exit Sub
err_:
    End Sub

    Sub btn_del_comment_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.del_comment_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("删除批注")
        Exit Sub
err_:
    End Sub

    Sub btn_del_lnk_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.del_lnk_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("删除超链接")
        Exit Sub
err_:
    End Sub
    'delete all of Obj/Link

    Sub btn_del_obj_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.del_obj_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("删除对象")
        Exit Sub
err_:
    End Sub
    'delete_checkbox
    Sub btn_del_checkbox_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.del_checkbox_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("删除复选框")
        Exit Sub
err_:
    End Sub
    'delete_radio
    Sub btn_del_radio_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.del_radio_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("删除单选框")
        Exit Sub
err_:
    End Sub

    ' split sheet   -  拆分工作簿
    Sub btn_wk_split_act(control As IRibbonControl)
        ' Sheet-level commands in this group go straight to usal without an undo snapshot.
        usal.wk_split_act()
    End Sub
    ' sheet order - 排序工作簿
    Sub btn_wk_order_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New WsOrder_Form

        ' ShowDialog makes the sheet-order form modal, so this handler waits until the form
        ' closes; the rename form below does the same, while the other forms open modelessly and
        ' return at once.
        newDlg.ShowDialog()
err_:

    End Sub
    ' Rename            
    '   重命名工作表
    Sub btn_wk_rename_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New WsRename_Form
        newDlg.ShowDialog()
err_:

    End Sub
    ' delete Blank Sheet  删除空白工作表
    Sub btn_wk_delBlank_act(control As IRibbonControl)
        usal.wk_delBlank_act()
    End Sub
    ' Save As
    '   另存为 
    Sub btn_wk_saveAs_act(control As IRibbonControl)
        usal.wk_saveAs_act()
    End Sub
    ' unhide All sheet
    '   取消隐藏工作表
    Sub btn_wk_unhide_act(control As IRibbonControl)
        usal.wk_unhide_act()
    End Sub
    ' hide Current Sheet
    '   隐藏当前工作表
    Sub btn_wk_hide_act(control As IRibbonControl)
        usal.wk_hide_act()
    End Sub
    ' Lock All Sheet
    '   完全保护工作表
    Sub btn_wk_alllock_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New WsAllLock_Form

        newDlg.Show()
err_:
    End Sub
    ' New Blank Sheet
    '   新建一个工作表
    Sub btn_wk_new_act(control As IRibbonControl)
        usal.wk_new_act()
    End Sub
    ' Copy Current Sheet Multi times
    '   复制工作表
    Sub btn_wk_copy_act(control As IRibbonControl)
        usal.wk_copy_act()
    End Sub
    ' delete all the others sheets
    '   删除其他工作表
    Sub btn_wk_del_act(control As IRibbonControl)
        usal.wk_del_act()
    End Sub

    ' 随机排序
    Sub btn_area_toRnd_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New AreaRandomSort_Form
        newDlg.Show()
err_:
    End Sub
    '  随机提取
    ' random get  
    Sub btn_area_random_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New AreaRandom_Form
        newDlg.Show()
err_:
    End Sub
    ' 数据唯一化
    '   same only
    Sub btn_area_only_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New SameOnly_Form
        newDlg.Show()
err_:
    End Sub
    ' 重复值处理
    '   delete same data 
    Sub btn_area_delsame_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New SameDel_Form
        newDlg.Show()
err_:
    End Sub
    '   counter same values count 
    Sub btn_area_count_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New SameCount_Form
        newDlg.Show()
err_:
    End Sub
    ' tag duplicate data
    '   标记重复值
    Sub btn_area_tag_act(control As IRibbonControl)
        On Error GoTo err_
        Dim bUndo As Boolean : bUndo = g_EnableUndo
        If (bUndo) Then Backup_Sheet.Backup_File(xlApp.ActiveWorkbook)
        usal.area_tag_act()
        If (bUndo) Then Backup_Sheet.Backup_DoOK("标记重复值")
        Exit Sub
err_:
    End Sub
    '   compare same and different 
    '   数据对比
    Sub btn_area_compare_act(control As IRibbonControl)
        On Error GoTo err_
        Dim newDlg As New SameOrDifferent_Form
        newDlg.Show()
err_:
    End Sub


    Sub do_BasBoxFun_act(control As IRibbonControl)
        On Error GoTo err_
        ' The control's Tag carries the name of the macro-box function to run, so this one
        ' callback serves every such button.
        Dim funName As String : funName = control.Tag ' 控件的tag记录了functionName
        ' When IsCtrlON returns True, the click shows the function's help animation instead of
        ' running the function.
        If IsCtrlON() Then
            PR("ShowMCFGifHelp" & funName)
            ShowMCFGifHelp(funName)
            Exit Sub
        End If

        PR("Ribbon exec: " & funName)

        ' g_FunDic is filled lazily: InitMacroBox runs only while the dictionary is empty, so only
        ' the first macro click pays the loading cost.
        If g_FunDic.Count <= 0 Then InitMacroBox()
        Dim bRet As Boolean : bRet = Ribbon_ExecMod(funName)

        ' RemovePersonalInformation is set to False on the active workbook only when
        ' Ribbon_ExecMod reports success.
        If bRet Then
            xlApp.ActiveWorkbook.RemovePersonalInformation = False
        End If
        Exit Sub
' Errors end the handler without a message.
err_:

    End Sub


    Sub do_FavItem_act(control As IRibbonControl)
        On Error GoTo err_
        Dim funName As String : funName = control.Tag ' 控件的tag记录了functionName
        PR("do_FavItem_act exec: " & funName)

        ' Favorites are looked up by the Tag name; g_FavDic is filled by ReadFavSetting only while
        ' it is empty, before RunFav executes the entry.
        If g_FavDic.Count <= 0 Then ReadFavSetting()
        Call RunFav(funName)
        Exit Sub
err_:

    End Sub


    ' 帮助按钮组 窗体 点击事件
    Sub btn_ZhiZhao_act(control As IRibbonControl)
    End Sub

    '关于FFCell 弹出窗口
    Sub btn_SettingCenter_act(control As IRibbonControl)
        ' The settings, activation and about entries each build a new Setting_Form; the latter two
        ' call their extra method on that same instance, after Show.
        Dim newdlg As New Setting_Form
        newdlg.Show()
    End Sub

    ' 弹出窗口 激活卷帧
    Sub btn_juanZhen_act(control As IRibbonControl)
        Dim newdlg As New Setting_Form
        newdlg.Show()
        newdlg.ShowJuanZehn()
    End Sub

    '弹出关于
    Sub btn_AboutVelnoMex_act(control As IRibbonControl)
        Dim newdlg As New Setting_Form
        newdlg.Show()
        newdlg.ShowAbout()
    End Sub
    Sub btn_DingzhiFuwu_act(control As IRibbonControl)
        ' Process.Start with a web address hands it to the shell, which opens it in the default
        ' browser; the suggestion, more-tools and announcement entries work the same way.
        Process.Start("http://www.tools.example/WebService/app.aspx?action=dingzhi")
    End Sub


    Sub btn_Suggest_act(control As IRibbonControl)
        Process.Start("http://www.tools.example/WebService/app.aspx?action=suggest")
    End Sub
    Sub btn_moreTool_act(control As IRibbonControl)
        Process.Start("http://www.tools.example/WebService/app.aspx?action=moretool")
    End Sub

    Sub btn_Annouce_act(control As IRibbonControl)
        Process.Start("http://www.tools.example")
    End Sub
    ' 创建帮助窗体 
    Sub btn_sos_selection_act()

        ' The three help entries take no parameters; each creates a new Help_Form, shows it, and
        ' then passes a Boolean to SetCh or SetTab.
        Dim newDlg As New Help_Form
        newDlg.Show()
        newDlg.SetCh(True)
    End Sub
    Sub btn_sos_file_act()

        Dim newDlg As New Help_Form
        newDlg.Show()
        newDlg.SetCh(False)

    End Sub

    Sub btn_sos_mag_act()
        Dim newDlg As New Help_Form
        newDlg.Show()
        newDlg.SetTab(True)
    End Sub

    ' 打开help
    Sub btn_HelpGif_act(control As IRibbonControl)
        On Error GoTo err_
        ' Path.Combine joins AppPath with the relative help path; Process.Start opens the page
        ' with its associated program, and any failure, such as a missing file, leads to the
        ' reinstall message.
        Dim helpFile As String : helpFile = System.IO.Path.Combine(AppPath, "Help\Help.htm")

        Process.Start(helpFile)

        Exit Sub
err_:
        MsgBox("对不起，帮助文件可能已经被破坏，请重新安装。", MsgBoxStyle.OkOnly, "方方格子")
    End Sub

End Module
