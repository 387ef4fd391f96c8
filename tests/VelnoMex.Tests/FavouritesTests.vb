Imports System.IO
Imports System.Windows.Forms
Imports VelnoMex

''' <summary>收藏夹: the favourites file, the editor, the order rules, the ribbon buttons and opening an item.</summary>
Public Class FavouritesTests
    Implements IDisposable

    ''' <summary>
    ''' Tests write real files in the add-in's Config folder. The constructor saves their texts and
    ''' Dispose puts them back.
    ''' </summary>
    Private ReadOnly cfg As String = Path.Combine(GLB.AppPath, "Config")
    Private ReadOnly store As String = Path.Combine(cfg, "Favorite.xml")
    Private ReadOnly shipped As String
    ''' <summary>
    ''' A per-test temporary folder, named from a new Guid.
    ''' </summary>
    Private ReadOnly tmp As String = Path.Combine(Path.GetTempPath(), "fav_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly msoFile As String = Path.Combine(cfg, "ExcelMso.ini")
    Private ReadOnly msoShipped As String

    Public Sub New()
        shipped = File.ReadAllText(store)
        ' Nothing means ExcelMso.ini did not exist, so Dispose deletes any copy a test wrote.
        msoShipped = If(File.Exists(msoFile), File.ReadAllText(msoFile), Nothing)
        Directory.CreateDirectory(tmp)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the shared dialog means the next test opens a fresh one.
        If GLB.Dlg_Favorite IsNot Nothing Then GLB.Dlg_Favorite.Close()
        File.WriteAllText(store, shipped)
        If msoShipped Is Nothing Then File.Delete(msoFile) Else File.WriteAllText(msoFile, msoShipped)
        File.Delete(Path.Combine(cfg, "FinFav.dat"))
        Directory.Delete(tmp, True)
        ' g_FavDic is shared state, so it is emptied to keep one test's items out of the next.
        g_FavDic.Clear()
    End Sub

    ''' <summary>Saved favourites: name|type|path|order|size|mso.</summary>
    Private Sub Seed(ParamArray items As String())
        ' Each string is split on "|" into six attributes. An empty last part, as in
        ' "a|文件|/a|1|normal|", gives MSO="".
        Dim x = New XElement("VelnoMex", items.Select(Function(s) s.Split("|"c)).Select(Function(p) _
            <Fav Name=<%= p(0) %> Type=<%= p(1) %> Path=<%= p(2) %> OrderNo=<%= p(3) %> Size=<%= p(4) %> MSO=<%= p(5) %>/>))
        x.Save(store)
    End Sub

    Private Function Saved() As String()
        ' Items come out sorted by numeric OrderNo as Name:OrderNo:Size:MSO, for example
        ' "乙:2:normal:".
        Return XElement.Load(store).Elements("Fav").OrderBy(Function(e) CInt(e.@OrderNo)).Select(Function(e) e.@Name & ":" & e.@OrderNo & ":" & e.@Size & ":" & e.@MSO).ToArray()
    End Function

    ''' <summary>A program favourite: a script that writes a mark file when started.</summary>
    Private Function Script() As String
        Dim sh = Path.Combine(tmp, "tool.sh")
        File.WriteAllText(sh, "#!/bin/sh" & vbLf & "echo ran > """ & Path.Combine(tmp, "ran.txt") & """" & vbLf)
        ' The script is made executable with chmod so it can be started directly; the started
        ' program is what writes ran.txt.
        Process.Start("chmod", "+x """ & sh & """").WaitForExit()
        Return sh
    End Function

    Private Function Ran() As Boolean
        Dim t = Stopwatch.StartNew()
        ' The started program runs on its own, so the mark file is polled every 50 ms for up to 5
        ' seconds.
        Do While t.ElapsedMilliseconds < 5000
            If File.Exists(Path.Combine(tmp, "ran.txt")) Then Return True
            Threading.Thread.Sleep(50)
        Loop
        Return False
    End Function

    <Fact>
    Public Sub FavEdit_SavesANewAndAnEditedItem_AndRefusesAnEmptyOrTakenName()
        Seed("甲|文件|/a.txt|1|large|HappyFace")
        ReadFavSetting()
        ' An empty m_name makes the editor add a new item; "甲" later opens an existing one.
        Dim fe As New FavEdit With {.m_name = ""}
        fe.Show()
        fe.txt_path.Text = "/b"
        Dim msgs = Ui.Answering(Sub() fe.Button1.PerformClick(), "确定")
        fe.txt_name.Text = "甲"
        msgs.AddRange(Ui.Answering(Sub() fe.Button1.PerformClick(), "确定"))
        Assert.Contains("名称不能为空", msgs(0))
        Assert.Contains("名称已存在：甲", msgs(1))
        ' Both refusals leave the dialog open without OK.
        Assert.NotEqual(DialogResult.OK, fe.DialogResult)
        ' Saved shows "乙", so the name is trimmed. The new item gets the next order 2, normal size
        ' and no icon.
        fe.txt_name.Text = " 乙 "
        fe.cmb_type.SelectedItem = "文件夹"
        fe.Button1.PerformClick()
        Assert.Equal(DialogResult.OK, fe.DialogResult)
        fe.Close()
        Assert.Equal({"甲:1:large:HappyFace", "乙:2:normal:"}, Saved())
        ReadFavSetting()
        fe = New FavEdit With {.m_name = "甲"}
        fe.Show()
        Assert.Equal("/a.txt", fe.txt_path.Text)
        fe.txt_name.Text = "丙"
        fe.txt_path.Text = "/c.txt"
        fe.Button1.PerformClick()
        Assert.Equal(DialogResult.OK, fe.DialogResult)
        fe.Close()
        ' Renaming and changing the path keep the order, size and icon.
        Assert.Equal({"丙:1:large:HappyFace", "乙:2:normal:"}, Saved())
        Dim favs = XElement.Load(store).Elements("Fav")
        Assert.Equal("/c.txt", favs.First(Function(e) e.@Name = "丙").@Path)
        Assert.Equal("文件夹", favs.First(Function(e) e.@Name = "乙").@Type)
    End Sub

    <Fact>
    Public Sub RemoveFavSetting_TakesTheItemOutOfTheFile_AndSaysFalseForAnUnknownName()
        Seed("a|文件|/a|1|normal|", "b|文件|/b|2|normal|")
        Assert.True(RemoveFavSetting("a"))
        Assert.Equal({"b:2:normal:"}, Saved())
        ' An unknown name changes nothing and returns False.
        Assert.False(RemoveFavSetting("zz"))
    End Sub

    <Fact>
    Public Sub OrderRules_MovePastTheEndsStays_HideGoesLast_ShowAgainComesAtTheEnd()
        Seed("a|文件|/a|1|normal|", "b|文件|/b|2|normal|", "h|文件|/h|65510|normal|", "c|文件|/c|3|normal|")
        ReadFavSetting()
        Dim d = g_FavDic
        Dim order = Function() String.Join(",", d.Values.Select(Function(i) i.m_name & i.m_orderNo))
        SortDictionary_FavItem(d)
        ' Sorting turns h's 65510 into 65500, and h sorts after the shown items.
        Assert.Equal("a1,b2,c3,h65500", order())
        ' Moving the first item before 1 is refused. Moving the last shown item to 4 leaves the
        ' order as it was.
        Assert.False(Dictionary_FavItem_SetOrderNo(d, "a", 1, 0))
        Dictionary_FavItem_SetOrderNo(d, "c", 3, 4)
        SortDictionary_FavItem(d)
        Assert.Equal("a1,b2,c3,h65500", order())
        ' c moved to 2 trades places with b.
        Dictionary_FavItem_SetOrderNo(d, "c", 3, 2)
        SortDictionary_FavItem(d)
        Assert.Equal("a1,c2,b3,h65500", order())
        ' 65500 hides a: c and b are renumbered 1 and 2, and a sits with h at 65500.
        Dictionary_FavItem_SetOrderNo(d, "a", 1, 65500)
        SortDictionary_FavItem(d)
        Assert.Equal("c1,b2,a65500,h65500", order())
        ' A hidden item cannot go beyond 65500.
        Assert.False(Dictionary_FavItem_SetOrderNo(d, "a", 65500, 65501))
        ' 65499 shows h again, and it takes the next place after the shown items, 3.
        Dictionary_FavItem_SetOrderNo(d, "h", 65500, 65499)
        SortDictionary_FavItem(d)
        Assert.Equal("c1,b2,h3,a65500", order())
    End Sub

    <Fact>
    Public Sub FinFav_HoldsOneRibbonButtonAShownItemInOrder_WithSizeAndIcon()
        ' "b&c" needs escaping in the XML. Parsing the file and reading tag "b&c" back shows it
        ' was escaped.
        Seed("b&c|文件|/b|2|normal|", "a|文件|/a|1|large|HappyFace", "h|文件|/h|65500|normal|")
        ReadFavSetting()
        Assert.True(WriteFinFavData(GenFavData()))
        Dim dat = File.ReadAllText(Path.Combine(cfg, "FinFav.dat"))
        ' FinFav.dat holds sibling button elements without a root, so they are wrapped in <g> for
        ' parsing.
        Dim btns = XElement.Parse("<g>" & dat & "</g>").Elements("button").ToList()
        ' Only shown items get buttons, in OrderNo order; hidden h has none.
        Assert.Equal({"a", "b&c"}, btns.Select(Function(b) b.@tag).ToArray())
        Assert.All(btns, Sub(b) Assert.Equal("FavItem_act", b.@onAction))
        Assert.Equal({"large", "normal"}, btns.Select(Function(b) b.@size).ToArray())
        ' An empty MSO writes no imageMso attribute at all.
        Assert.Equal({"HappyFace", Nothing}, btns.Select(Function(b) b.@imageMso).ToArray())
        Assert.Equal(2, btns.Select(Function(b) b.@id).Distinct().Count())
    End Sub

    <Fact>
    Public Sub RunFav_StartsTheProgramTheItemNames_AndSaysSoWhenItCannot()
        Seed("tool|程序|" & Script() & "|1|normal|", "gone|文件|" & Path.Combine(tmp, "none.xyz") & "|2|normal|")
        ReadFavSetting()
        Assert.True(RunFav("tool"))
        Assert.True(Ran())
        Dim msgs = Ui.Answering(Sub() Assert.False(RunFav("gone")), "确定")
        ' A missing file gives one message naming its path, and False.
        Assert.Contains("无法打开：" & Path.Combine(tmp, "none.xyz"), Assert.Single(msgs))
        Assert.False(RunFav("nobody"))
    End Sub

    ''' <summary>As btn_Favorite_act: one window, made anew once closed.</summary>
    Private Function OpenFavorite() As Favorite
        ' The window is reused until closed, because closing disposes it and triggers a new one.
        If GLB.Dlg_Favorite Is Nothing OrElse GLB.Dlg_Favorite.IsDisposed Then GLB.Dlg_Favorite = New Favorite
        GLB.Dlg_Favorite.Show()
        ' Restores the window if it was minimized.
        GLB.Dlg_Favorite.WindowState = FormWindowState.Normal
        Return GLB.Dlg_Favorite
    End Function

    Private Function Rows(f As Favorite) As String()
        ' Each row reads name|type|path|order|size.
        Return f.Lv_Item.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(x) x.Text))).ToArray()
    End Function

    ''' <summary>A mouse click on a list, after its item is selected.</summary>
    Private Sub ClickOn(lv As ListView, key As String)
        lv.SelectedItems.Clear()
        lv.Items(key).Selected = True
        ' The form is driven by the list's Click, not only by selection, and Control.OnClick is
        ' protected, so it is invoked by reflection.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lv, {EventArgs.Empty})
    End Sub

    ''' <summary>Runs action; the FavEdit it opens gets name, type and path typed and 确定 pressed.</summary>
    Private Sub Filling(action As Action, name As String, type As String, p As String)
        ' A Windows Forms timer ticks on the UI thread while the dialog that action opens is
        ' running, which lets it fill in and confirm that dialog.
        Dim t As New Timer With {.Interval = 30}
        AddHandler t.Tick, Sub()
                               Dim fe = Application.OpenForms.OfType(Of FavEdit)().FirstOrDefault(Function(x) x.Visible)
                               ' Ticks before a visible FavEdit exists do nothing.
                               If fe Is Nothing Then Return
                               ' The timer stops before the click so that a later tick cannot fill
                               ' the dialog a second time.
                               t.Stop()
                               fe.txt_name.Text = name : fe.cmb_type.SelectedItem = type : fe.txt_path.Text = p
                               fe.Button1.PerformClick()
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
    End Sub

    ''' <summary>In the running add-in, opens the 功能区设置 tab (icons from ExcelMso.ini) and clicks the named row.</summary>
    Private Function Tab2(row As String) As Favorite
        ' ExcelMso.ini supplies the names for the icon list on this tab.
        File.WriteAllLines(msoFile, {"HappyFace", "FileSave"})
        Dim h As New Host()
        Dim f = OpenFavorite()
        f.TabControl1.SelectedIndex = 1
        ClickOn(f.Lv_Item, row)
        Return f
    End Function

    <Fact>
    Public Sub Favorite_OpensOneWindow_ListingTheSavedItemsInOrder()
        Seed("b|文件|/b|2|normal|", "a|文件夹|/a|1|large|", "h|程序|/h|65500|normal|")
        Dim f = OpenFavorite()
        Assert.Same(f, OpenFavorite())
        ' A hidden item shows an empty order cell, sizes appear as display text, and the first row
        ' starts selected.
        Assert.Equal({"a|文件夹|/a|1|大", "b|文件|/b|2|普通", "h|程序|/h||普通"}, Rows(f))
        Assert.True(f.Lv_Item.Items(0).Selected)
        Assert.Equal("box.ico", f.ImageList_Icons.Images.Keys(0))
        f.Close()
        ' Once closed, the next open makes a new window.
        Assert.NotSame(f, OpenFavorite())
    End Sub

    <Fact>
    Public Sub Favorite_Add_SavesTheNewItemAndLists()
        Seed("a|文件|/a|1|normal|")
        Dim f = OpenFavorite()
        Filling(Sub() f.btn_add.PerformClick(), "b", "程序", "/b.exe")
        ' The added item takes order 2 with normal size, in the list and in the file.
        Assert.Equal({"a|文件|/a|1|普通", "b|程序|/b.exe|2|普通"}, Rows(f))
        Assert.Equal({"a:1:normal:", "b:2:normal:"}, Saved())
    End Sub

    <Fact>
    Public Sub Favorite_Edit_ChangesTheSelectedItem()
        Seed("a|文件|/a|1|normal|", "b|文件|/b|2|large|HappyFace")
        Dim f = OpenFavorite()
        f.Lv_Item.Items("b").Selected = True
        Filling(Sub() f.btn_edit.PerformClick(), "c", "文件夹", "/c")
        ' The edited item keeps its order 2 and its large size.
        Assert.Equal({"a|文件|/a|1|普通", "c|文件夹|/c|2|大"}, Rows(f))
        Assert.Equal({"a:1:normal:", "c:2:large:HappyFace"}, Saved())
    End Sub

    <Fact>
    Public Sub Favorite_Delete_AsksAndTakesTheItemOut()
        Seed("a|文件|/a|1|normal|", "b|文件|/b|2|normal|")
        Dim f = OpenFavorite()
        f.Lv_Item.Items("a").Selected = True
        ' Answering No keeps both rows.
        Assert.Contains("确认删除:a", Assert.Single(Ui.Answering(Sub() f.btn_del.PerformClick(), "No")))
        Assert.Equal(2, Rows(f).Length)
        Ui.Answering(Sub() f.btn_del.PerformClick(), "Yes")
        Assert.Equal("已删除", f.lbl_stat.Text)
        ' The list renumbers b as 1, while the file keeps its OrderNo 2.
        Assert.Equal({"b|文件|/b|1|普通"}, Rows(f))
        Assert.Equal({"b:2:normal:"}, Saved())
    End Sub

    <Fact>
    Public Sub Favorite_Open_StartsTheSelectedItem_OrAsksForOne()
        Seed("tool|程序|" & Script() & "|1|normal|")
        Dim f = OpenFavorite()
        ' The first row is selected on opening, so Open starts it.
        f.btn_exec.PerformClick()
        Assert.True(Ran())
        f.Lv_Item.SelectedItems.Clear()
        Assert.Contains("请先选中一项!", Assert.Single(Ui.Answering(Sub() f.btn_exec.PerformClick(), "确定")))
    End Sub

    <Fact>
    Public Sub Favorite_UpDown_MovesTheItem_AndStopsAtTheEnds()
        Seed("a|文件|/a|1|normal|", "b|文件|/b|2|normal|")
        File.WriteAllLines(msoFile, {"HappyFace"})
        Dim f = OpenFavorite()
        f.TabControl1.SelectedIndex = 1
        ' Up on the first item and down on the last both change nothing. Two ups then move b to
        ' the top, and the second up stops there.
        f.btn_up.PerformClick()
        ClickOn(f.Lv_Item, "b")
        f.btn_down.PerformClick()
        Assert.Equal({"a", "b"}, Rows(f).Select(Function(r) r.Split("|"c)(0)).ToArray())
        f.btn_up.PerformClick()
        f.btn_up.PerformClick()
        Assert.Equal({"b|文件|/b|1|普通", "a|文件|/a|2|普通"}, Rows(f))
    End Sub

    <Fact>
    Public Sub Favorite_HideAndShow_EmptiesTheOrderCell_AndBringsItBackLast()
        Seed("a|文件|/a|1|normal|", "b|文件|/b|2|normal|", "c|文件|/c|3|normal|")
        Dim f = Tab2("a")
        ' Hiding empties a's order cell, puts it last and renumbers the rest. The up button is
        ' hidden for a hidden row.
        f.btn_display.PerformClick()
        Assert.Equal({"b|文件|/b|1|普通", "c|文件|/c|2|普通", "a|文件|/a||普通"}, Rows(f))
        Assert.False(f.btn_up.Visible)
        ' Showing a again brings it back last with order 3.
        f.btn_display.PerformClick()
        Assert.Equal("b1,c2,a3", String.Join(",", Rows(f).Select(Function(r) r.Split("|"c)(0) & r.Split("|"c)(3))))
    End Sub

    <Fact>
    Public Sub Favorite_Size_IsSetByTheCombo_AndKeptWhenTheRowIsPickedAgain()
        Seed("a|文件|/a|1|large|", "b|文件|/b|2|normal|")
        Dim f = Tab2("a")
        ' A saved large size shows as combo index 1.
        Assert.Equal(1, f.cmb_btnSize.SelectedIndex)
        ClickOn(f.Lv_Item, "b")
        ' The combo sets the size of the row clicked last, so b becomes large while a keeps its
        ' own size.
        f.cmb_btnSize.SelectedIndex = 1
        Assert.Equal({"a|文件|/a|1|大", "b|文件|/b|2|大"}, Rows(f))
        f.cmb_btnSize.SelectedIndex = 0
        Assert.Equal("large", g_FavDic("a").m_btnSize)
        Assert.Equal("normal", g_FavDic("b").m_btnSize)
    End Sub

    <Fact>
    Public Sub Favorite_Icon_IsTheClickedIcon_AndNoIconClearsIt()
        Seed("a|文件|/a|1|normal|HappyFace")
        Dim f = Tab2("a")
        ' The item's saved icon starts selected in the icon list.
        Assert.True(f.Lv_Icons.Items("HappyFace").Selected)
        ClickOn(f.Lv_Icons, "FileSave")
        Assert.Equal("FileSave", g_FavDic("a").m_mso)
        Assert.Equal("FileSave", f.Lv_Item.Items("a").ImageKey)
        ClickOn(f.Lv_Icons, "NoIcon")
        ' NoIcon clears the icon to an empty string.
        Assert.Equal("", g_FavDic("a").m_mso)
    End Sub

    <Fact>
    Public Sub Favorite_SaveAll_WritesTheSettingsAndFinFav_AndCloses()
        Seed("a|文件|/a|1|normal|", "b|文件|/b|2|normal|")
        Dim f = Tab2("b")
        f.btn_up.PerformClick()
        f.cmb_btnSize.SelectedIndex = 1
        ClickOn(f.Lv_Icons, "FileSave")
        ' Button1 saves the order, size and icon changes, writes FinFav.dat with ids numbered from
        ' 1, and closes the window.
        f.Button1.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal({"b:1:large:FileSave", "a:2:normal:"}, Saved())
        Assert.StartsWith("<button id=""VelnoMex_Fav_1"" onAction=""FavItem_act"" size=""large"" label=""b"" tag=""b"" imageMso=""FileSave"" />",
                          File.ReadAllText(Path.Combine(cfg, "FinFav.dat")))
    End Sub
End Class
