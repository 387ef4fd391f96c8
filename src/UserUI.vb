' Ribbon callback class for an Office add-in. Office calls GetCustomUI to get the ribbon XML, then
' calls the onLoad callback, which stores the IRibbonUI handle. Later clicks, toggles, label
' queries and pressed-state queries all come back through the methods below, which route each
' request by control Id to handler methods and tool modules. Toggle callbacks use the stored
' handle to invalidate their control, so Office asks getLabel_act and getPressed_act again. Most
' callbacks run under On Error Resume Next, so a failing step is skipped and Office receives
' whatever value the method holds at that point.
Imports Microsoft.Office.Core
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
''' <summary>
''' The class is exposed to COM because Office creates it and calls the callbacks named in the
''' ribbon XML through COM.
''' </summary>
<ComVisible(True)> Public Class UserUI
    Implements IRibbonExtensibility
    ''' <summary>
    ''' Assigned only in VelnoMex_onLoad, so it stays Nothing until Office has run that callback.
    ''' Until then, the InvalidateControl calls in toggleBtn_act raise an error, which On Error
    ''' Resume Next skips, and the control is not refreshed.
    ''' </summary>
    Dim ribbon As IRibbonUI

#Region "IRibbonExtensibility 成员"

    ''' <summary>
    ''' Builds the XML from an embedded resource template and two files read from the Config folder
    ''' under the base directory. The file contents replace placeholder elements by exact string
    ''' match, so a placeholder must appear in the template exactly as written here, including
    ''' quotes, spacing and the self-closing slash. Otherwise Replace finds nothing and the template
    ''' is returned unchanged at that spot.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements IRibbonExtensibility.GetCustomUI
        On Error Resume Next

        Dim strBaseDir As String = System.AppDomain.CurrentDomain.BaseDirectory
        Call PR("IN read xml... " & strBaseDir)
        Dim v As String = Load.GetResXmlString()
        Dim vFin As String, vFav As String
        vFin = Load.GetXmlString(strBaseDir & "\\Config\\Fin.dat")
        vFav = Load.GetXmlString(strBaseDir & "\\Config\\FinFav.dat")
        ' If GetXmlString returns Nothing, String.Replace treats the replacement as empty and the
        ' placeholder is removed. If v itself is Nothing, the Replace call errors, the error is
        ' skipped, and Nothing is returned to Office.
        v = v.Replace("<button id=""Sys_UserMacros""/>", vFin)
        v = v.Replace("<button id=""Sys_Favorite""/>", vFav)

        Return v

    End Function

#End Region

    ''' <summary>
    ''' Office calls this once after it loads the XML, if the customUI onLoad attribute names this
    ''' method. The handle stored here is the only way the class can ask Office to refresh a
    ''' control.
    ''' </summary>
    Public Sub VelnoMex_onLoad(ByVal ribbonUI As IRibbonUI)
        ribbon = ribbonUI
    End Sub


    ''' <summary>
    ''' Office calls this when a control's label is needed: on first display and again after each
    ''' InvalidateControl. Only the four toggle Ids are answered. Any other Id, or an error inside a
    ''' tool module, returns the empty string.
    ''' </summary>
    Public Function getLabel_act(control As IRibbonControl) As String
        On Error Resume Next
        Dim retV As String = ""
        Select Case control.Id

            Case "btn_focus_face"
                retV = HighLight.HL_RetLable()
            Case "btn_pointer_face"
                retV = PointerTool.PT_RetLable()

            Case "btn_FocusSame_face"
                retV = FocusSame.FocusSame_RetLable()
            Case "btn_mouseRecord_face"
                retV = MouseRecord.MouseRec_RetLable()
        End Select
        Return retV
    End Function

    ''' <summary>
    ''' Works alongside toggleBtn_act. After a toggle, the control is invalidated, Office calls back
    ''' here, and the pressed state comes from the tool module rather than from the click. An
    ''' unknown Id or an error gives False, which shows the button as not pressed.
    ''' </summary>
    Public Function getPressed_act(control As IRibbonControl) As Boolean
        On Error Resume Next
        Dim retV As Boolean = False
        Select Case control.Id

            Case "btn_focus_face"
                retV = HighLight.HL_RetPressed()
            Case "btn_pointer_face"
                retV = PointerTool.PT_RetPressed()
            Case "btn_FocusSame_face"
                retV = FocusSame.FocusSame_RetPressed()
            Case "btn_mouseRecord_face"
                retV = MouseRecord.MouseRec_RetPressed()
        End Select
        Return retV
    End Function

    ''' <summary>
    ''' There is no On Error Resume Next here, so an error raised inside do_ckb_Text_act is not
    ''' suppressed in this method.
    ''' </summary>
    Public Sub ckb_Text_act(control As IRibbonControl, pressed As Boolean)
        Call do_ckb_Text_act(control, pressed)
    End Sub


    Public Sub ckb_Text_getPressed(control As IRibbonControl, ByRef returnedVal As String)

    End Sub


    ''' <summary>
    ''' A single onAction callback shared by most ribbon buttons, dispatched on control.Id. An Id
    ''' with no matching Case does nothing. An error inside a handler is skipped, and the callback
    ''' returns normally to Office.
    ''' </summary>
    Public Sub btn_act(control As IRibbonControl)
        On Error Resume Next


        ' The Ctrl check comes before the Select, so Ctrl+click shows help for any button, even
        ' one with no Case below, and then the normal action never runs.
        If IsCtrlON() Then
            Call PR("ShowCommGifHelp" & control.Id)
            Call ShowCommGifHelp(control.Id)
            Exit Sub

        End If

        Select Case control.Id
            Case "btn_TextGet"
                Call btn_TextGet_act(control)
            Case "btn_TextFilter"
                Call btn_TextFilter_act(control)
            Case "btn_TextDealLauncher"
                Call btn_TextDealLauncher_act(control)
            Case "btn_MacroBox"
                Call btn_MacroBox_act(control)
            Case "btn_Favorite"
                Call btn_Favorite_act(control)

            Case "btn_focus_set"
                Call btn_focus_set_act(control)
            Case "btn_pointer_set"
                Call btn_pointer_set_act(control)
            Case "btn_pointer_anthor"
                Call btn_pointer_anthor_act(control)
            Case "btn_pointer_clear"
                Call btn_pointer_clear_act(control)

            Case "btn_FocusSame_set"
                Call btn_FocusSame_set_act(control)
            Case "btn_mouseRecord_prev"
                Call btn_mouseRecord_prev_act(control)
            Case "btn_mouseRecord_next"
                Call btn_mouseRecord_next_act(control)

            Case "btn_TextSplit"
                Call btn_TextSplit_act(control)
            Case "btn_EasyInputTool"
                Call btn_EasyInputTool_act(control)
            Case "btn_InputLineTool"
                Call btn_InputLineTool_act(control)
            Case "btn_AutoFillTool"
                Call btn_AutoFillTool_act(control)
            Case "btn_miniLotex"
                Call btn_miniLotex_act(control)
            Case "btn_RemindTool"
                Call btn_RemindTool_act(control)
            Case "btn_FilesDealTool"
                Call btn_FilesDealTool_act(control)


            Case "btn_HelpGif"
                Call btn_HelpGif_act(control)
            Case "btn_ZhiZhao"
                Call btn_ZhiZhao_act(control)
            Case "btn_SettingCenter"
                Call btn_SettingCenter_act(control)

            Case "btn_juanZhen"
                Call btn_juanZhen_act(control)
            Case "btn_DingzhiFuwu"
                Call btn_DingzhiFuwu_act(control)
            Case "btn_Suggest"
                Call btn_Suggest_act(control)
            Case "btn_moreTool"
                Call btn_moreTool_act(control)
            Case "btn_AboutVelnoMex"
                Call btn_AboutVelnoMex_act(control)
            Case "btn_Annouce"
                Call btn_Annouce_act(control)

            ' These handlers and several below take no argument, so they cannot tell which control
            ' invoked them.
            Case "btn_sos_selection"
                Call btn_sos_selection_act()
            Case "btn_sos_file"
                Call btn_sos_file_act()
            Case "btn_sos_mag"
                Call btn_sos_mag_act()
            Case "btn_ContactMe"
                Call undefined_fun(control)
            Case "btn_HelpDoc"
                Call undefined_fun(control)

            Case "btn_area_Text2Formc"
                Call btn_area_Text2Formc_act(control)
            Case "btn_area_Formc2Text"
                Call btn_area_Formc2Text_act(control)
            Case "btn_area_sumColor"
                Call area_sumColor_act()
            Case "btn_area_ToRMB"
                Call btn_area_ToRMB_act(control)
            Case "btn_area_realRound"
                Call btn_area_realRound_act(control)
            Case "btn_area_onlyValue"
                Call btn_area_onlyValue_act(control)
            Case "btn_area_num2str"
                Call btn_area_num2str_act(control)
            Case "btn_area_str2num"
                Call btn_area_str2num_act(control)

            Case "btn_area_merge"
                Call btn_area_merge_act(control)
            Case "btn_area_unmerge"
                Call btn_area_unmerge_act(control)
            Case "btn_area_mergeInRow"
                Call btn_area_mergeInRow_act(control)
            Case "btn_area_ts"
                Call btn_area_ts_act(control)
            Case "btn_area_toRnd"
                Call btn_area_toRnd_act(control)
            Case "btn_area_random"
                Call btn_area_random_act(control)
            Case "btn_area_only"
                Call btn_area_only_act(control)
            Case "btn_area_delsame"
                Call btn_area_delsame_act(control)

            Case "btn_area_count"
                Call btn_area_count_act(control)
            Case "btn_area_tag"
                Call btn_area_tag_act(control)
            Case "btn_area_compare"
                Call btn_area_compare_act(control)

            Case "btn_area_hide"
                Call btn_area_hide_act(control)
            Case "btn_area_hideOther"
                Call btn_area_hideOther_act(control)
            Case "btn_area_unhide"
                Call btn_area_unhide_act(control)

            Case "btn_area_copyview"
                Call btn_area_copyview_act(control)
            Case "btn_area_pasteview"
                Call btn_area_pasteview_act(control)
            Case "btn_area_encode"
                Call btn_area_encode_act(control)
            Case "btn_area_multiCopy"
                Call btn_area_multiCopy_act(control)

            Case "btn_insert_NRows"
                Call btn_insert_NRows_act(control)
            Case "btn_insert_FillBlankRng"
                Call btn_insert_FillBlankRng_act(control)
            Case "btn_insert_Slash"
                Call btn_insert_Slash_act(control)
            ' Ids are matched exactly as written. This Case therefore fires only for the Id
            ' spelled btn_inser_Comment in the ribbon XML, even though the handler name is spelled
            ' differently.
            Case "btn_inser_Comment"
                Call btn_insert_Comment_act(control)
            Case "btn_insert_rome"
                Call btn_insert_rome_act(control)
            Case "btn_insert_ABC"
                Call btn_insert_ABC_act(control)

            Case "btn_insert_Number"
                Call btn_insert_Number_act(control)
            Case "btn_insert_checkbox"
                Call btn_insert_checkbox_act(control)
            Case "btn_insert_radio"
                Call btn_insert_radio_act(control)

            Case "btn_ZearCell_Clear"
                Call btn_zero_clear()
            Case "btn_NotNumCell_Clear"
                Call btn_notnum_clear()
            Case "btn_ErrCell_Clear"
                Call btn_errV_clear()
            Case "btn_del_blankRow"
                Call btn_del_blankRow_act(control)
            Case "btn_del_hideRow"
                Call btn_del_hideRow_act(control)
            Case "btn_del_comment"
                Call btn_del_comment_act(control)
            Case "btn_del_lnk"
                Call btn_del_lnk_act(control)
            Case "btn_del_obj"
                Call btn_del_obj_act(control)
            Case "btn_del_checkbox"
                Call btn_del_checkbox_act(control)
            Case "btn_del_radio"
                Call btn_del_radio_act(control)

            Case "btn_wk_split"
                Call btn_wk_split_act(control)
            Case "btn_wk_order"
                Call btn_wk_order_act(control)
            Case "btn_wk_rename"
                Call btn_wk_rename_act(control)
            Case "btn_wk_delBlank"
                Call btn_wk_delBlank_act(control)
            Case "btn_wk_saveAs"
                Call btn_wk_saveAs_act(control)
            Case "btn_wk_unhide"
                Call btn_wk_unhide_act(control)
            Case "btn_wk_hide"
                Call btn_wk_hide_act(control)
            Case "btn_ws_list"
                Call btn_ws_list()

            Case "btn_wk_alllock"
                Call btn_wk_alllock_act(control)

            Case "btn_wk_new"
                Call btn_wk_new_act(control)
            Case "btn_wk_copy"
                Call btn_wk_copy_act(control)
            Case "btn_wk_del"
                Call btn_wk_del_act(control)
            Case "btn_formula_find"
                Call btn_formula_find()
            Case "btn_formula_count"
                Call btn_formula_count()
        End Select

    End Sub

    ''' <summary>
    ''' Here, pressed is the new state Office has already drawn on the button. Each handler gets
    ''' that value and may act on it, and the control is then invalidated. The label and pressed
    ''' state shown afterward always come from the tool module through getLabel_act and
    ''' getPressed_act, not from the click.
    ''' </summary>
    Public Sub toggleBtn_act(control As IRibbonControl, pressed As Boolean)
        On Error Resume Next

        ' Same Ctrl rule as btn_act. The tool is not toggled, so the control is invalidated for
        ' Office to fetch its unchanged label and pressed state again.
        If IsCtrlON() Then
            Call PR("ShowCommGifHelp" & control.Id)
            Call ShowCommGifHelp(control.Id)
            ribbon.InvalidateControl(control.Id)
            Exit Sub

        End If

        Select Case control.Id

            ' The invalidate follows the handler call, so the re-query sees the tool's state after
            ' the toggle. For example, if the handler does not switch the tool on, getPressed_act
            ' returns False and the button appears unpressed again.
            Case "btn_focus_face"
                Call btn_focus_face_act(control, pressed)
                ribbon.InvalidateControl("btn_focus_face")

            Case "btn_pointer_face"
                Call btn_pointer_face_act(control, pressed)
                ribbon.InvalidateControl("btn_pointer_face")
            Case "btn_FocusSame_face"
                Call btn_FocusSame_face_act(control, pressed)
                ribbon.InvalidateControl("btn_FocusSame_face")
            Case "btn_mouseRecord_face"
                Call btn_mouseRecord_face_act(control, pressed)
                ribbon.InvalidateControl("btn_mouseRecord_face")
        End Select
    End Sub


    ''' <summary>
    ''' A separate onAction entry point that forwards the control unchanged. Unlike btn_act, it has
    ''' no Ctrl help check, so a Ctrl+click runs the action.
    ''' </summary>
    Public Sub BasBoxFun_act(control As IRibbonControl)
        On Error Resume Next
        Call do_BasBoxFun_act(control)
    End Sub

    ''' <summary>
    ''' Same pattern as BasBoxFun_act: it forwards the control under On Error Resume Next and has no
    ''' Ctrl help check.
    ''' </summary>
    Public Sub FavItem_act(control As IRibbonControl)
        On Error Resume Next
        Call do_FavItem_act(control)
    End Sub

End Class
