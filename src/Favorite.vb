''' <summary>
''' Shows the favorite items held in the shared dictionary g_FavDic in Lv_Item, lets the user add,
''' edit, delete or run them, and on the second tab edits each item's ribbon icon, button size,
''' order and hidden state. On load the columns are built, settings are read into g_FavDic, and the
''' list is filled. The first visit to the second tab reads icon names from an ini file, renders
''' each one through Excel's GetImageMso into ImageList_Icons, and fills Lv_Icons. Clicking an item
''' sets m_curItem, whose fields the order, size and icon handlers change before redrawing the list.
''' Save writes the settings, then the ribbon data, then closes the form and reloads the add-in.
''' </summary>
Public Class Favorite
    ''' <summary>
    ''' The value stays equal to the key while that name's icon loaded and becomes "" when
    ''' GetImageMso returned nothing; an empty dictionary means icons are not loaded yet.
    ''' </summary>
    Dim m_MsoDic As New Dictionary(Of String, String) 'key:Mso名称 value:""
    ''' <summary>
    ''' FavItem is a reference type, so setting m_btnSize or m_mso through this field changes the
    ''' entry stored in g_FavDic.
    ''' </summary>
    Dim m_curItem As FavItem

    Private Sub Favorite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitLv()  '初始化列表
        ' The order matters: InitLv must run first because its Clear also drops the columns, and
        ' ReadFavSetting must fill g_FavDic before the list is drawn from it.
        ReadFavSetting()
        RefreshLv_Item() '刷新收藏项目ListView

    End Sub
    '初始化列表
    Function InitLv()
        Lv_Item.FullRowSelect = True
        Lv_Item.GridLines = True
        With Lv_Item
            .View = View.Details
            .SmallImageList = ImageList_Icons
            ' Clear removes columns as well as items, so the five columns added below are never
            ' duplicated.
            .Clear()
            .View = View.Details
            .Columns.Add("名称", 140)
            .Columns.Add("类型", 80)
            .Columns.Add("路径", 290)
            .Columns.Add("排序序号", 70)
            .Columns.Add("按钮大小", 70)
            .Items.Clear()

        End With

    End Function

    Function RefreshLv_Item(Optional ByVal foucsName As String = "")
        SortDictionary_FavItem(g_FavDic) '先排序
        Lv_Item.Items.Clear() '清除原列表。
        For Each i In g_FavDic
            Dim p_itm As FavItem
            p_itm = i.Value
            ' The item's key and text are both the favorite name, which lets the focus lookup
            ' below find it by key.
            Dim itmRecord As ListViewItem = Lv_Item.Items.Add(p_itm.m_name, p_itm.m_name, "")
            itmRecord.SubItems.Add(p_itm.m_type)
            itmRecord.SubItems.Add(p_itm.m_path)
            ' Order numbers at or above FAV_HIDDEN mark hidden items, and these show an empty
            ' order cell.
            If p_itm.m_orderNo < FAV_HIDDEN Then
                itmRecord.SubItems.Add(p_itm.m_orderNo.ToString)
            Else
                itmRecord.SubItems.Add("")
            End If
            If p_itm.m_btnSize = "large" Then
                itmRecord.SubItems.Add("大")
            Else
                itmRecord.SubItems.Add("普通")
            End If
            ' Icon choice: an mso name with a loaded icon uses that image; a known name whose icon
            ' failed leaves no image; an empty mso, or one not in m_MsoDic (as before the second
            ' tab has loaded), falls back to box.ico.
            If p_itm.m_mso <> "" And m_MsoDic.ContainsKey(p_itm.m_mso) Then
                If m_MsoDic(p_itm.m_mso) <> "" Then
                    itmRecord.ImageKey = p_itm.m_mso
                End If
            Else
                itmRecord.ImageKey = "box.ico"
            End If

        Next
        If Lv_Item.Items.Count > 0 Then
            Lv_Item.Items(0).Selected = True  '默认选中第一个
        End If
        ' After item 0 is selected by default, the named item is also selected if the list holds
        ' it.
        If foucsName <> "" Then
            If Lv_Item.Items.ContainsKey(foucsName) Then
                Lv_Item.Items(foucsName).Selected = True
            End If

        End If

    End Function

#Region "【自定义功能区设置】"
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        On Error Resume Next
        If TabControl1.SelectedIndex = 1 Then  '选中第二项
            ' Icons load only on the first visit. If the ini file yields no names, loading is
            ' tried again on each visit.
            If m_MsoDic.Count < 1 Then
                InitTab2()
            End If
            ' Index 0 is normal and 1 is large; cmb_btnSize_SelectedIndexChanged and
            ' RefreshRibbonSettingArea rely on that order.
            cmb_btnSize.Items.Clear()
            cmb_btnSize.Items.Add("普通")
            cmb_btnSize.Items.Add("大")
            Lv_Item.Columns(2).Width = 120
            RefreshLv_Item()
        End If
    End Sub
    '功能区设置Tab初始化
    Private Sub InitTab2()
        On Error GoTo Row_err
        ' The status text is painted before the load starts because the load runs on the UI thread
        ' and the form cannot repaint until it ends.
        lbl_stat.Text = "状态:正在加载Excel图标中,请稍后..."
        lbl_stat.Invalidate()
        Me.Refresh()
        InitMsoDic()  '初始图标化名称
        InitLv_Icons()   '初始化图标表格
        lbl_stat.Text = "状态:已完成Excel图标的加载."
        Me.Enabled = True
        Exit Sub
Row_err:
        lbl_stat.Text = "初始化出错!(错误号:" & Err().Number & "): " & Err().Description
    End Sub
    ''' <summary>
    ''' With bAbsolute False, names are read only when the dictionary is empty, and images are
    ''' rebuilt only when the image list holds at most one image (box.ico). Each icon is requested
    ''' at 32x32.
    ''' </summary>
    Function InitMsoDic(Optional ByVal bAbsolute As Boolean = False)
        On Error Resume Next '可能会出错
        If bAbsolute Or m_MsoDic.Count = 0 Then
            ReadExcelMso()
        End If
        PR(m_MsoDic.Count)
        If bAbsolute Or ImageList_Icons.Images.Count <= 1 Then
            ' box.ico is kept: rows without a loaded icon still show it.
            Dim boxIco As Image = ImageList_Icons.Images("box.ico")
            ImageList_Icons.Images.Clear()
            ImageList_Icons.Images.Add("box.ico", boxIco)
            Dim icon As stdole.IPictureDisp
            Dim icoName As String
            ' A copied list is iterated because the loop writes values back into m_MsoDic, and
            ' changing a dictionary while it is being enumerated can invalidate the enumerator.
            For Each im In m_MsoDic.ToList()
                icoName = im.Value
                icon = GLB.xlApp.CommandBars.GetImageMso(icoName, 32, 32)
                If Not icon Is Nothing Then
                    Dim img As Image
                    img = IPictureDispConver.PictureDispToImage(icon)
                    ImageList_Icons.Images.Add(icoName, img)

                Else
                    ' A blank value marks the name so that InitLv_Icons skips it and
                    ' RefreshLv_Item shows no image for it.
                    m_MsoDic.Item(im.Key) = ""
                End If
            Next
        End If
    End Function
    Function InitLv_Icons()
        On Error Resume Next '可能会出错
        ''做一个默认项
        Lv_Icons.View = View.SmallIcon
        Lv_Icons.SmallImageList = ImageList_Icons
        ' This entry has an empty ImageKey; choosing it in Lv_Icons_Click clears an item's mso.
        Lv_Icons.Items.Add("NoIcon", "无图标", "")
        For Each i As ListViewItem In Lv_Icons.Items
            PR(i.Text & "  TK:   " & i.ImageKey)
        Next

        Dim icoName As String

        For Each im In m_MsoDic
            icoName = im.Value
            ' Only names whose icon loaded get an entry, and each one's key, text and image key
            ' are all the name.
            If icoName <> "" Then
                Lv_Icons.Items.Add(icoName, icoName, icoName)
            End If
        Next
        PR(Err.Description)
    End Function
    '读取Excel图标名称列表
    Function ReadExcelMso()
        ' The file holds one icon name per line and is read with the system default encoding.
        Dim filePath As String = GLB.AppPath & "\\Config\\ExcelMso.ini"
        ' If the file is missing, the StreamReader constructor throws after this Clear, and the
        ' dictionary stays empty.
        m_MsoDic.Clear()
        Dim line As String
        Using sr As New System.IO.StreamReader(filePath, System.Text.Encoding.Default)
            If sr Is Nothing Then
                Return 0
            End If
            Do While Not sr.EndOfStream
                line = sr.ReadLine()
                ' Blank lines are skipped. A duplicate name makes Add throw, which ends the read,
                ' and InitMsoDic's Resume Next carries on with the names read so far.
                If line = vbCrLf Or line = "" Then Continue Do
                m_MsoDic.Add(line, line)
            Loop
        End Using
    End Function

#Region "【自定义功能区设置】--界面交互"
    Private Sub Lv_Item_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lv_Item.Click
        ' The settings area follows a click only with exactly one row selected and the ribbon tab
        ' active.
        If Lv_Item.SelectedItems.Count = 1 Then
            If TabControl1.SelectedIndex = 1 Then
                RefreshRibbonSettingArea(Lv_Item.SelectedItems(0).Text)
            End If
        End If
    End Sub

    Private Sub Lv_Item_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lv_Item.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Returns False for an unknown name. Otherwise it makes that item current and shows its name,
    ''' size, order state and icon; any runtime error blanks Lbl_Name.
    ''' </summary>
    Private Function RefreshRibbonSettingArea(ByVal name As String, Optional ByVal isIconEnsureVisble As Boolean = True)
        On Error GoTo brd

        If g_FavDic.ContainsKey(name) = False Then
            Return False
        End If

        m_curItem = g_FavDic(name)

        '控件赋值

        If Lv_Icons.Items.ContainsKey("NoIcon") Then
            ' NoIcon is selected first, so it stays selected when the item has no mso or its icon
            ' is not in Lv_Icons.
            Lv_Icons.SelectedItems.Clear()
            Dim l_itm As ListViewItem = Lv_Icons.Items("NoIcon")
            l_itm.Selected = True
            If isIconEnsureVisble Then l_itm.EnsureVisible()
        End If


        Lbl_Name.Text = m_curItem.m_name
        cmb_btnSize.SelectedIndex = If(m_curItem.m_btnSize = "large", 1, 0)  '按钮大小
        '按钮排序
        If Not (m_curItem.m_orderNo > 0 And m_curItem.m_orderNo < FAV_HIDDEN) Then
            btn_display.BackgroundImage = My.Resources.display
            btn_up.Visible = False
            btn_down.Visible = False
        Else
            btn_display.BackgroundImage = My.Resources.forbin
            btn_up.Visible = True
            btn_down.Visible = True
        End If
        '选择图标
        If m_curItem.m_mso <> "" Then
            If Lv_Icons.Items.ContainsKey(m_curItem.m_mso) Then
                Lv_Icons.SelectedItems.Clear()
                Dim l_itm As ListViewItem = Lv_Icons.Items(m_curItem.m_mso)
                l_itm.Selected = True
                If isIconEnsureVisble Then l_itm.EnsureVisible()
            End If

        End If

        Exit Function
brd:

        Lbl_Name.Text = ""
    End Function
    '保存按钮
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        '将本下端列表数据存入，需同步存入自定义Excel。
        ' Settings are written before the ribbon data is built. A failed write keeps the window
        ' open with the user's edits.
        If Not WriteFavSetting() Then '写配置文件
            ShowStateBoth("保存失败！请检查配置文件是否可写。")
            Exit Sub
        End If
        ' The ribbon data is generated and written only after the settings write has succeeded.
        WriteFinFavData(GenFavData())
        ShowState("已保存！如未生效请重启Excel")
        Me.Close()
        ' A separate favorites dialog held in GLB is closed too, before AddinReload rebuilds the
        ' ribbon.
        If Not GLB.Dlg_Favorite Is Nothing Then
            GLB.Dlg_Favorite.Close()
        End If
        AddinReload() '刷新功能区

    End Sub
    '上移项
    Private Sub btn_up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_up.Click
        If m_curItem Is Nothing Then Exit Sub
        ' The helper receives both the old and new order numbers. Afterwards m_curItem is read
        ' again from g_FavDic so it refers to the entry now stored under that name, and the list
        ' is redrawn with that row focused.
        Dictionary_FavItem_SetOrderNo(g_FavDic, m_curItem.m_name, m_curItem.m_orderNo, m_curItem.m_orderNo - 1)
        m_curItem = g_FavDic(m_curItem.m_name)
        RefreshLv_Item(m_curItem.m_name)
    End Sub
    '显示过滤 
    Private Sub btn_display_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_display.Click
        On Error Resume Next
        ' This toggles the item: a hidden item gets order 65499, and any other item becomes
        ' FAV_HIDDEN. The settings area is then refreshed so the button image and the up and down
        ' visibility match the new state.
        If m_curItem.m_orderNo = FAV_HIDDEN Then
            Dictionary_FavItem_SetOrderNo(g_FavDic, m_curItem.m_name, m_curItem.m_orderNo, 65499)
        Else
            Dictionary_FavItem_SetOrderNo(g_FavDic, m_curItem.m_name, m_curItem.m_orderNo, FAV_HIDDEN)
        End If
        m_curItem = g_FavDic(m_curItem.m_name)
        RefreshLv_Item(m_curItem.m_name)
        RefreshRibbonSettingArea(m_curItem.m_name, True)
    End Sub
    '下移项
    Private Sub btn_down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_down.Click
        If m_curItem Is Nothing Then Exit Sub
        Dictionary_FavItem_SetOrderNo(g_FavDic, m_curItem.m_name, m_curItem.m_orderNo, m_curItem.m_orderNo + 1)
        m_curItem = g_FavDic(m_curItem.m_name)
        RefreshLv_Item(m_curItem.m_name)
    End Sub

    Private Sub cmb_btnSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_btnSize.SelectedIndexChanged
        If m_curItem Is Nothing Then Exit Sub
        ' This handler also fires when RefreshRibbonSettingArea sets the index; that just writes
        ' the same size again. Index -1, as after the items are cleared, leaves the size
        ' unchanged.
        m_curItem = g_FavDic(m_curItem.m_name)
        If cmb_btnSize.SelectedIndex = 1 Then
            m_curItem.m_btnSize = "large"
        ElseIf cmb_btnSize.SelectedIndex = 0 Then
            m_curItem.m_btnSize = "normal"
        End If
        RefreshLv_Item(m_curItem.m_name)
    End Sub

    Private Sub Lv_Icons_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lv_Icons.Click
        If m_curItem Is Nothing Then Exit Sub
        ' The clicked icon's ImageKey is the mso name, or "" for NoIcon, which makes the row fall
        ' back to box.ico.
        m_curItem.m_mso = Lv_Icons.SelectedItems(0).ImageKey
        RefreshLv_Item(m_curItem.m_name)
    End Sub

#End Region
#End Region

#Region "【命令按钮】"
    Private Sub btn_edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit.Click

        On Error Resume Next
        If Lv_Item.SelectedItems.Count <> 1 Then
            MSGTT("请先选中一项!", vbOKOnly, "示例工坊")
            Exit Sub
        End If
        Dim name As String = Lv_Item.SelectedItems(0).Text

        If Not g_FavDic.ContainsKey(name) Then Exit Sub
        Dim fe As New FavEdit
        fe.m_name = name
        ' Only an OK result reloads g_FavDic from the settings and redraws the list.
        If fe.ShowDialog = Windows.Forms.DialogResult.OK Then
            '重新加载 g_FavDic
            ReadFavSetting()
            RefreshLv_Item()
        End If
    End Sub

    Private Sub btn_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add.Click

        On Error Resume Next
        Dim fe As New FavEdit
        ' An empty name opens FavEdit for a new item instead of an existing one.
        fe.m_name = ""
        If fe.ShowDialog = Windows.Forms.DialogResult.OK Then
            '重新加载 g_FavDic
            ReadFavSetting()
            RefreshLv_Item()
        End If
    End Sub

    Private Sub btn_del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_del.Click

        On Error Resume Next
        If Lv_Item.SelectedItems.Count <> 1 Then
            MSGTT("请先选中一项!", vbOKOnly, "示例工坊")
            Exit Sub
        End If
        Dim name As String = Lv_Item.SelectedItems(0).Text
        If Not g_FavDic.ContainsKey(name) Then
            lbl_stat.Text = "不存在:" & name
            Exit Sub
        End If
        ' The item is removed only after Yes, and the list is reloaded only if RemoveFavSetting
        ' reports success.
        If MSGTT("确认删除:" & name, vbYesNo, "请确认") = vbYes Then
            '删除
            If RemoveFavSetting(name) Then
                lbl_stat.Text = "已删除"
                '重新加载 g_FavDic
                ReadFavSetting()
                RefreshLv_Item()

            Else
                lbl_stat.Text = "无法删除"
            End If

        End If
    End Sub

    Private Sub btn_exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exec.Click
        On Error Resume Next
        If Lv_Item.SelectedItems.Count <> 1 Then
            MSGTT("请先选中一项!", vbOKOnly, "示例工坊")
            Exit Sub
        End If
        Dim name As String = Lv_Item.SelectedItems(0).Text

        ' The favorite is run by its name, which is also the row's text.
        RunFav(name)

    End Sub
    '右键：编辑
    Private Sub Lv_Item_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Lv_Item.MouseUp
        ' A right-button release goes through the same single-selection check as the Edit button.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            btn_edit_Click(sender, e)
        End If
    End Sub
    '双击：直接执行
    Private Sub Lv_Item_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lv_Item.DoubleClick
        ' A double-click runs the selected favorite through the same checks as the Execute button.
        btn_exec_Click(sender, e)
    End Sub

#End Region
End Class
