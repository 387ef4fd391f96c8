Imports System.IO
Imports System.Xml
Imports Forms = System.Windows.Forms
Imports VelnoMex
Imports Microsoft.Office

''' <summary>The macro box's jobs, as a user does them in the host.</summary>
Public Class MacroBoxTests
    Implements IDisposable

    ''' <summary>
    ''' Library and config files are written and read with Encoding.Default, the system ANSI code
    ''' page, so the Chinese header lines use the same bytes in both directions.
    ''' </summary>
    Shared ReadOnly ANSI As Text.Encoding = Text.Encoding.Default
    ''' <summary>
    ''' Lines splits the file at its line breaks, so HELLO comes back as the two entries "Sub
    ''' Hello()" and "End Sub".
    ''' </summary>
    Const HELLO As String = "Sub Hello()" & vbCrLf & "End Sub"
    ''' <summary>
    ''' Holds each config file's bytes from before the test, or Nothing when the file did not exist,
    ''' so Dispose can restore it or delete it.
    ''' </summary>
    Private ReadOnly saved As New Dictionary(Of String, Byte())
    ''' <summary>
    ''' The library entries present before the test, so Dispose deletes only what the test added.
    ''' </summary>
    Private ReadOnly before As HashSet(Of String)

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so this snapshot and
    ''' Dispose bracket every single test.
    ''' </summary>
    Public Sub New()
        For Each f In {P("Config", "UserSetting.xml"), P("Config", "Fin.dat"), P("Config", "VelnoMexSetting.ini"), P("Tools", "Udc", "Udc.bin")}
            saved(f) = If(File.Exists(f), File.ReadAllBytes(f), Nothing)
        Next
        before = Library()
        ' g_FunDic is shared module state, and clearing it keeps functions from an earlier test
        ' out of this test's box.
        ModBase.g_FunDic.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Forms that a failed test left open are closed first, so they cannot stay open into the
        ' next test.
        For Each f In Forms.Application.OpenForms.Cast(Of Forms.Form)().ToList() : f.Close() : Next
        For Each kv In saved
            ' A Nothing value means the file was absent before the test, so any copy created since
            ' is deleted. File.Delete does not throw for a missing path.
            If kv.Value Is Nothing Then File.Delete(kv.Key) Else File.WriteAllBytes(kv.Key, kv.Value)
        Next
        ' Form items are folders and function items are files, so each new entry is removed with
        ' the matching call.
        For Each e In Library().Except(before)
            If Directory.Exists(e) Then Directory.Delete(e, True) Else File.Delete(e)
        Next
    End Sub

    Private Shared Function P(ParamArray parts As String()) As String
        ' Builds a path under GLB.AppPath: P("BasBox", "MCF_A.bas") gives
        ' AppPath\BasBox\MCF_A.bas.
        Return Path.Combine({GLB.AppPath}.Concat(parts).ToArray())
    End Function
    Private Shared Function Library() As HashSet(Of String)
        Return New HashSet(Of String)({"BasBox", "FrmBox", "GifBox"}.SelectMany(Function(d) Directory.GetFileSystemEntries(P(d))))
    End Function
    Private Shared Sub Bas(name As String, cls As String, code As String)
        ' Writes a function item as a category line, a description line, then the code. Bas("A",
        ' "旧", "Sub A()") gives '类别=旧, '说明=说A, Sub A(). An empty cls leaves the bare "'类别=" line.
        File.WriteAllText(P("BasBox", "MCF_" & name & ".bas"), "'类别=" & cls & vbCrLf & "'说明=说" & name & vbCrLf & code, ANSI)
    End Sub
    ''' <summary>
    ''' A form item is a folder named after the form. It holds a minimal .frm, whose Begin line ends
    ''' with the name and whose VB_Name attribute names it, plus FRM.ini with the name, category and
    ''' description lines.
    ''' </summary>
    Private Shared Sub Frm(name As String, cls As String)
        Directory.CreateDirectory(P("FrmBox", name))
        File.WriteAllLines(P("FrmBox", name, name & ".frm"), {"VERSION 5.00", "Begin {C62A69F0-16DC-11CE-9E98-00AA00574A4F} " & name, "End", "Attribute VB_Name = """ & name & """"}, ANSI)
        File.WriteAllLines(P("FrmBox", name, "FRM.ini"), {"'FrmName=" & name, "'类别=" & cls, "'说明=窗"}, ANSI)
    End Sub
    Private Shared Function Lines(ParamArray parts As String()) As String()
        Return File.ReadAllLines(P(parts), ANSI)
    End Function

    ''' <summary>As btn_MacroBox_act does.</summary>
    Private Shared Function OpenBox() As MacroBox
        ' The box is shown modeless, so the test keeps running and drives the box through its
        ' controls.
        GLB.Dlg_MacroBox = New MacroBox()
        GLB.Dlg_MacroBox.Show()
        Return GLB.Dlg_MacroBox
    End Function
    Private Shared Sub Pick(box As MacroBox, ParamArray names As String())
        ' The selection is cleared first, so exactly the given names end up selected. Items(n)
        ' looks items up by key, which the tests expect to be the item name.
        box.Lv_Fun.SelectedItems.Clear()
        For Each n In names : box.Lv_Fun.Items(n).Selected = True : Next
    End Sub
    Private Shared Function Names(box As MacroBox) As IEnumerable(Of String)
        Return box.Lv_Fun.Items.Cast(Of Forms.ListViewItem)().Select(Function(i) i.Name)
    End Function
    Private Shared Function Comps(proj As Microsoft.Vbe.Interop.VBProject) As IEnumerable(Of String)
        Return proj.VBComponents.Cast(Of Microsoft.Vbe.Interop.VBComponent)().Select(Function(c) c.Name)
    End Function
    Private Shared Function Msg(action As Action, Optional button As String = "OK") As String
        ' Single throws when no dialog or more than one dialog appeared, so every Msg call also
        ' asserts that exactly one message box was shown.
        Return Ui.Answering(action, button).Single()
    End Function
    Private Shared Function Raise(c As Forms.Control, Optional ev As String = "OnClick") As Boolean
        ' Invokes the control's protected On… method by reflection to fire events that have no
        ' public trigger, such as a label button's click or a ListView double click. It returns
        ' True so it can be a Driving handler's whole answer.
        c.GetType().GetMethod(ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(c, {EventArgs.Empty})
        Return True
    End Function
    Private Shared Function Find(Of T As Forms.Form)() As T
        ' Single fails when no open form of that type exists, or more than one does.
        Return Forms.Application.OpenForms.OfType(Of T)().Single()
    End Function
    Private Shared Sub Pump(ready As Func(Of Boolean))
        Dim sw = Stopwatch.StartNew()
        ' Pumps the message loop every 20 ms for up to 5 seconds until ready holds. It returns
        ' silently on timeout, so the caller's next assertion reports the failure.
        While Not ready() AndAlso sw.ElapsedMilliseconds < 5000 : Forms.Application.DoEvents() : Threading.Thread.Sleep(20) : End While
    End Sub

    ''' <summary>Runs action; the modal window it opens is given to handle on each tick until handle returns True.</summary>
    Private Shared Sub Driving(action As Action, handle As Func(Of Forms.Form, Boolean))
        Dim done = False, t As New Forms.Timer With {.Interval = 30}
        AddHandler t.Tick, Sub()
                               ' Only a visible modal form is handed on; ticks do nothing while
                               ' none is open.
                               Dim f = Forms.Application.OpenForms.Cast(Of Forms.Form)().FirstOrDefault(Function(x) x.Modal AndAlso x.Visible)
                               If done OrElse f Is Nothing Then Return
                               ' The timer is stopped while handle runs, because handle may open
                               ' dialogs and pump messages, which would otherwise fire this tick
                               ' again inside itself.
                               t.Stop() : done = handle(f) : t.Start()
                           End Sub
        t.Start()
        ' The action blocks inside the modal dialog's loop, and the timer ticks are delivered from
        ' that loop.
        Try : action() : Finally : t.Dispose() : End Try
        ' Fails if the action returned before handle ever reported it was done.
        Assert.True(done)
    End Sub

    <Fact>
    Public Sub Box_ListsTheLibrary_BasEditAddsAFunctionFromItsCode_AndEditsItUnderANewName()
        ' Creating the Host starts the add-in on a new workbook before the box opens.
        Dim h As New Host()
        Frm("Fm", "窗类")
        Dim box = OpenBox()
        ' The category list shows the fixed entries 全部 and 未分类 first, then the categories the
        ' items use, here only the form's 窗类.
        Assert.Equal({"全部", "未分类", "窗类"}, box.Lb_Class.Items.Cast(Of String)())
        ' The add button opens a modal chooser, and its first label button leads to the function
        ' editor.
        Driving(Sub() box.btn_add.PerformClick(), Function(f) Raise(CType(f, BasOrFrm).LBtn1))
        Dim ed = Find(Of BasEdit)()
        ed.Cmb_Class.Text = "工具"
        ed.Txt_direction.Text = "问候"
        ed.Txt_Code.Text = HELLO & vbCrLf & "Function Twice(x)" & vbCrLf & "End Function"
        ' The name list is refilled from the typed code and offers each procedure in order.
        Assert.Equal({"Hello", "Twice"}, ed.Cmb_funName.Items.Cast(Of String)())
        Assert.Contains("完成操作！", Msg(Sub() ed.Btn_do.PerformClick()))
        ' The file takes its name from the first procedure, Hello, and holds the category, the
        ' description and the code exactly as typed.
        Assert.Equal({"'类别=工具", "'说明=问候", "Sub Hello()", "End Sub", "Function Twice(x)", "End Function"}, Lines("BasBox", "MCF_Hello.bas"))
        ' The list row's columns are name, kind, category and description.
        Assert.Equal({"Hello", "函数", "工具", "问候"}, box.Lv_Fun.Items("Hello").SubItems.Cast(Of Forms.ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))
        Pick(box, "Hello")
        box.btn_edit.PerformClick()
        ed = Find(Of BasEdit)()
        Assert.Equal({"重新编辑函数", "工具", "问候", "Hello"}, {ed.Text, ed.Cmb_Class.Text, ed.Txt_direction.Text, ed.Cmb_funName.Text})
        ' Changing the code's procedure name renames the item, so the old file must be gone and a
        ' new file written under the new name.
        ed.Txt_Code.Text = "Sub Hi()"
        Assert.Contains("完成操作！", Msg(Sub() ed.Btn_do.PerformClick()))
        Assert.False(File.Exists(P("BasBox", "MCF_Hello.bas")))
        Assert.Equal({"'类别=工具", "'说明=问候", "Sub Hi()"}, Lines("BasBox", "MCF_Hi.bas"))
        Assert.Equal({"Hi", "Fm"}, Names(box))
        ' Renamed in the editor to another item's name: refused, and both stay.
        Pick(box, "Hi")
        box.btn_edit.PerformClick()
        ed = Find(Of BasEdit)()
        ed.Txt_Code.Text = "Sub Fm()"
        ' The name check covers form items as well as functions: a function cannot take the form
        ' Fm's name, and both files stay untouched.
        Assert.Contains("该函数名已经存在", Msg(Sub() ed.Btn_do.PerformClick()))
        Assert.True(File.Exists(P("BasBox", "MCF_Hi.bas")))
        Assert.False(File.Exists(P("BasBox", "MCF_Fm.bas")))
    End Sub

    <Fact>
    Public Sub BasEdit_RefusesBadNames_AndTakes27Characters()
        Dim h As New Host()
        Bas("Hello", "", HELLO)
        OpenBox()
        ' An empty EditFunName opens the editor to add a new function rather than to edit one.
        Dim ed As New BasEdit With {.EditFunName = ""}
        ed.Show()
        Dim tryIt = Function(cls As String, code As String) As String
                        ed.Cmb_Class.Text = cls
                        ed.Txt_Code.Text = code
                        Return Msg(Sub() ed.Btn_do.PerformClick())
                    End Function
        Assert.Contains("该函数名已经存在", tryIt("工具", "Sub Hello()"))
        ' A 28-character name is refused, while the 27-character name below (1 + 26) is accepted.
        Assert.Contains("函数名不合法", tryIt("工具", "Sub " & New String("a"c, 28) & "()"))
        ' A name starting with a digit is refused, and code with no procedure yields no name at
        ' all.
        Assert.Contains("函数名不合法", tryIt("工具", "Sub 1a()"))
        Assert.Contains("函数名不合法", tryIt("工具", "' no procedure"))
        ' An empty category and one starting with "_" are refused, and 全部 is refused because it is
        ' the fixed first list entry.
        Assert.Contains("类别名不合法", tryIt("", "Sub Ok()"))
        Assert.Contains("类别名不合法", tryIt("_x", "Sub Ok()"))
        Assert.Contains("类别不能为 '全部'", tryIt("全部", "Sub Ok()"))
        Dim longName = "甲" & New String("b"c, 26)
        ' A category containing a space is accepted.
        Assert.Contains("完成操作！", tryIt("我的 类", "Sub " & longName & "()"))
        Assert.True(File.Exists(P("BasBox", "MCF_" & longName & ".bas")))
        ' The refused attempts left the existing Hello file as it was, with its empty category.
        Assert.Equal("'类别=", Lines("BasBox", "MCF_Hello.bas")(0))
    End Sub

    <Fact>
    Public Sub FrmEdit_AddsAFormDesignedInTheVbe_AndEditsItBack()
        Dim h As New Host()
        Dim box = OpenBox()
        ' The chooser's second label button leads to the form editor.
        Driving(Sub() box.btn_add.PerformClick(), Function(f) Raise(CType(f, BasOrFrm).LBtn2))
        Dim ed = Find(Of FrmEdit)()
        Dim proj = h.App.ActiveWorkbook.VBProject
        proj.VBComponents.Item("UserForm1").Name = "MyForm"
        ' The editor is expected to notice the VBE rename of UserForm1 by itself, so the test
        ' pumps messages until the name box shows it.
        Pump(Function() ed.Txt_name.Text = "MyForm")
        ed.Cmb_Class.Text = "窗类"
        ed.Txt_direction.Text = "录入"
        Assert.Contains("完成操作！", Msg(Sub() ed.Btn_do.PerformClick()))
        Assert.Equal({"'FrmName=MyForm", "'类别=窗类", "'说明=录入"}, Lines("FrmBox", "MyForm", "FRM.ini"))
        Assert.EndsWith("} MyForm", Lines("FrmBox", "MyForm", "MyForm.frm")(1))
        ' After saving, the form has been exported to the library and removed from the workbook's
        ' project.
        Assert.Empty(Comps(proj))
        Assert.Equal({"MyForm"}, Names(box))

        Pick(box, "MyForm")
        box.btn_edit.PerformClick()
        Dim ed2 = Find(Of FrmEdit)()
        Assert.Equal({"重新编辑窗体", "窗类", "录入", "MyForm"}, {ed2.Text, ed2.Cmb_Class.Text, ed2.Txt_direction.Text, ed2.Txt_name.Text})
        ' Reopening the item for editing imports the form back into the project.
        Assert.True(ModUtility.VBComponentExists(proj, "MyForm"))
        ed2.Cmb_Class.Text = "未分类"
        Frm("Fm2", "窗类")
        Assert.Contains("完成操作！", Msg(Sub() ed2.Btn_do.PerformClick()))
        ' Choosing 未分类 is written as an empty category line.
        Assert.Equal("'类别=", Lines("FrmBox", "MyForm", "FRM.ini")(1))
        Assert.Empty(Comps(proj))
        ' Renamed in the VBE to another library form: refused, and neither form is touched.
        Pick(box, "MyForm")
        box.btn_edit.PerformClick()
        Dim ed3 = Find(Of FrmEdit)()
        ' Renaming to Fm2, a form created after the box opened, must still be caught as a clash.
        proj.VBComponents.Item("MyForm").Name = "Fm2"
        Pump(Function() ed3.Txt_name.Text = "Fm2")
        Assert.Contains("该函数名已经存在", Msg(Sub() ed3.Btn_do.PerformClick()))
        Assert.Equal("'类别=窗类", Lines("FrmBox", "Fm2", "FRM.ini")(1))
        Assert.True(File.Exists(P("FrmBox", "MyForm", "MyForm.frm")))
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheSelectedFilesAfterAYes()
        Dim h As New Host()
        Bas("A", "", "Sub A()") : Bas("B", "", "Sub B()") : Frm("Fm", "")
        Dim box = OpenBox()
        Pick(box, "A", "Fm")
        ' Answering No deletes nothing; Msg still checks that one prompt appeared.
        Msg(Sub() box.btn_del.PerformClick(), "No")
        ' The prompt gives the count and the names in selection order.
        Assert.Contains("确认删除选中的 2 项: A, Fm", Msg(Sub() box.btn_del.PerformClick(), "Yes"))
        Assert.False(File.Exists(P("BasBox", "MCF_A.bas")))
        Assert.False(Directory.Exists(P("FrmBox", "Fm")))
        Assert.Equal({"B"}, Names(box))
    End Sub

    <Fact>
    Public Sub ChangeClass_RewritesTheClassLineOfEachSelectedItem()
        Dim h As New Host()
        Bas("A", "旧", "Sub A()" & vbCrLf & "End Sub") : Bas("B", "旧", "Sub B()") : Frm("Fm", "")
        Dim box = OpenBox()
        Pick(box, "A", "Fm")
        Driving(Sub() box.btn_class.PerformClick(), Function(f) As Boolean
                                                         Dim d = CType(f, MacroClassEdit)
                                                         ' The label counts every selected item, the form
                                                         ' included.
                                                         Assert.Equal("共选中2个函数：", d.lbl_info.Text)
                                                         d.Cmb_Class.Text = "新类"
                                                         d.Button1.PerformClick()
                                                         Return True
                                                     End Function)
        ' Only the category line changes: description and code stay. B, which was not selected,
        ' keeps its old category.
        Assert.Equal({"'类别=新类", "'说明=说A", "Sub A()", "End Sub"}, Lines("BasBox", "MCF_A.bas"))
        Assert.Equal({"'FrmName=Fm", "'类别=新类", "'说明=窗"}, Lines("FrmBox", "Fm", "FRM.ini"))
        Assert.Equal("'类别=旧", Lines("BasBox", "MCF_B.bas")(0))
        ' The category list moves to the new category, which now shows both moved items.
        Assert.Equal("新类", box.Lb_Class.SelectedItem)
        Assert.Equal({"A", "Fm"}, Names(box).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub Run_ImportsRunsAndRemovesAFunction_ShowsAForm_AndSaysWhatIsWrong()
        Dim h As New Host()
        Bas("Hello", "", HELLO) : Bas("Bad", "", "Sub Other()" & vbCrLf & "End Sub") : Bas("问好", "", "Sub 问好()") : Frm("Fm", "")
        Dim box = OpenBox()
        Dim proj = h.App.ActiveWorkbook.VBProject
        Pick(box, "Hello")
        box.btn_exec.PerformClick()
        ' The function is imported, run by its workbook-qualified name, then removed, so the
        ' project ends empty.
        Assert.Equal(h.App.ActiveWorkbook.Name & "!Hello", h.App.LastRun)
        Assert.Empty(Comps(proj))
        Pick(box, "Fm")
        ' A double click runs a form item too. The form is imported and shown through
        ' VelnoMex_ShowFrm, and only the form stays in the project.
        Raise(box.Lv_Fun, "OnDoubleClick")
        Assert.Equal(h.App.ActiveWorkbook.Name & "!VelnoMex_ShowFrm", h.App.LastRun)
        Assert.Equal({"Fm"}, Comps(proj))
        ' Each run appends its name to the usage log, which Host emptied at start, so the last two
        ' lines are Hello then Fm.
        Assert.Equal({"Hello", "Fm"}, File.ReadAllLines(P("Tools", "Udc", "Udc.bin")).Reverse().Take(2).Reverse())
        Dim ran As Boolean = True
        ' A Chinese procedure name runs without any dialog.
        Assert.Empty(Ui.Answering(Sub() ran = ModUtility.Ribbon_ExecMod("问好")))
        Assert.True(ran)
        ' ran is combined with Or across the calls, so a True from any of them would make the
        ' final assertion fail.
        Assert.Contains("没有找到: Nope", Msg(Sub() ran = ModUtility.Ribbon_ExecMod("Nope")))
        Assert.Contains("执行失败", Msg(Sub() ran = ran Or ModUtility.Ribbon_ExecMod("Bad")))
        ' The failed run of Bad leaves no module behind in the project.
        Assert.Equal({"Fm"}, Comps(proj))
        h.App.ActiveWorkbook.Close(SaveChanges:=False)
        Assert.Contains("请先打开一个工作簿", Msg(Sub() ran = ran Or ModUtility.Ribbon_ExecMod("Hello")))
        Assert.False(ran)
    End Sub

    Private Shared Sub InSettings(box As MacroBox, work As Action(Of WorkSpaceSetting))
        Driving(Sub() box.btn_setting.PerformClick(), Function(f) As Boolean
                                                           Dim w = CType(f, WorkSpaceSetting)
                                                           ' Returning False keeps Driving polling until the
                                                           ' status label shows that loading has finished.
                                                           If Not w.Lbl_stat.Text.Contains("已完成") Then Return False
                                                           work(w)
                                                           Return True
                                                       End Function)
    End Sub
    Private Shared Sub Choose(lv As Forms.ListView, key As String)
        lv.SelectedItems.Clear()
        lv.Items(key).Selected = True
        ' The lists react to a click rather than to a selection change, so the click is raised
        ' after selecting.
        Raise(lv)
    End Sub

    <Fact>
    Public Sub Settings_SaveWritesTheRibbonAndTheCellMenu_AndRightClickRuns()
        Dim h As New Host()
        Bas("Hello", "工具", HELLO) : Bas("Bye", "工具", "Sub Bye()" & vbCrLf & "End Sub")
        ' The right-click menu is switched on in the settings file before the box reads it.
        FastINI.SetINI(P("Config", "VelnoMexSetting.ini"), "RibbonSetting", "EnableRightBarIcon", "1")
        Dim box = OpenBox()
        InSettings(box, Sub(w)
                            Choose(w.Lv_Class, "工具") : w.btn_display.PerformClick()
                            Choose(w.Lv_Fun, "Hello") : w.btn_display.PerformClick()
                            Choose(w.Lv_Icons, "HappyFace")
                            ' Index 1 is written as RightBar="Top", and index 2 below as "Bottom".
                            w.cmb_rightbar.SelectedIndex = 1
                            Choose(w.Lv_Fun, "Bye") : w.cmb_rightbar.SelectedIndex = 2
                            ' Button2 saves the settings.
                            w.Button2.PerformClick()
                        End Sub)
        Assert.True(ModXmlOp.ReadRefreshed())
        Dim x As New XmlDocument() : x.Load(P("Config", "UserSetting.xml"))
        ' The displayed Hello gets order 1. Bye was never displayed and keeps 32001, the value
        ' that hidden items have in these tests.
        Assert.Equal("<Function Name=""Hello"" OrderNo=""1"" MSO=""HappyFace"" RightBar=""Top"" /><Function Name=""Bye"" OrderNo=""32001"" MSO="""" RightBar=""Bottom"" />", x.DocumentElement("FunctionSetting").InnerXml)
        Assert.Equal("<Class Name=""工具"" OrderNo=""1"" MSO="""" />", x.DocumentElement("ClassSetting").InnerXml)
        ' Fin.dat holds ribbon elements without a root, so it is wrapped in a group element before
        ' parsing.
        Dim fin As New XmlDocument() : fin.LoadXml("<group>" & File.ReadAllText(P("Config", "Fin.dat"), ANSI) & "</group>")
        ' Only displayed items get a ribbon button, so Bye is absent although it is on the
        ' right-click menu.
        Assert.Equal("<menu id=""VelnoMex_MC_1"" itemSize=""normal"" size=""large"" label=""工具"" tag=""工具""><button id=""VelnoMex_MF_1"" onAction=""BasBoxFun_act"" imageMso=""HappyFace"" label=""Hello"" supertip=""按住Ctrl键后单击，观看使用帮助动画！"" tag=""Hello"" /></menu>", fin.DocumentElement.InnerXml)
        Dim menu = h.App.CommandBars("Cell").Controls
        Assert.Equal({"Hello", "Bye"}, menu.Cast(Of Core.CommandBarControl)().Select(Function(c) c.Tag))
        ' Hello has an icon, so its menu button gets a picture.
        Assert.NotNull(CType(menu(1), Core.CommandBarButton).Picture)
        menu(2).Execute()
        Assert.Equal(h.App.ActiveWorkbook.Name & "!Bye", h.App.LastRun)
        ' Adding the menu again, or starting the add-in anew, must not duplicate the two entries.
        ModUtility.AddRightBar()
        Assert.Equal(2, menu.Count)
        Assert.Equal(2, New Host().App.CommandBars("Cell").Controls.Count)
    End Sub

    <Fact>
    Public Sub Settings_NotSavedLeaveTheFilesAndTheModelAsTheyWere()
        Dim h As New Host()
        Bas("Hello", "工具", HELLO)
        Dim box = OpenBox()
        Dim xml = File.Exists(P("Config", "UserSetting.xml"))
        InSettings(box, Sub(w)
                            Choose(w.Lv_Class, "工具")
                            Choose(w.Lv_Fun, "Hello") : w.btn_display.PerformClick() : w.cmb_rightbar.SelectedIndex = 1
                            ' The change is made in the shared g_FunDic model while the dialog is
                            ' open.
                            Assert.Equal("Top", ModBase.g_FunDic("Hello").rightBar)
                            ' Button1 closes the dialog without saving.
                            w.Button1.PerformClick()
                        End Sub)
        ' Leaving without saving must undo the change in the model too: orderNo goes back to
        ' BAS_MAXNUM and rightBar back to Nothing.
        Assert.Equal({ModBase.BAS_MAXNUM.ToString(), ""}, {ModBase.g_FunDic("Hello").orderNo.ToString(), If(ModBase.g_FunDic("Hello").rightBar, "")})
        Assert.Equal(xml, File.Exists(P("Config", "UserSetting.xml")))
        Assert.Equal(0, h.App.CommandBars("Cell").Controls.Count)
    End Sub

    <Fact>
    Public Sub FinDat_IsRibbonXml_MenusForShownClassesAndLooseButtonsForHiddenOnes()
        Dim h As New Host()
        ' The models are filled directly. 我的 类 is shown with order 1 and icon Copy, 空 is shown
        ' with order 2, and 藏 is hidden at 32001.
        ModBase.g_ClassDic.Clear()
        For Each c In {"我的 类|1|Copy", "空|2|", "藏|32001|"}.Select(Function(t) t.Split("|"c))
            ModBase.g_ClassDic.Add(c(0), New ModClassItem With {.className = c(0), .orderNo = CInt(c(1)), .mso = c(2)})
        Next
        For Each f In {"A|我的 类|1|", "B|藏|1|Cut", "C|空|32001|", "D|我的 类|2|"}.Select(Function(t) t.Split("|"c))
            ' A and D sit in 我的 类 with orders 1 and 2. B has order 1 but sits in the hidden 藏 and
            ' has icon Cut. C is hidden at 32001, in 空.
            ModBase.g_FunDic.Add(f(0), New ModItem With {.Name = f(0), .className = f(1), .orderNo = CInt(f(2)), .mso = f(3)})
        Next
        ModXmlOp.WriteFinRibbonData(ModBase.GenFinRibbonData())
        Dim fin As New XmlDocument() : fin.LoadXml("<group>" & File.ReadAllText(P("Config", "Fin.dat"), ANSI) & "</group>")
        ' A and D sit in menu MC_1 in order. B, from a hidden class, becomes a loose group button.
        ' Hidden C and the then empty 空 yield nothing. Button ids run on through the output.
        ' Replace drops the double space that an empty imageMso leaves.
        Assert.Equal({"group>menu VelnoMex_MC_1 我的 类 Copy", "menu>button VelnoMex_MF_1 A BasBoxFun_act", "menu>button VelnoMex_MF_2 D BasBoxFun_act", "group>button VelnoMex_MF_3 B BasBoxFun_act Cut"},
                     fin.SelectNodes("//*[@tag]").Cast(Of XmlElement)().Select(Function(e) (e.ParentNode.Name & ">" & e.Name & " " & e.GetAttribute("id") & " " & e.GetAttribute("label") & " " & e.GetAttribute("onAction") & " " & e.GetAttribute("imageMso")).Replace("  ", " ").Trim()))
    End Sub
End Class
