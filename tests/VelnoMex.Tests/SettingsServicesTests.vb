Imports System.IO
Imports System.Net
Imports Forms = System.Windows.Forms

''' <summary>The settings centre, Excel's Undo of an add-in job, help requests and the version check
''' (the web services answered by stubs/WebServices, which tests/run.sh starts).</summary>
Public Class SettingsServicesTests
    Implements IDisposable

    ''' <summary>
    ''' Names the folder the web-service stubs serve from. The version test writes its update text
    ''' under the www folder there.
    ''' </summary>
    Private Shared ReadOnly WebData As String = Environment.GetEnvironmentVariable("WEBSERVICES_DATA")

    ''' <summary>As the host does (stubs/ExcelHost/Program.vb): no UI synchronization context, which Mono's SOAP client
    ''' could wait on from the thread that shows the dialogs.</summary>
    Public Sub New()
        ' This has to run before the test creates any form, because creating a control installs
        ' the WinForms context while AutoInstall is True.
        Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The default is restored so other test classes get normal WinForms behaviour again.
        Forms.WindowsFormsSynchronizationContext.AutoInstall = True
    End Sub

    <Fact>
    Public Sub AnUndoableJob_IsTakenBackByTheHostsUndo()
        Dim h As New Host({"abc", "Def"}, {"x y", 5})
        ' The workbook is first saved under a unique temp name, so parallel or repeated runs never
        ' share a file.
        h.App.ActiveWorkbook.SaveAs(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx"))
        ' g_EnableUndo is shared, so the Finally block resets it even if an assertion fails.
        VelnoMex.Backup_Sheet.g_EnableUndo = True
        Try
            h.Sel("A1:B2")
            Using f As New VelnoMex.AdTextDeal_Form()
                f.Show()
                ' The job upper-cases the selected text: "abc" and "Def" become "ABC" and "DEF".
                ' After the host's Undo, both rows are back as they were, and LastRun shows that
                ' Undo went through the macro in VelnoMex_Undo.xlam.
                f.Button4.PerformClick()
            End Using
            Assert.Equal({"ABC", "DEF"}, h.Texts("A1:B1")(0))
            ' The host's Undo command carries the job's name.
            Assert.Equal("大小写转换", h.App.OnUndoText)
            Assert.False(h.App.ActiveWorkbook.IsAddin)
            h.App.Undo()
            Assert.Equal({"abc", "Def"}, h.Texts("A1:B1")(0))
            Assert.Equal({"x y", "5"}, h.Texts("A2:B2")(0))
            Assert.Equal("VelnoMex_Undo.xlam!VelnoMex_UndoCall", h.App.LastRun)
        Finally
            VelnoMex.Backup_Sheet.g_EnableUndo = False
        End Try
    End Sub

    <Fact>
    Public Sub Settings_UndoSwitchAndPasteKey_AreSavedAndSurviveARestart()
        ' The user's ini is kept as bytes and written back in Finally. If there was none, the file
        ' the test created is deleted.
        Dim ini = Path.Combine(VelnoMex.GLB.AppPath, "Config", "VelnoMexSetting.ini")
        Dim before = If(File.Exists(ini), File.ReadAllBytes(ini), Nothing)
        Try
            Dim h As New Host()
            Using f As New VelnoMex.Setting_Form()
                f.Show()
                f.ck_enableUndo.Checked = True
                f.ck_pasteV.Checked = False
                ' PressKeys delivers F12 as a key-down, and the box shows the key's name.
                PressKeys(f.TB_FastPasteKc, Forms.Keys.F12)
                Assert.Equal("F12", f.TB_FastPasteKc.Text)
                ' "确定" answers the save message. Single requires exactly one dialog.
                Dim shown = Ui.Answering(Sub() f.btn_saveRegluar.PerformClick(), "确定")
                Assert.Contains("已保存", shown.Single())
            End Using
            ' The flag is cleared so the next host can only get True by reading the saved ini.
            VelnoMex.Backup_Sheet.g_EnableUndo = False
            ' A new Host loads the settings as a restart would, which brings g_EnableUndo back to
            ' True.
            Dim restarted As New Host()
            Assert.True(VelnoMex.Backup_Sheet.g_EnableUndo)
            Using f As New VelnoMex.Setting_Form()
                f.Show()
                Assert.True(f.ck_enableUndo.Checked)
                Assert.False(f.ck_pasteV.Checked)
                Assert.Equal("F12", f.TB_FastPasteKc.Text)
                ' A letter without a modifier is no hot key: the box keeps the last valid one.
                PressKeys(f.TB_FastPasteKc, Forms.Keys.B)
                Assert.Equal("F12", f.TB_FastPasteKc.Text)
            End Using
        Finally
            If before Is Nothing Then File.Delete(ini) Else File.WriteAllBytes(ini, before)
            VelnoMex.Backup_Sheet.g_EnableUndo = False
        End Try
    End Sub

    <Fact>
    Public Sub CheckVersion_AnswersFromTheUpdateText()
        ' This file is what the stub serves for the version check. Finally deletes it so no stale
        ' version text remains.
        Dim txt = Path.Combine(WebData, "www", "VelnoMex_Global.txt")
        Dim h As New Host()
        Try
            Using f As New VelnoMex.Setting_Form()
                f.Show()
                File.WriteAllText(txt, "VelnoMex Global;" & vbCrLf & "CurVer=261;")
                Assert.Contains("发现更新版本", Ui.Answering(Sub() f.Button1.PerformClick(), "否").Single())
                ' By the last-entry rule, 260 is the version compared here, not 262. So the first
                ' text (261) reports an update and this one does not.
                File.WriteAllText(txt, "VelnoMex Global;" & vbCrLf & "CurVer=262;x;CurVer=260;")
                Assert.Contains("已经是最新版本", Ui.Answering(Sub() f.Button1.PerformClick(), "确定").Single())
                ' Text with no CurVer entry at all must produce the fetch-error message.
                File.WriteAllText(txt, "<html>维护中</html>")
                Assert.Contains("获取更新数据出错", Ui.Answering(Sub() f.Button1.PerformClick(), "确定").Single())
                ' The version is the last CurVer entry; one that is no number counts as 0, never newer.
                Assert.Equal(255.0, f.GetVerFromGlbTxt("CurVer=300;CurVer=255;"))
                Assert.Equal(0.0, f.GetVerFromGlbTxt("CurVer=2.7.0;"))
            End Using
        Finally
            File.Delete(txt)
        End Try
    End Sub

    <Fact>
    Public Sub ImportData_WritesTheRowsOfThePickedFile_FromTheActiveCell()
        ' The header row plus a quoted field containing a comma checks that "a,b" stays one cell.
        Dim csv = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        File.WriteAllLines(csv, {"名称,数量", """a,b"",3"})
        Dim h As New Host({"x", "y"}, {"z", "w"})
        h.Sel("B2")
        ' The user types the file's name into the open dialog and presses its accept button. The dialog opens on the
        ' Desktop folder, which a new machine may lack.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        ' The file dialog is modal and blocks ImportData. This WinForms timer ticks on the same
        ' thread's message loop while the dialog runs, types the path and presses accept. Stop
        ' comes first so the timer acts only once.
        Dim t As New Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f In Forms.Application.OpenForms.Cast(Of Forms.Form)().Where(Function(x) x.Modal).ToList()
                                   t.Stop()
                                   ' The first combo box with an editable DropDown style is taken
                                   ' as the file-name box.
                                   Ui.AllControls(f).OfType(Of Forms.ComboBox)().First(Function(c) c.DropDownStyle = Forms.ComboBoxStyle.DropDown).Text = csv
                                   CType(f.AcceptButton, Forms.Button).PerformClick()
                               Next
                           End Sub
        t.Start()
        ' The add-in is called late-bound through its COM add-in object, as a macro would call it.
        CallByName(h.App.COMAddIns("VelnoMex").Object, "ImportData", CallType.Method)
        t.Dispose()
        ' Rows are written from the active cell B2 rightwards and downwards, so column A and row 1
        ' keep their values, and C1 stays empty.
        Assert.Equal({"x", "y", ""}, h.Texts("A1:C1")(0))
        Assert.Equal({"z", "名称", "数量"}, h.Texts("A2:C2")(0))
        Assert.Equal({"", "a,b", "3"}, h.Texts("A3:C3")(0))
    End Sub

    <Fact>
    Public Sub HelpRequest_IsPosted_ComesBackInTheList_AndItsPageServesTheCopy()
        ' Clears the stored post times and ids, so the three-a-day rule does not block this post
        ' and the list holds only it.
        ClearTopics()
        Dim h As New Host({"a", 1}, {"b", 2}, {"c", 3})
        ' Only A1:B2 is selected. The downloaded copy therefore has "b" in A2 but nothing in A3.
        h.Sel("A1:B2")
        Using f As New VelnoMex.Help_Form()
            f.Show()
            f.SetCh(True)
            f.TextBox1.Text = "求和不对"
            f.TextBox2.Text = "B列求和少了一行"
            ' "否" answers the question that follows the success message. Exactly one dialog is
            ' expected.
            Assert.Contains("发布成功", Ui.Answering(Sub() f.Button1.PerformClick(), "否").Single())
            f.SetTab(True)
            ' Single requires that the list now holds exactly this one request.
            Dim item = f.ListView1.Items.Cast(Of Forms.ListViewItem)().Single()
            Assert.Equal("求和不对", item.SubItems(1).Text)
            Assert.Equal("待解答", item.SubItems(2).Text)

            ' The topic's page address comes from the SOAP service, using the list item's Name as
            ' the topic id.
            Dim url = New VelnoMex.ServiceReferenceTopic.TopicSoapClient().GetTopicUrl(item.Name)
            Assert.StartsWith("http://forum.example/", url)
            Dim web As New WebClient With {.Encoding = Text.Encoding.UTF8}
            ' The page is HTML-encoded, so it is decoded before the description is searched for.
            Dim page = WebUtility.HtmlDecode(web.DownloadString(url))
            Assert.Contains("B列求和少了一行", page)
            Dim copy = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
            ' The file address uses the same host as the topic page, with /TopicFile.aspx and the
            ' same id.
            web.DownloadFile(New Uri(New Uri(url), "/TopicFile.aspx?id=" & item.Name), copy)
            Dim wb = h.App.Workbooks.Open(copy)
            Assert.Equal("b", CStr(CType(wb.Worksheets(1), Worksheet).Range("A2").Value))
            Assert.Null(CType(wb.Worksheets(1), Worksheet).Range("A3").Value)
        End Using
    End Sub

    <Fact>
    Public Sub HelpRequest_Limits_TitleDescriptionAndThreePostsADay()
        Dim h As New Host()
        ' The timestamps are one hour and 25 hours ago, in the current culture's default format.
        ' They are written as a semicolon-separated list under SOS/TS.
        Dim recent = DateTime.Now.AddHours(-1).ToString(), old = DateTime.Now.AddHours(-25).ToString()
        Using f As New VelnoMex.Help_Form()
            f.Show()
            ' 31 characters is one over the title limit. Next, a 30-character title passes and a
            ' 201-character description is rejected.
            f.TextBox1.Text = New String("题"c, 31)
            f.TextBox2.Text = "描述"
            Assert.Contains("标题长度：1-30", Ui.Answering(Sub() f.Button1.PerformClick(), "确定").Single())
            f.TextBox1.Text = New String("题"c, 30)
            f.TextBox2.Text = New String("述"c, 201)
            Assert.Contains("描述长度：1-200", Ui.Answering(Sub() f.Button1.PerformClick(), "确定").Single())

            f.TextBox2.Text = "描述"
            ' Two recent posts plus one older than 24 hours leave two in the window, so posting is
            ' allowed. Three recent posts reach the limit.
            SaveSetting("VelnoMex", "SOS", "TS", recent & ";" & recent & ";" & old & ";")
            Assert.True(f.isEnableNewTopic())
            SaveSetting("VelnoMex", "SOS", "TS", recent & ";" & recent & ";" & recent & ";")
            Assert.Contains("24小时内只能发布3条求助", Ui.Answering(Sub() f.Button1.PerformClick(), "确定").Single())
        End Using
        ' Clears the stored times so the three recent entries do not block help requests in other
        ' tests.
        ClearTopics()
    End Sub

    <Fact>
    Public Sub UsageUpload_SendsAFunctionRunTwice_AndEmptiesTheLog()
        Dim h As New Host()
        ' The header lines give the macro a category and a description. The file is written in the
        ' system's default code page.
        Dim bas = Path.Combine(VelnoMex.GLB.AppPath, "BasBox", "MCF_UpTwice.bas")
        Dim log = Path.Combine(VelnoMex.GLB.AppPath, "Tools", "Udc", "Udc.bin")
        File.WriteAllText(bas, "'类别=工具" & vbCrLf & "'说明=两次" & vbCrLf & "Sub UpTwice()" & vbCrLf & "End Sub", Text.Encoding.Default)
        Try
            ' The function list is emptied and rebuilt so the new .bas file is read.
            VelnoMex.ModBase.g_FunDic.Clear()
            VelnoMex.ModBase.InitMacroBox()
            ' Each successful run appends one line to Udc.bin, so two runs give two lines.
            Assert.True(VelnoMex.ModUtility.Ribbon_ExecMod("UpTwice"))
            Assert.True(VelnoMex.ModUtility.Ribbon_ExecMod("UpTwice"))
            Assert.Equal({"UpTwice", "UpTwice"}, File.ReadAllLines(log))
            ' The upload finishes asynchronously. The stub is polled every 200 ms for up to 20
            ' seconds until it serves the function.
            VelnoMex.UserData.UserData_Check()
            Dim web As New WebClient With {.Encoding = Text.Encoding.Default}
            Dim served As String = Nothing, t0 = Now
            While served Is Nothing AndAlso (Now - t0).TotalSeconds < 20
                Try
                    served = web.DownloadString("http://www.gridhelper.example/FunFile.aspx?name=UpTwice")
                Catch
                    Threading.Thread.Sleep(200)
                End Try
            End While
            Assert.Contains("Sub UpTwice()", served)
            ' This wait shares the same 20-second window, since t0 is not reset. The log must be
            ' emptied once the upload is done.
            While New FileInfo(log).Length > 0 AndAlso (Now - t0).TotalSeconds < 20 : Threading.Thread.Sleep(100) : End While
            Assert.Equal(0L, New FileInfo(log).Length)
        Finally
            File.Delete(bas)
        End Try
    End Sub

    ''' <summary>
    ''' SaveSetting writes to VB's per-user settings store under VelnoMex/SOS. Both the post times
    ''' and the post ids are emptied.
    ''' </summary>
    Private Shared Sub ClearTopics()
        SaveSetting("VelnoMex", "SOS", "TS", "")
        SaveSetting("VelnoMex", "SOS", "id", "")
    End Sub

    ''' <summary>A key press in a box, as the keyboard delivers it.</summary>
    Private Shared Sub PressKeys(box As Forms.Control, keys As Forms.Keys)
        ' OnKeyDown is protected, so it is invoked by reflection. Only the key-down is raised;
        ' KeyPress and KeyUp are not.
        GetType(Forms.Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New Forms.KeyEventArgs(keys)})
    End Sub
End Class
