Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core
Imports Microsoft.Vbe.Interop

''' <summary>
''' 宏收纳箱的工具: the library folders and file names, the .bas/FRM.ini headers, the name rules, running a
''' library item on the active workbook and the cell menu's buttons.
''' </summary>
Module ModUtility

    ''' <summary>
    ''' Prefix shared by library file names, GIF names and workbook module names; D_Name strips it
    ''' without regard to case, so MCF_abc.bas and mcf_abc.bas both give abc.
    ''' </summary>
    Const MCF_PREFIX As String = "MCF_"

    '///<summary>函数库目录(以分隔符结尾)</summary>
    Public ReadOnly Property PathBasBox As String
        Get
            ' Built from C_BasBoxDir so both point at the same folder; the trailing separator lets
            ' C_BasPath append a file name by plain concatenation.
            Return C_BasBoxDir() & IO.Path.DirectorySeparatorChar
        End Get
    End Property

    '///<summary>帮助动画目录(以分隔符结尾)</summary>
    Public ReadOnly Property PathGifBox As String
        Get
            ' C_GifPath relies on this trailing separator when it concatenates the GIF file name.
            Return IO.Path.Combine(GLB.AppPath, "GifBox") & IO.Path.DirectorySeparatorChar
        End Get
    End Property

    Public Function C_BasBoxDir() As String
        Return IO.Path.Combine(GLB.AppPath, "BasBox")
    End Function

    '///<summary>窗体库目录: 每个窗体一个子目录 (name.frm, name.frx, FRM.ini)</summary>
    Public Function C_FrmBoxDir() As String
        Return IO.Path.Combine(GLB.AppPath, "FrmBox")
    End Function

    '///<summary>新写入的函数文件路径</summary>
    Public Function C_BasPath(ByVal funName As String) As String
        ' Example: funName "abc" gives <AppPath>\BasBox\MCF_abc.bas; this is the path for newly
        ' written files, while existing ones are found through Get_BasPath.
        Return PathBasBox & MCF_PREFIX & funName & ".bas"
    End Function

    '///<summary>已有函数的文件路径: 库中读到的路径，没有则按命名规则</summary>
    Public Function Get_BasPath(ByVal funName As String) As String
        ' The stored path is used only for a BAS entry with a non-empty path; a form entry of that
        ' name, or a BAS entry with an empty path, falls through to the naming rule, so the result
        ' may be a file that does not exist yet.
        If g_FunDic.ContainsKey(funName) AndAlso g_FunDic(funName).mType = ModItemType.BAS AndAlso g_FunDic(funName).mPath <> "" Then
            Return g_FunDic(funName).mPath
        End If
        Return C_BasPath(funName)
    End Function

    Public Function C_GifPath(ByVal funName As String) As String
        Return PathGifBox & MCF_PREFIX & funName & ".gif"
    End Function

    '///<summary>函数导入工作簿后的模块名 (27字的函数名 + MCF_ = VBA模块名上限31)</summary>
    Public Function C_BasRunName(ByVal funName As String) As String
        ' The 4-character prefix plus a name of at most 27 characters, as IsVaildFunName allows,
        ' gives at most 31; a 27-character name yields a 31-character module name.
        Return MCF_PREFIX & funName
    End Function

    '///<summary>窗体导入工作簿后的名字: 窗体名本身</summary>
    Public Function C_FrmRunName(ByVal frmName As String) As String
        Return frmName
    End Function

    '///<summary>文件名转为函数名: MCF_abc.bas -> abc</summary>
    Public Function D_Name(ByVal fileName As String) As String
        ' GetFileNameWithoutExtension drops the folder and only the last extension, so MCF_a.b.bas
        ' gives a.b; a name without the prefix comes back unchanged.
        Dim s As String = IO.Path.GetFileNameWithoutExtension(fileName)
        If s.StartsWith(MCF_PREFIX, StringComparison.OrdinalIgnoreCase) Then s = s.Substring(MCF_PREFIX.Length)
        Return s
    End Function

    '///<summary>目录中扩展名为ext的文件: key 全路径, value 文件名</summary>
    Public Sub GetFileList(ByVal dir As String, ByVal ext As String, ByRef lst As Dictionary(Of String, String), ByVal bSubDir As Boolean)
        If Not IO.Directory.Exists(dir) Then Exit Sub
        Dim opt As IO.SearchOption = If(bSubDir, IO.SearchOption.AllDirectories, IO.SearchOption.TopDirectoryOnly)
        For Each f As String In IO.Directory.GetFiles(dir, "*" & ext, opt)
            ' The extension is checked again because a three-letter pattern such as *.bas also
            ' matches longer extensions. Keys already present are skipped, so several calls can
            ' fill one dictionary without throwing on duplicates.
            If f.EndsWith(ext, StringComparison.OrdinalIgnoreCase) AndAlso Not lst.ContainsKey(f) Then lst.Add(f, IO.Path.GetFileName(f))
        Next
    End Sub

    '///<summary>窗体库: key dir\name\name.frm, value name</summary>
    Public Sub GetFrmFileList(ByVal dir As String, ByRef lst As Dictionary(Of String, String))
        If Not IO.Directory.Exists(dir) Then Exit Sub
        ' Only direct subfolders are examined, and only those holding a .frm named like the folder
        ' itself, e.g. FrmBox\Demo\Demo.frm; any other folder is ignored.
        For Each d As String In IO.Directory.GetDirectories(dir)
            Dim name As String = IO.Path.GetFileName(d)
            Dim frm As String = IO.Path.Combine(d, name & ".frm")
            If IO.File.Exists(frm) AndAlso Not lst.ContainsKey(frm) Then lst.Add(frm, name)
        Next
    End Sub

    '///<summary>读函数文件: '类别= 和 '说明= 两行之后是代码; 空类别为"未分类"</summary>
    Public Function GetBasInfo(ByVal path As String, ByRef className As String, ByRef direction As String, ByRef code As String) As Boolean
        ' The ByRef outputs get their defaults before the existence check, so they are defined
        ' even when False is returned.
        className = "未分类"
        direction = ""
        code = ""
        If Not IO.File.Exists(path) Then Return False
        ' Encoding.Default is the system's ANSI code page, so the header prefixes match only when
        ' the file was saved in that encoding.
        Dim txt As String = IO.File.ReadAllText(path, System.Text.Encoding.Default)
        ' At most two leading header lines are consumed, in either order; the first line that is
        ' neither header ends the scan and stays part of the code.
        For k As Integer = 1 To 2
            Dim n As Integer = txt.IndexOf(vbLf)
            ' The text is cut at LF and a trailing CR removed, so LF and CRLF files both work;
            ' with no LF left, the whole remainder is the line.
            Dim line As String = If(n < 0, txt, txt.Substring(0, n)).TrimEnd(vbCr(0))
            If line.StartsWith("'类别=") Then
                ' Substring(4) skips the apostrophe, the two-character key and the "=".
                className = line.Substring(4)
            ElseIf line.StartsWith("'说明=") Then
                direction = line.Substring(4)
            Else
                Exit For
            End If
            ' Each consumed header is removed from txt, so code holds only what follows; a file of
            ' headers alone leaves code empty.
            txt = If(n < 0, "", txt.Substring(n + 1))
        Next
        ' A header that is present but empty also falls back to 未分类.
        If className = "" Then className = "未分类"
        code = txt
        Return True
    End Function

    '///<summary>读窗体的FRM.ini: '类别= 和 '说明=; 空类别为"未分类"</summary>
    Public Function GetFrmInfo(ByVal iniPath As String, ByRef className As String, ByRef direction As String) As Boolean
        ' Unlike GetBasInfo, every line of the ini is scanned, and a later duplicate key
        ' overwrites an earlier one; a missing file still gives 未分类 along with the False result.
        className = ""
        direction = ""
        If IO.File.Exists(iniPath) Then
            For Each line As String In IO.File.ReadAllLines(iniPath, System.Text.Encoding.Default)
                If line.StartsWith("'类别=") Then className = line.Substring(4)
                If line.StartsWith("'说明=") Then direction = line.Substring(4)
            Next
        End If
        If className = "" Then className = "未分类"
        Return IO.File.Exists(iniPath)
    End Function

    '///<summary>字母、数字、中文和下划线，以字母或中文开头，不超过27个字符</summary>
    Public Function IsVaildFunName(ByVal s As String) As Boolean
        ' Example: "a_1" and "函数1" pass, while "1a", "_a" and a 28-character name fail; Nothing
        ' returns False before the regex runs.
        Return s IsNot Nothing AndAlso Text.RegularExpressions.Regex.IsMatch(s, "^[A-Za-z\u4e00-\u9fa5][A-Za-z0-9_\u4e00-\u9fa5]{0,26}$")
    End Function

    '///<summary>字母、数字、中文、下划线和空格，以字母或中文开头，不超过64个字符</summary>
    Public Function IsVaildClassName(ByVal s As String) As Boolean
        ' The pattern is the function-name pattern plus spaces after the first character, up to 64
        ' characters in all; a trailing space passes.
        Return s IsNot Nothing AndAlso Text.RegularExpressions.Regex.IsMatch(s, "^[A-Za-z\u4e00-\u9fa5][A-Za-z0-9_ \u4e00-\u9fa5]{0,63}$")
    End Function

    '///<summary>删除函数文件(帮助动画保留)</summary>
    Public Function DeleteBas(ByVal funName As String) As Boolean
        ' Goes through Get_BasPath so that a library file stored under a non-standard name is the
        ' one deleted; the GIF at C_GifPath is left in place.
        Dim p As String = Get_BasPath(funName)
        If Not IO.File.Exists(p) Then Return False
        IO.File.Delete(p)
        Return True
    End Function

    '///<summary>删除窗体目录(帮助动画保留)</summary>
    Public Function DeleteFrm(ByVal frmName As String) As Boolean
        ' The whole form folder, including the .frx and FRM.ini, is deleted recursively.
        Dim d As String = IO.Path.Combine(C_FrmBoxDir(), frmName)
        If Not IO.Directory.Exists(d) Then Return False
        IO.Directory.Delete(d, True)
        Return True
    End Function

    ''' <summary>
    ''' The comparison ignores case because VBA component names do, so MCF_abc would clash with an
    ''' existing mcf_abc.
    ''' </summary>
    Public Function VBComponentExists(ByVal vbpro As VBProject, ByVal name As String) As Boolean
        For Each c As VBComponent In vbpro.VBComponents
            If String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Public Sub VBComponentRemove(ByVal vbpro As VBProject, ByVal name As String)
        ' Item(name) throws when no such component exists, so callers check VBComponentExists
        ' first, as Ribbon_ExecMod does.
        vbpro.VBComponents.Remove(vbpro.VBComponents.Item(name))
    End Sub

    '///<summary>信任对VBA工程对象模型的访问 (安全设置中的 AccessVBOM)</summary>
    Public Sub SetTrustVBA(ByVal bOn As Boolean)
        ' Any failure, such as a denied registry write, is swallowed and the caller gets no
        ' result.
        On Error Resume Next
        ' The key is the host's own: Software\<vendor>\<suite>\<version>\<application>\Security.
        Dim p() As String = GetType(Excel.Application).Namespace.Split("."c)
        ' For Microsoft.Office.Interop.Excel the parts are Microsoft, Office, Interop and Excel,
        ' so p(0), p(1) and p(3) give Software\Microsoft\Office\<running version>\Excel\Security.
        Dim key As String = "HKEY_CURRENT_USER\Software\" & p(0) & "\" & p(1) & "\" & GLB.xlApp.Version & "\" & p(3) & "\Security"
        ' Written as a DWORD, 1 for on and 0 for off.
        Microsoft.Win32.Registry.SetValue(key, "AccessVBOM", If(bOn, 1, 0), Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

    '///<summary>状态栏显示</summary>
    Public Sub ShowState(ByVal msg As String)
        On Error Resume Next
        GLB.xlApp.StatusBar = msg
    End Sub

    '///<summary>状态栏和消息框同时显示</summary>
    Public Sub ShowStateBoth(ByVal msg As String)
        ShowState(msg)
        Comm.MSGTT(msg, MsgBoxStyle.OkOnly, "表格工具箱")
    End Sub

    '///<summary>在活动工作簿中运行宏收纳箱中的函数或窗体; 成功返回True</summary>
    Public Function Ribbon_ExecMod(ByVal funName As String) As Boolean
        Dim vbpro As VBProject = Nothing
        Dim comp As VBComponent = Nothing
        Dim p As VBComponent = Nothing
        ' From here on, any error jumps to L0, which removes whatever components this call has
        ' added.
        On Error GoTo L0
        If GLB.xlApp.ActiveWorkbook Is Nothing Then
            Comm.MSGTT("请先打开一个工作簿！", MsgBoxStyle.OkOnly, "表格工具箱")
            Return False
        End If
        If Not g_FunDic.ContainsKey(funName) Then
            Comm.MSGTT("宏收纳箱中没有找到: " & funName, MsgBoxStyle.OkOnly, "表格工具箱")
            Return False
        End If
        Dim item As ModItem = g_FunDic(funName)
        vbpro = GLB.xlApp.ActiveWorkbook.VBProject
        ' An earlier copy with the run name is removed first so the import can take that name and
        ' Run reaches the fresh code rather than the old component.
        If VBComponentExists(vbpro, item.runName) Then VBComponentRemove(vbpro, item.runName)
        ' Import names the component from the file's Attribute VB_Name, which may differ from
        ' runName; the next line corrects it.
        comp = vbpro.VBComponents.Import(item.mPath)
        If comp.Name <> item.runName Then comp.Name = item.runName
        If item.mType = ModItemType.BAS Then
            ' The module-qualified name requires a public procedure named funName inside the
            ' module; the module is removed right after the call, so no code is left in the
            ' workbook.
            GLB.xlApp.Run(item.runName & "." & funName)
            vbpro.VBComponents.Remove(comp)
        Else
            ' A form is shown through a temporary module; the form stays in the workbook while shown.
            p = vbpro.VBComponents.Add(vbext_ComponentType.vbext_ct_StdModule)
            p.CodeModule.InsertLines(1, "Sub VelnoMex_ShowFrm(ByVal s As String)")
            p.CodeModule.InsertLines(2, "On Error Resume Next")
            ' The form is created by its name; vbModeless lets Run return while the form stays
            ' open, so the helper module can be removed at once.
            p.CodeModule.InsertLines(3, "VBA.UserForms.Add(s).Show vbModeless")
            p.CodeModule.InsertLines(4, "End Sub")
            GLB.xlApp.Run(p.Name & ".VelnoMex_ShowFrm", item.runName)
            vbpro.VBComponents.Remove(p)
        End If
        ' The item is recorded only after a successful run; the error path never reaches this
        ' line.
        UserData_AddModName(funName)
        ' Returning here keeps the L0 cleanup from running on success.
        Return True
L0:
        ' Err is read before On Error Resume Next, which clears it.
        Dim msg As String = "状态:" & funName & ",执行失败(错误号:" & Err.Number & "): " & Err.Description
        On Error Resume Next
        ' Removal failures are ignored so that the message is still shown; vbpro is already set
        ' whenever p or comp is not Nothing.
        If p IsNot Nothing Then vbpro.VBComponents.Remove(p)
        If comp IsNot Nothing Then vbpro.VBComponents.Remove(comp)
        ShowStateBoth(msg)
        Return False
    End Function

    '///<summary>右键菜单: 设置为顶部/底部显示的函数，每个一个按钮 (先删除旧按钮)</summary>
    Public Sub AddRightBar()
        On Error Resume Next
        ' Old buttons go first, so repeated calls, such as after a settings change, do not
        ' duplicate entries.
        ClearRightBar()
        Dim topDic As New Dictionary(Of String, String)
        Dim bottomDic As New Dictionary(Of String, String)
        ModXmlOp.ReadRightBarSetting(topDic, bottomDic)
        Dim bIcon As Boolean = GetSetting_EnableRightBarIcon()
        Dim bar As CommandBar = GLB.xlApp.CommandBars("Cell")
        Dim i As Integer = 0
        For Each kv As KeyValuePair(Of String, String) In topDic
            ' Before:=i puts the first top button at position 1, the second at 2 and so on, so the
            ' top entries keep their dictionary order at the head of the Cell menu.
            i += 1
            AddRightBarButton(bar.Controls.Add(Type:=MsoControlType.msoControlButton, Before:=i, Temporary:=True), kv.Key, kv.Value, bIcon)
        Next
        For Each kv As KeyValuePair(Of String, String) In bottomDic
            ' Without Before, the bottom buttons are appended after the existing items, in order;
            ' Temporary:=True keeps them from being saved with Excel's command bars.
            AddRightBarButton(bar.Controls.Add(Type:=MsoControlType.msoControlButton, Temporary:=True), kv.Key, kv.Value, bIcon)
        Next
    End Sub

    Private Sub AddRightBarButton(ByVal btn As CommandBarButton, ByVal funName As String, ByVal mso As String, ByVal bIcon As Boolean)
        btn.Caption = funName
        ' The handler tells the buttons apart by their Tag, which holds funName.
        btn.Tag = funName
        ' The icon is set only when icons are enabled and an imageMso name is configured for this
        ' function.
        If bIcon AndAlso mso <> "" Then btn.Picture = GLB.xlApp.CommandBars.GetImageMso(mso, 16, 16)
        AddHandler btn.Click, AddressOf RightBar.menuCommand_Click
        ' Each button is tracked so that ClearRightBar unhooks and deletes exactly the buttons
        ' this tool added.
        RightBar.ctlList.Add(btn)
    End Sub

    '///<summary>删除本工具加入右键菜单的按钮</summary>
    Public Sub ClearRightBar()
        On Error Resume Next
        ' The list is created on first use, so both this loop and AddRightBarButton always have
        ' one.
        If RightBar.ctlList Is Nothing Then RightBar.ctlList = New List(Of CommandBarButton)
        For Each btn As CommandBarButton In RightBar.ctlList
            RemoveHandler btn.Click, AddressOf RightBar.menuCommand_Click
            btn.Delete()
        Next
        ' Emptied after deletion so that the next AddRightBar starts with no stale references.
        RightBar.ctlList.Clear()
    End Sub

End Module
