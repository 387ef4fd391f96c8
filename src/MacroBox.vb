''' <summary>
''' 宏收纳箱: the functions (.bas) and forms (.frm) of the library by class; new, edit, delete, change class,
''' run, help animation and the ribbon settings.
''' </summary>
Public Class MacroBox
    Const ALL_CLASS As String = "全部"

    ''' <summary>
    ''' Any error while setting up shows in the status label instead of escaping the form's Load.
    ''' </summary>
    Private Sub MacroBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo L0
        With Lv_Fun
            .Columns.Clear()
            .Columns.Add("名称", 150)
            .Columns.Add("类型", 60)
            .Columns.Add("类别", 100)
            .Columns.Add("说明", 200)
        End With
        InitMacroBox()
        ' An empty name selects 全部 through RefreshClass's fallback.
        RefreshClass("")
        Exit Sub
L0:     Lbl_stat.Text = "状态:加载出错!(错误号:" & Err.Number & "): " & Err.Description
    End Sub

    '///<summary>重建类别列表，选中className ("" 或不存在时为 全部)，并列出其中的项</summary>
    Public Sub RefreshClass(ByVal className As String)
        ' Clear drops the selection, so setting SelectedIndex below always changes it and the
        ' SelectedIndexChanged handler refills the item list.
        Lb_Class.Items.Clear()
        Lb_Class.Items.Add(ALL_CLASS)
        For Each kv As KeyValuePair(Of String, ModClassItem) In g_ClassDic
            Lb_Class.Items.Add(kv.Value.className)
        Next
        ' IndexOf gives -1 for "" or for a class no longer present, which falls back to index 0,
        ' 全部.
        Dim i As Integer = Lb_Class.Items.IndexOf(className)
        Lb_Class.SelectedIndex = If(i < 0, 0, i)
    End Sub

    Private Sub Lb_Class_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lb_Class.SelectedIndexChanged
        Dim cls As String = CurrentClass()
        Lv_Fun.Items.Clear()
        For Each item As ModItem In g_FunDic.Values
            If cls = ALL_CLASS OrElse item.className = cls Then
                ' The item's Name is also the ListViewItem's key, which SelectedNames and
                ' OneSelected read back for g_FunDic lookups.
                Dim lvItem As ListViewItem = Lv_Fun.Items.Add(item.Name, item.Name, "")
                ' Every type other than BAS is shown as a form.
                lvItem.SubItems.Add(If(item.mType = ModItemType.BAS, "函数", "窗体"))
                lvItem.SubItems.Add(item.className)
                lvItem.SubItems.Add(item.direction)
            End If
        Next
        Lbl_stat.Text = "状态:共 " & Lv_Fun.Items.Count & " 项"
    End Sub

    Private Function CurrentClass() As String
        If Lb_Class.SelectedItem Is Nothing Then Return ALL_CLASS
        Return CStr(Lb_Class.SelectedItem)
    End Function

    ''' <summary>
    ''' An empty list means nothing was selected; the warning has already been shown, and callers
    ''' only check Count.
    ''' </summary>
    Private Function SelectedNames() As List(Of String)
        Dim lst As New List(Of String)
        For Each it As ListViewItem In Lv_Fun.SelectedItems
            lst.Add(it.Name)
        Next
        If lst.Count = 0 Then MSGTT("请先选中一项!", MsgBoxStyle.OkOnly, "表格工具箱")
        Return lst
    End Function

    Private Function OneSelected() As String
        ' Zero or several selected both count as no choice and return "".
        If Lv_Fun.SelectedItems.Count <> 1 Then
            MSGTT("请先选中一项!", MsgBoxStyle.OkOnly, "表格工具箱")
            Return ""
        End If
        Return Lv_Fun.SelectedItems(0).Name
    End Function

    '///<summary>打开函数或窗体的编辑窗口 (name "" 为新建)。窗体在VBA编辑器中设计，所以非模态</summary>
    Private Sub OpenEditor(ByVal bFrm As Boolean, ByVal name As String)
        If bFrm Then
            Dim f As New FrmEdit
            f.EditFunName = name
            f.Show(Me)
        Else
            Dim f As New BasEdit
            f.EditFunName = name
            f.Show(Me)
        End If
    End Sub

    Private Sub btn_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add.Click
        Dim dlg As New BasOrFrm
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Only m_Select = 2 opens the form editor; any other choice opens the function editor.
        OpenEditor(dlg.m_Select = 2, "")
    End Sub

    Private Sub btn_edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit.Click
        Dim name As String = OneSelected()
        If name = "" Then Exit Sub
        ' The editor is chosen by the stored item's type, not by the list text.
        OpenEditor(g_FunDic(name).mType = ModItemType.FRM, name)
    End Sub

    Private Sub btn_del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_del.Click
        On Error GoTo L0
        Dim names As List(Of String) = SelectedNames()
        If names.Count = 0 Then Exit Sub
        ' The confirmation names every item to be deleted.
        If MSGTT("确认删除选中的 " & names.Count & " 项: " & String.Join(", ", names) & " ?", MsgBoxStyle.YesNo, "表格工具箱") <> MsgBoxResult.Yes Then Exit Sub
        ' An error in any deletion jumps to L0, so items already deleted stay deleted and the
        ' lists are not rebuilt.
        For Each name As String In names
            If g_FunDic(name).mType = ModItemType.FRM Then
                DeleteFrm(name)
            Else
                DeleteBas(name)
            End If
        Next
        ' The settings are read before RefreshClass, so the lists are rebuilt after it.
        ReadBasFrm_UserRibbonSetting()
        ' The current class stays selected; if the last item of that class was deleted, the list
        ' falls back to 全部.
        RefreshClass(CurrentClass())
        Exit Sub
L0:     MSGTT("操作失败(错误号:" & Err.Number & "): " & Err.Description, MsgBoxStyle.OkOnly, "表格工具箱")
    End Sub

    Private Sub btn_class_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_class.Click
        On Error GoTo L0
        Dim names As List(Of String) = SelectedNames()
        If names.Count = 0 Then Exit Sub
        Dim dlg As New MacroClassEdit
        dlg.SetBasCount(names.Count)
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' "未分类" is stored as an empty class, as the editors do.
        Dim cls As String = dlg.m_selectedClassName
        If cls = "未分类" Then cls = ""
        For Each name As String In names
            SetItemClass(g_FunDic(name), cls)
        Next
        ReadBasFrm_UserRibbonSetting()
        ' The dialog's own name is passed, so 未分类 is looked up under its shown text rather than
        ' the empty stored class.
        RefreshClass(dlg.m_selectedClassName)
        Exit Sub
L0:     MSGTT("操作失败(错误号:" & Err.Number & "): " & Err.Description, MsgBoxStyle.OkOnly, "表格工具箱")
    End Sub

    '///<summary>改写一项的类别行: .bas 的头两行，窗体的 FRM.ini</summary>
    Private Sub SetItemClass(ByVal item As ModItem, ByVal cls As String)
        Dim c As String = "", d As String = "", code As String = ""
        If item.mType = ModItemType.BAS Then
            ' Only the class is replaced; GetBasInfo returns the description and the code after
            ' the header, and all three are written back over the file.
            GetBasInfo(item.mPath, c, d, code)
            Using sw As New IO.StreamWriter(item.mPath, False, System.Text.Encoding.Default)
                sw.WriteLine("'类别=" & cls)
                sw.WriteLine("'说明=" & d)
                sw.Write(code)
            End Using
        Else
            ' A form's class and description live in FRM.ini in the form's folder, rewritten as
            ' three lines with the item's name first.
            Dim ini As String = IO.Path.Combine(IO.Path.GetDirectoryName(item.mPath), "FRM.ini")
            GetFrmInfo(ini, c, d)
            Using sw As New IO.StreamWriter(ini, False, System.Text.Encoding.Default)
                sw.WriteLine("'FrmName=" & item.Name)
                sw.WriteLine("'类别=" & cls)
                sw.WriteLine("'说明=" & d)
            End Using
        End If
    End Sub

    Private Sub btn_exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exec.Click, Lv_Fun.DoubleClick
        On Error Resume Next
        Dim name As String = OneSelected()
        If name = "" Then Exit Sub
        ' Errors are ignored here, so with no active workbook the run's result is simply not
        ' applied to it.
        If Ribbon_ExecMod(name) Then xlApp.ActiveWorkbook.RemovePersonalInformation = False
    End Sub

    Private Sub btn_help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_help.Click
        Dim name As String = OneSelected()
        If name = "" Then Exit Sub
        ShowMCFGifHelp(name)
    End Sub

    Private Sub btn_setting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_setting.Click
        Dim dlg As New WorkSpaceSetting
        ' Shown modally, so the list is refreshed only after the settings window closes.
        dlg.ShowDialog()
        ' 全部保存 closes this box as well.
        If Not Me.IsDisposed Then RefreshClass(CurrentClass())
    End Sub

End Class
