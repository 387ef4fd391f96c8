''' <summary>
''' Lets the user edit how ribbon categories and their functions appear: each one's sort order,
''' whether it is shown, its Excel built-in icon and, for functions, its place in the right-click
''' menu. Loading is deferred to a one-shot timer, which reads icon names from a config file,
''' fetches their images from Excel and fills three list views. Selecting a category or function
''' makes RefreshEditArea copy its values from g_ClassDic or g_FunDic into the m_ fields. The
''' buttons, icon list and combo box put a target into an m_New field and call a Do method, which
''' writes the shared dictionary and rebuilds the lists, edit area and selection. Saving writes the
''' settings out, closes the form and reloads the add-in.
''' </summary>
Public Class WorkSpaceSetting
    ''' <summary>
    ''' Maps each icon name from the config file to itself. InitMsoDic blanks the value when Excel
    ''' returns no image, and the list and icon builders skip blank values.
    ''' </summary>
    Dim m_MsoDic As New Generic.Dictionary(Of String, String)
    '当前选择状态下
    Dim m_SelectType As Rb_SelectType = Rb_SelectType.TypeNone
    ''' <summary>
    ''' Snapshot of the selected item, reloaded from the dictionaries on every RefreshEditArea call.
    ''' The Do methods use these fields both as the keys to update and as the old values.
    ''' </summary>
    Dim m_ClassName As String = ""
    Dim m_FunName As String = ""
    Dim m_OrderNo As Integer = 0
    Dim m_Mso As String = ""
    Dim m_RightBar As String = ""
    '要改为的的新状态
    Dim m_NewOrderNo As Integer = 0
    Dim m_NewMso As String = ""
    Dim m_NewRightBar As String = ""

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error GoTo L0
        ' Stopping first makes the tick run once. After an error the timer stays stopped, so
        ' loading is not retried.
        Timer1.Stop()
        ' The order matters. The icon dictionary and image list must exist before the icon list is
        ' built and before rows look up image keys, and InitLv must create the columns before any
        ' rows are added.
        InitMsoDic()
        InitLv_Icons()
        InitLv()
        RefreshLv_Class()
        Dim s As String = ""
        ' With no category selected, s stays empty and RefreshEditArea shows an empty edit area.
        If Lv_Class.SelectedItems.Count >= 1 Then
            s = Lv_Class.SelectedItems(0).Text
        End If
        RefreshLv_Fun(s)

        RefreshEditArea(s, Rb_SelectType.TypeClass)


        Me.Lbl_stat.Text = "状态:已完成Excel图标的加载."

        ' Reached only when every step succeeded. On an error, the status line shows the error
        ' number and text instead.
        Me.Enabled = True
        Exit Sub
L0:
        Me.Lbl_stat.Text = "初始化出错!(错误号:" & Err.Number & "): " & Err.Description
    End Sub

    Private Sub RibbonSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Lbl_stat.Text = "状态:正在加载Excel图标中,请稍后..."
        ' The half-second delay lets the form paint its status text before the blocking load
        ' starts.
        Timer1.Interval = 500
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' 初始化listview ,加载列、样式等
    ''' </summary>
    Function InitLv()
        ' Clear() removes columns as well as items, so both lists can be rebuilt from scratch on
        ' each call.
        Lv_Class.FullRowSelect = True
        Lv_Class.GridLines = True
        Lv_Fun.FullRowSelect = True
        Lv_Fun.GridLines = True
        With Lv_Class
            .View = View.Details
            .SmallImageList = Me.ImageList_Icons
            .Clear()
            .View = View.Details
            .Columns.Add("类别名称", 190)
            .Columns.Add("排序序号", 100)
            .Items.Clear()
        End With
        With Lv_Fun
            .View = View.Details
            .SmallImageList = Me.ImageList_Icons
            .Clear()
            .View = View.Details
            .Columns.Add("函数名称", 190)
            .Columns.Add("排序序号", 70)
            .Columns.Add("右键菜单", 70)
            .Columns.Add("所属类别", 70)
            .Items.Clear()
        End With
    End Function

    ''' <summary>
    ''' 根据g_ClassDic 重建lv_class
    ''' </summary>
    Function RefreshLv_Class(Optional ByVal foucsClassName As String = "")
        ' Rows are keyed by class name, so the ContainsKey and Items(name) lookups here and in
        ' UI_SelectLvItem find them.
        SortDictionary_ModClassItem(g_ClassDic)
        Lv_Class.Items.Clear()
        Dim item As ModClassItem
        For Each item In g_ClassDic.Values
            Dim lvItem As ListViewItem
            lvItem = Lv_Class.Items.Add(item.className, item.className, "")
            ' An order at or above BAS_MAXNUM gets no order cell, so the row shows a blank order.
            If item.orderNo < BAS_MAXNUM Then
                lvItem.SubItems.Add(item.orderNo.ToString) '该类别的排序
            End If
            '设置图标
            If m_MsoDic.ContainsKey(item.mso) Then
                If m_MsoDic(item.mso) <> "" Then
                    lvItem.ImageKey = item.mso
                End If
            End If

        Next
        ' The first row becomes the default selection, and the requested row is then selected as
        ' well if it exists.
        If Lv_Class.Items.Count > 0 Then
            Lv_Class.Items(0).Selected = True
        End If
        If foucsClassName <> "" Then
            If Lv_Class.Items.ContainsKey(foucsClassName) Then
                Lv_Class.Items(foucsClassName).Selected = True
            End If
        End If
    End Function


    ''' <summary>
    ''' 对某一类别中的所有函数，根据g_FunDic 重建lv_fun
    ''' </summary>
    ''' <param name="className">该类别名称</param>
    ''' <param name="foucsFunName">选中指定函数</param>
    Function RefreshLv_Fun(ByVal className As String, Optional ByVal foucsFunName As String = "")
        SortDictionary_ModItem(g_FunDic)
        Lv_Fun.Items.Clear()
        Dim item As ModItem
        For Each item In g_FunDic.Values
            ' Only functions of the given category are listed. A class name with no functions
            ' leaves the list empty and nothing selected.
            If item.className = className Then
                Dim lvItem As ListViewItem
                lvItem = Lv_Fun.Items.Add(item.Name, item.Name, "")
                ' Hidden functions get an empty cell rather than none, which keeps the right-click
                ' and category cells in their own columns.
                If item.orderNo < BAS_MAXNUM Then
                    lvItem.SubItems.Add(item.orderNo.ToString) '该函数的排序
                Else
                    lvItem.SubItems.Add("")
                End If
                ' The stored values "", "Top" and "Bottom" are shown as readable labels.
                If item.rightBar = "" Then
                    lvItem.SubItems.Add("")   '右键 不显示
                ElseIf item.rightBar = "Top" Then
                    lvItem.SubItems.Add("顶部显示")
                ElseIf item.rightBar = "Bottom" Then
                    lvItem.SubItems.Add("底部显示")
                End If

                lvItem.SubItems.Add(item.className)  '所属类别
                '设置图标
                If m_MsoDic.ContainsKey(item.mso) Then
                    If m_MsoDic(item.mso) <> "" Then
                        lvItem.ImageKey = item.mso
                    End If
                End If
            End If
        Next
        If Lv_Fun.Items.Count > 0 Then
            Lv_Fun.Items(0).Selected = True
        End If
        If foucsFunName <> "" Then
            If Lv_Fun.Items.ContainsKey(foucsFunName) Then
                Lv_Fun.Items(foucsFunName).Selected = True
            End If
        End If
    End Function

    ''' <summary>
    ''' 初始化全局变量 m_MsoDic
    ''' </summary>
    Function InitMsoDic(Optional ByVal bAbsolute As Boolean = False)
        On Error Resume Next
        ' bAbsolute forces a full reload. Otherwise the file is read only while the dictionary is
        ' empty, and images are fetched only while the image list is empty.
        If bAbsolute = True Or m_MsoDic.Count = 0 Then
            ReadExcelMso()
        End If
        PR(m_MsoDic.Count)
        If bAbsolute = True Or Me.ImageList_Icons.Images.Count = 0 Then
            ImageList_Icons.Images.Clear()
            Dim pic As stdole.IPictureDisp
            Dim sKey As String
            Dim oImage As Image
            ' Loops over a snapshot list, so the dictionary can be written inside the loop.
            For Each s As KeyValuePair(Of String, String) In m_MsoDic.ToList()
                sKey = s.Value
                ' Each name is requested from Excel at 32×32, converted to an Image and stored in
                ' the image list under the same name.
                pic = xlApp.CommandBars.GetImageMso(sKey, 32, 32)
                If pic Is Nothing = False Then
                    oImage = IPictureDispConver.PictureDispToImage(pic)
                    ImageList_Icons.Images.Add(sKey, oImage)
                Else
                    ' A name with no image keeps its key but gets an empty value, which the
                    ' builders treat as having no icon.
                    m_MsoDic(s.Key) = ""
                End If
            Next
        End If
    End Function


    ''' <summary>
    ''' 读取Excel的列表项。写入 m_MsoDic (模块变量)
    ''' </summary>
    Function ReadExcelMso()
        ' Each non-empty line holds one icon name, used as both key and value. A repeated line
        ' makes Add throw; because InitMsoDic uses Resume Next, reading stops there and the names
        ' read so far are kept.
        Dim sConfigPath, sLine As String
        sConfigPath = GLB.AppPath & "\" & "\" & "Config\\ExcelMso.ini"
        m_MsoDic.Clear()
        Using InputFile As New IO.StreamReader(sConfigPath, System.Text.Encoding.Default)
            If InputFile Is Nothing Then Return 0
            Do While Not InputFile.EndOfStream
                sLine = InputFile.ReadLine()
                ' ReadLine strips line endings, so in practice this check only skips empty lines.
                If sLine = vbCrLf Or sLine = "" Then GoTo L0
                m_MsoDic.Add(sLine, sLine)
L0:
            Loop
        End Using
    End Function

    ''' <summary>
    ''' 加载图标列表
    ''' </summary>
    Function InitLv_Icons()
        On Error Resume Next
        Me.Lv_Icons.View = View.SmallIcon
        Me.Lv_Icons.SmallImageList = Me.ImageList_Icons
        ' The "NoIcon" entry has an empty image key, so clicking it sets m_NewMso to "" and
        ' removes the item's icon.
        Me.Lv_Icons.Items.Add("NoIcon", "无图标", "")
        For Each item As ListViewItem In Lv_Icons.Items
            PR(item.Text & "  TK:   " & item.ImageKey)
        Next

        Dim str As String
        ' Item keys are the icon names themselves, which are the same strings stored in each
        ' item's mso. RefreshEditArea and DisplayArea_ByOrderNo rely on this match to find an
        ' item's icon.
        For Each s As KeyValuePair(Of String, String) In m_MsoDic
            str = s.Value
            If str <> "" Then
                Lv_Icons.Items.Add(str, str, str)
            End If
        Next

        ' Because of Resume Next, a failing Add does not stop the loop. Only the last error's
        ' description is passed to PR.
        PR(Err.Description)
    End Function

    ''' <summary>
    ''' 根据条件更新界面
    ''' </summary>
    Private Function RefreshEditArea(ByVal name As String, ByVal t As Rb_SelectType, Optional ByVal isIconEnsureVisble As Boolean = True)
        '图标
        If Lv_Icons.Items.ContainsKey("NoIcon") Then
            ' Every refresh starts from "NoIcon" selected. The item's own icon replaces it further
            ' down if one is found.
            Lv_Icons.SelectedItems.Clear()
            Dim iconItem As ListViewItem = Lv_Icons.Items("NoIcon")
            iconItem.Selected = True
            If isIconEnsureVisble Then
                iconItem.EnsureVisible()
            End If
        End If
        ' The reset comes before the branching so that an unknown name ends with type None. The Do
        ' methods then ignore edits until a valid item is picked.
        m_SelectType = Rb_SelectType.TypeNone
        picClass.Visible = False
        picFun.Visible = False
        '右键效果
        Me.lbl_rightbar.Visible = False
        Me.cmb_rightbar.Visible = False
        PR("RefreshEditArea")

        ' An empty name clears the whole snapshot, so later edits have nothing to apply to.
        If name = "" Then
            Lbl_Name.Text = ""
            Lbl_NamePrefix.Text = "选中项:"
            m_ClassName = ""
            m_FunName = ""
            m_OrderNo = 0
            m_Mso = ""
            m_RightBar = ""
            Return 0
        ElseIf t = Rb_SelectType.TypeClass Then
            If Not g_ClassDic.ContainsKey(name) Then
                GoTo L0
            End If
            Dim item As ModClassItem = g_ClassDic(name)
            Lbl_NamePrefix.Text = "类别:"
            Lbl_Name.Text = name
            m_SelectType = Rb_SelectType.TypeClass
            m_ClassName = name
            m_FunName = ""
            m_OrderNo = item.orderNo
            m_Mso = item.mso
            m_RightBar = ""  '右键菜单不显示，只有函数实用
            picClass.Visible = True
            picFun.Visible = False
            lbl_sep.Visible = False
            lbl_rightbar.Visible = False
            cmb_rightbar.Visible = False
            DisplayArea_ByOrderNo(item.orderNo, item.mso)
        ElseIf t = Rb_SelectType.TypeFun Then
            If Not g_FunDic.ContainsKey(name) Then
                GoTo L0
            End If
            Dim item As ModItem = g_FunDic(name)
            Lbl_NamePrefix.Text = "函数:"
            Lbl_Name.Text = name
            m_SelectType = Rb_SelectType.TypeFun
            m_FunName = name
            m_ClassName = item.className
            m_OrderNo = item.orderNo
            m_Mso = item.mso
            m_RightBar = item.rightBar

            ' m_RightBar is set before SelectedIndex. If the change raises SelectedIndexChanged,
            ' the handler compares its pick with the stored value and does not write it back.
            If m_RightBar = "Top" Then
                cmb_rightbar.SelectedIndex = 1
            ElseIf m_RightBar = "Bottom" Then
                cmb_rightbar.SelectedIndex = 2
            Else
                cmb_rightbar.SelectedIndex = 0
            End If
            picClass.Visible = False
            picFun.Visible = True
            lbl_sep.Visible = True
            lbl_rightbar.Visible = True
            cmb_rightbar.Visible = True
            DisplayArea_ByOrderNo(item.orderNo, item.mso)
        End If
        ' This runs after DisplayArea_ByOrderNo, which clears the icon selection. It then selects
        ' the item's own icon even when the item is hidden.
        If m_Mso <> "" Then
            If Lv_Icons.Items.ContainsKey(m_Mso) Then
                Lv_Icons.SelectedItems.Clear()
                Dim iconItem As ListViewItem = Lv_Icons.Items(m_Mso)
                iconItem.Selected = True
                If isIconEnsureVisble Then
                    iconItem.EnsureVisible()
                End If
            End If
        End If
        Exit Function
L0:
        ' Only the labels and the type are reset here. The other m_ fields keep their previous
        ' values but are unused while the type is None.
        Lbl_NamePrefix.Text = "选中项:"
        Lbl_Name.Text = ""
        m_SelectType = Rb_SelectType.TypeNone
    End Function

    ''' <summary>
    ''' 根据图标的序号，显示不同的排序状态
    ''' </summary>
    Function DisplayArea_ByOrderNo(ByVal orderNO, ByVal mso)
        ' "Orderable" means 0 < orderNO < BAS_MAXNUM. For example, 5 shows the hide image and the
        ' up/down buttons, while 0 or BAS_MAXNUM shows the show image and hides the buttons. The
        ' parameters are untyped, so these comparisons are late-bound.
        Lv_Icons.SelectedItems.Clear()
        If orderNO > 0 And orderNO < BAS_MAXNUM Then  '可排序
            If m_MsoDic.ContainsKey(mso) Then '是有效图标
                If Lv_Icons.Items.ContainsKey(mso) Then
                    Lv_Icons.Items.Item(mso).Selected = True
                End If
            End If
        End If
        If orderNO > 0 And orderNO < BAS_MAXNUM Then  '  可排序
            btn_display.BackgroundImage = My.Resources.forbin
            btn_up.Visible = True
            btn_down.Visible = True
            If m_MsoDic.ContainsKey(mso) Then '是有效图标
                If Lv_Icons.Items.ContainsKey(mso) Then
                    Lv_Icons.Items.Item(mso).Selected = True
                End If
            End If

        Else '不显示
            btn_display.BackgroundImage = My.Resources.display
            btn_up.Visible = False
            btn_down.Visible = False
        End If
    End Function


    Private Sub Lv_Class_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lv_Class.Click
        If Lv_Class.SelectedItems.Count <= 0 Then
            Exit Sub
        End If
        ' Picking a category rebuilds the function list for it before showing its values in the
        ' edit area.
        Dim s As String = Lv_Class.SelectedItems(0).Text
        RefreshLv_Fun(s)
        RefreshEditArea(s, Rb_SelectType.TypeClass)
    End Sub

    Private Sub Lv_Fun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lv_Fun.Click
        If Lv_Fun.SelectedItems.Count <= 0 Then
            Exit Sub
        End If
        ' Picking a function leaves the category list unchanged and only loads the function into
        ' the edit area.
        Dim s As String = Lv_Fun.SelectedItems(0).Text
        RefreshEditArea(s, Rb_SelectType.TypeFun)
    End Sub

    ''' <summary>
    ''' 向上移动
    ''' </summary>
    Private Sub btn_up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_up.Click
        ' Example: an order of 3 requests 2. The helper receives both the old and the new number.
        ' These buttons are visible only for orderable items.
        m_NewOrderNo = m_OrderNo - 1
        DoChangeOrderNo()

    End Sub

    ''' <summary>
    ''' 向下移动
    ''' </summary>
    Private Sub btn_down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_down.Click
        m_NewOrderNo = m_OrderNo + 1
        DoChangeOrderNo()
    End Sub
    ''' <summary>
    ''' 显示/不显示
    ''' </summary>
    Private Sub btn_display_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_display.Click
        ' Toggles visibility. An order outside 1 to 32000 (32001 marks a hidden item) is shown as
        ' hidden; showing it again gives order 32000. Hiding also clears the icon first. That
        ' refresh reloads m_OrderNo from the dictionary, which still holds the old number, so
        ' DoChangeOrderNo receives the right old value.
        If Not (m_OrderNo > 0 And m_OrderNo < BAS_MAXNUM) Then
            m_NewOrderNo = 32000
        ElseIf m_OrderNo < BAS_MAXNUM Then
            m_NewOrderNo = BAS_MAXNUM
            m_NewMso = ""
            DoChangeIcon() '更新图标
        End If
        DoChangeOrderNo() '更新排序
    End Sub

    Private Sub Lv_Icons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lv_Icons.Click
        If Lv_Icons.SelectedItems.Count < 1 Then Exit Sub
        ' This is the icon name chosen, or "" for "NoIcon".
        m_NewMso = Lv_Icons.SelectedItems(0).ImageKey

        DoChangeIcon()
    End Sub

    Private Sub cmb_rightbar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_rightbar.SelectedIndexChanged
        ' Text that matches no case leaves m_NewRightBar at its previous value. A write happens
        ' only when the value really differs.
        Dim str As String = cmb_rightbar.Text
        Select Case str
            Case "显示在菜单顶部"
                m_NewRightBar = "Top"
            Case "显示在菜单底部"
                m_NewRightBar = "Bottom"
            Case "不显示"
                m_NewRightBar = ""
        End Select
        If m_NewRightBar <> m_RightBar Then
            DoChangeRightBar()
        End If
    End Sub
    ''' <summary>
    ''' 更新右键菜单
    ''' </summary>
    Private Function DoChangeRightBar()
        On Error Resume Next
        ' Categories have no right-click setting, so the edit is ignored for them.
        If m_SelectType = Rb_SelectType.TypeClass Then
            Exit Function
        ElseIf m_SelectType = Rb_SelectType.TypeFun Then
            If g_FunDic.ContainsKey(m_FunName) Then
                g_FunDic(m_FunName).rightBar = m_NewRightBar
                ' RefreshEditArea reloads m_RightBar from the dictionary, so it equals the new
                ' value afterwards. The combo change this triggers therefore does not write again.
                RefreshLv_Fun(m_ClassName, m_FunName) '刷新lv_fun 并选中本行
                RefreshEditArea(m_FunName, Rb_SelectType.TypeFun) '更新编辑区域，更新右键菜单下拉菜单
                UI_SelectLvItem(m_FunName, Rb_SelectType.TypeFun) '选中lv中的对象
            End If
        End If
    End Function

    ''' <summary>
    ''' 更新排序序号
    ''' </summary>
    Private Function DoChangeOrderNo()
        On Error Resume Next
        If m_SelectType = Rb_SelectType.TypeClass Then
            '修改g_ClassDic
            Dictionary_ModClassItem_SetOrderNo(g_ClassDic, m_ClassName, m_OrderNo, m_NewOrderNo)
            RefreshLv_Class(m_ClassName)
            RefreshEditArea(m_ClassName, Rb_SelectType.TypeClass) '更新编辑区域
            UI_SelectLvItem(m_ClassName, Rb_SelectType.TypeClass) '选中lv中的对象
        ElseIf m_SelectType = Rb_SelectType.TypeFun Then
            Dictionary_ModItem_SetOrderNo(g_FunDic, m_ClassName, m_FunName, m_OrderNo, m_NewOrderNo)
            RefreshLv_Fun(m_ClassName, m_FunName)
            RefreshEditArea(m_FunName, Rb_SelectType.TypeFun) '更新编辑区域
            UI_SelectLvItem(m_FunName, Rb_SelectType.TypeFun) '选中lv中的对象
        End If
    End Function

    ''' <summary>
    ''' 更新图标
    ''' </summary>
    Private Function DoChangeIcon()
        On Error Resume Next
        If m_SelectType = Rb_SelectType.TypeClass Then
            If g_ClassDic.ContainsKey(m_ClassName) Then
                g_ClassDic(m_ClassName).mso = m_NewMso
                RefreshLv_Class(m_ClassName)
                ' Passing False keeps the icon list scrolled where the user clicked instead of
                ' jumping to the selected icon.
                RefreshEditArea(m_ClassName, Rb_SelectType.TypeClass, False) '右键选择图标时，不要强制定位 listview的滚动条
                UI_SelectLvItem(m_ClassName, Rb_SelectType.TypeClass)
            End If
        ElseIf m_SelectType = Rb_SelectType.TypeFun Then
            If g_FunDic.ContainsKey(m_FunName) Then
                g_FunDic(m_FunName).mso = m_NewMso
                RefreshLv_Fun(m_ClassName, m_FunName)
                RefreshEditArea(m_FunName, Rb_SelectType.TypeFun, False) '右键选择图标时，不要强制定位 listview的滚动条
                UI_SelectLvItem(m_FunName, Rb_SelectType.TypeFun)
            End If
        End If
    End Function
    ''' <summary>
    ''' 根据条件查询 listview ，并选中该对象
    ''' </summary>
    Private Sub UI_SelectLvItem(ByVal name As String, ByVal t As Rb_SelectType)
        On Error Resume Next
        ' Selects and scrolls to the named row. A name that is not in the list changes nothing.
        If t = Rb_SelectType.TypeClass Then
            If Lv_Class.Items.ContainsKey(name) Then
                Dim listViewItem As ListViewItem = Lv_Class.Items.Item(name)
                listViewItem.Selected = True
                Lv_Class.EnsureVisible(listViewItem.Index)
            End If
        ElseIf t = Rb_SelectType.TypeFun Then
            If Lv_Fun.Items.ContainsKey(name) Then
                Dim listViewItem As ListViewItem = Lv_Fun.Items.Item(name)
                listViewItem.Selected = True
                Lv_Fun.EnsureVisible(listViewItem.Index)
            End If
        End If
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        ' The steps run in order: write the user settings, write the final ribbon data, run
        ' AddRightBar, report success, close this form and the macro box if it is open, then
        ' reload the add-in.
        ModXmlOp.WriteUserRibbonSetting() '存储到用户设置
        ModXmlOp.WriteFinRibbonData(GenFinRibbonData())  '存储到最终区域
        AddRightBar()
        ModUtility.ShowState("已保存！如未生效请重启Excel")
        Me.Close()
        If GLB.Dlg_MacroBox IsNot Nothing Then
            GLB.Dlg_MacroBox.Close()
        End If
        AddinHelper.AddinReload()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Cancel skips every write that the save button performs. It reads the stored user ribbon
        ' setting back and closes the form.
        ReadBasFrm_UserRibbonSetting()
        Me.Close()
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        ReDrawBoarder(GroupBox1, sender, e)
    End Sub

    ''' <summary>
    ''' 美化某些 groupbox 的边框
    ''' </summary>
    Private Sub ReDrawBoarder(ByVal gbox As GroupBox, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The title is drawn at (10,1). The top line at y=7 is split around it: one part runs from
        ' x 1 to 8, the other from the title width plus 8 to Width−2 (for example, a title 60 wide
        ' starts it at x 68). The other sides are inset 1 pixel on the left and 2 on the right and
        ' bottom.
        e.Graphics.Clear(gbox.BackColor)
        e.Graphics.DrawString(gbox.Text, gbox.Font,
           Brushes.Black, 10, 1)
        e.Graphics.DrawLine(Pens.DimGray, 1, 7, 8, 7) '上边标题左侧
        e.Graphics.DrawLine(Pens.DimGray,
           e.Graphics.MeasureString(gbox.Text, gbox.Font).Width + 8,
           7, gbox.Width - 2, 7) '上边标题右侧
        e.Graphics.DrawLine(Pens.DimGray, 1, 7, 1, gbox.Height - 2) '左边线
        e.Graphics.DrawLine(Pens.DimGray, 1, gbox.Height - 2,
                       gbox.Width - 2, gbox.Height - 2)  '下边线
        e.Graphics.DrawLine(Pens.DimGray, gbox.Width - 2, 7,
                       gbox.Width - 2, gbox.Height - 2)  '右边线
    End Sub


End Class
