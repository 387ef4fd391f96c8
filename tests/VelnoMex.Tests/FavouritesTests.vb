Imports System.IO
Imports System.Windows.Forms
Imports VelnoMex

''' <summary>收藏夹: the favourites file, the editor, the order rules, the ribbon buttons and opening an item.</summary>
Public Class FavouritesTests
    Implements IDisposable

    Private ReadOnly cfg As String = Path.Combine(GLB.AppPath, "Config")
    Private ReadOnly store As String = Path.Combine(cfg, "Favorite.xml")
    Private ReadOnly shipped As String
    Private ReadOnly tmp As String = Path.Combine(Path.GetTempPath(), "fav_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        shipped = File.ReadAllText(store)
        Directory.CreateDirectory(tmp)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(store, shipped)
        File.Delete(Path.Combine(cfg, "FinFav.dat"))
        Directory.Delete(tmp, True)
        g_FavDic.Clear()
    End Sub

    ''' <summary>Saved favourites: name|type|path|order|size|mso.</summary>
    Private Sub Seed(ParamArray items As String())
        Dim x = New XElement("VelnoMex", items.Select(Function(s) s.Split("|"c)).Select(Function(p) _
            <Fav Name=<%= p(0) %> Type=<%= p(1) %> Path=<%= p(2) %> OrderNo=<%= p(3) %> Size=<%= p(4) %> MSO=<%= p(5) %>/>))
        x.Save(store)
    End Sub

    Private Function Saved() As String()
        Return XElement.Load(store).Elements("Fav").OrderBy(Function(e) CInt(e.@OrderNo)).Select(Function(e) e.@Name & ":" & e.@OrderNo & ":" & e.@Size & ":" & e.@MSO).ToArray()
    End Function

    ''' <summary>A program favourite: a script that writes a mark file when started.</summary>
    Private Function Script() As String
        Dim sh = Path.Combine(tmp, "tool.sh")
        File.WriteAllText(sh, "#!/bin/sh" & vbLf & "echo ran > """ & Path.Combine(tmp, "ran.txt") & """" & vbLf)
        Process.Start("chmod", "+x """ & sh & """").WaitForExit()
        Return sh
    End Function

    Private Function Ran() As Boolean
        Dim t = Stopwatch.StartNew()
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
        Dim fe As New FavEdit With {.m_name = ""}
        fe.Show()
        fe.txt_path.Text = "/b"
        Dim msgs = Ui.Answering(Sub() fe.Button1.PerformClick(), "确定")
        fe.txt_name.Text = "甲"
        msgs.AddRange(Ui.Answering(Sub() fe.Button1.PerformClick(), "确定"))
        Assert.Contains("名称不能为空", msgs(0))
        Assert.Contains("名称已存在：甲", msgs(1))
        Assert.NotEqual(DialogResult.OK, fe.DialogResult)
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
        Assert.False(RemoveFavSetting("zz"))
    End Sub

    <Fact>
    Public Sub OrderRules_MovePastTheEndsStays_HideGoesLast_ShowAgainComesAtTheEnd()
        Seed("a|文件|/a|1|normal|", "b|文件|/b|2|normal|", "h|文件|/h|65510|normal|", "c|文件|/c|3|normal|")
        ReadFavSetting()
        Dim d = g_FavDic
        Dim order = Function() String.Join(",", d.Values.Select(Function(i) i.m_name & i.m_orderNo))
        SortDictionary_FavItem(d)
        Assert.Equal("a1,b2,c3,h65500", order())
        Assert.False(Dictionary_FavItem_SetOrderNo(d, "a", 1, 0))
        Dictionary_FavItem_SetOrderNo(d, "c", 3, 4)
        SortDictionary_FavItem(d)
        Assert.Equal("a1,b2,c3,h65500", order())
        Dictionary_FavItem_SetOrderNo(d, "c", 3, 2)
        SortDictionary_FavItem(d)
        Assert.Equal("a1,c2,b3,h65500", order())
        Dictionary_FavItem_SetOrderNo(d, "a", 1, 65500)
        SortDictionary_FavItem(d)
        Assert.Equal("c1,b2,a65500,h65500", order())
        Assert.False(Dictionary_FavItem_SetOrderNo(d, "a", 65500, 65501))
        Dictionary_FavItem_SetOrderNo(d, "h", 65500, 65499)
        SortDictionary_FavItem(d)
        Assert.Equal("c1,b2,h3,a65500", order())
    End Sub

    <Fact>
    Public Sub FinFav_HoldsOneRibbonButtonAShownItemInOrder_WithSizeAndIcon()
        Seed("b&c|文件|/b|2|normal|", "a|文件|/a|1|large|HappyFace", "h|文件|/h|65500|normal|")
        ReadFavSetting()
        Assert.True(WriteFinFavData(GenFavData()))
        Dim dat = File.ReadAllText(Path.Combine(cfg, "FinFav.dat"))
        Dim btns = XElement.Parse("<g>" & dat & "</g>").Elements("button").ToList()
        Assert.Equal({"a", "b&c"}, btns.Select(Function(b) b.@tag).ToArray())
        Assert.All(btns, Sub(b) Assert.Equal("FavItem_act", b.@onAction))
        Assert.Equal({"large", "normal"}, btns.Select(Function(b) b.@size).ToArray())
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
        Assert.Contains("无法打开：" & Path.Combine(tmp, "none.xyz"), Assert.Single(msgs))
        Assert.False(RunFav("nobody"))
    End Sub
End Class
