''' <summary>
''' Dialog form for adding a new function or re-editing an existing one, chosen by whether
''' EditFunName is set before the form loads. On load, an existing function's category, usage notes
''' and code are read from its stored file and shown, and typing code refills the function-name list
''' from the code itself. Confirming validates the name and category, then writes a file with
''' category and notes header lines followed by the code. It then removes the old file on a rename,
''' reloads the function data, refreshes the macro box and closes. Other buttons attach, preview,
''' delete or play a GIF demo stored per function name.
''' </summary>
Public Class BasEdit
    ''' <summary>
    ''' Empty means add mode. Any other value is the name of the function being re-edited, and it
    ''' must be set before Load runs.
    ''' </summary>
    Private m_EditFunName As String                             '设置正编辑的函数名
    ''' <summary>
    ''' Path of the GIF currently shown, or empty when none is shown. Clicking the image, replacing
    ''' it and deleting it all act on this path.
    ''' </summary>
    Private m_helpGifPath As String                             '保存帮助动画文件路径

    Public Property EditFunName() As String
        Get
            Return m_EditFunName
        End Get
        Set(ByVal value As String)
            m_EditFunName = value
        End Set
    End Property

    Private Sub MacroEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any error while loading jumps to L0, leaving whatever fields were already filled.
        On Error GoTo L0
        Txt_Code.LanguageOption = RichTextBoxLanguageOptions.UIFonts
        RefreshClass()
        If Me.m_EditFunName <> "" Then
            Me.Text = "重新编辑函数"
            Me.Btn_do.Text = "确认修改"
        Else
            Me.Text = "添加函数"
            Me.Btn_do.Text = "确认添加"
        End If
        ' Assigning Txt_Code.Text below raises TextChanged, which replaces the single entry added
        ' to Cmb_funName with the names parsed from the loaded code.
        If Me.m_EditFunName <> "" Then
            Dim strClass As String = ""
            Dim strInstruct As String = ""                               '分类、说明、代码字符变量
            Dim strCode As String = ""                             '函数所属的类、说明、代码变量
            Dim savePath As String = ""                               '保存路径

            savePath = Get_BasPath(m_EditFunName)              '获取后台数据存储的路径
            GetBasInfo(savePath, strClass, strInstruct, strCode)  '获得相关信息

            ' An empty stored category is shown as 未分类, which Btn_do_Click maps back to an empty
            ' string on save.
            If strClass <> "" Then
                Me.Cmb_Class.Text = strClass                    '类别
            Else
                Me.Cmb_Class.Text = "未分类"
            End If
            Me.Cmb_funName.Items.Clear()
            Me.Cmb_funName.Items.Add(Me.m_EditFunName)
            If Me.Cmb_funName.Items.Count > 0 Then
                Me.Cmb_funName.SelectedIndex = 0
            End If
            Me.Txt_direction.Text = strInstruct                      '用法说明
            Me.Txt_Code.Text = strCode                        '代码
            ShowGIF(Me.m_EditFunName)
        End If
        Exit Sub
L0:     Call Comm.PR(Err.Description)
    End Sub

    Public Sub RefreshClass()
        ' Items are rebuilt from scratch, so repeated calls never duplicate entries; categories
        ' follow the dictionary's enumeration order.
        Me.Cmb_Class.Items.Clear()
        For Each kv As KeyValuePair(Of String, ModClassItem) In g_ClassDic
            Me.Cmb_Class.Items.Add(kv.Value.className)
        Next
    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns Nothing; callers use it only for its side
    ''' effects.
    ''' </summary>
    Public Function ShowGIF(ByVal funName As String)
        On Error Resume Next
        Dim tmpPath As String = ModUtility.C_GifPath(funName)
        ' Cleared first so that a function without a GIF never keeps the previous function's path.
        Me.m_helpGifPath = ""
        If IO.File.Exists(tmpPath) Then
            ' Switches to the second tab so the image is visible. Under On Error Resume Next, an
            ' unreadable image fails silently.
            Me.TabControl1.SelectedTab = Me.TabControl1.TabPages.Item(1)
            Me.PictureBox1.Visible = True
            Me.m_helpGifPath = tmpPath
            Me.PictureBox1.Image = Image.FromFile(tmpPath)
        End If
    End Function

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        On Error Resume Next
        If Me.m_helpGifPath <> "" Then
            ' The path is quoted so spaces survive on the command line, and Wait is False, so the
            ' form does not block while the player runs.
            Shell(GLB.AppPath & "\Tools\GIFPlayer\GIFPlayer.exe  """ & Me.m_helpGifPath & """", AppWinStyle.NormalFocus, False, -1)
        End If
    End Sub

    Private Sub Txt_Code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_Code.TextChanged
        On Error Resume Next
        Dim funStr As String = Me.Txt_Code.Text

        ' Runs on every edit. The first parsed name is selected, so Cmb_funName.Text follows the
        ' first function in the code unless the user picks another.
        Dim lineFuns() As String = VBE.GetLineFunNameList(funStr)
        Me.Cmb_funName.Items.Clear()
        For i As Integer = 0 To UBound(lineFuns)
            Me.Cmb_funName.Items.Add(lineFuns(i))
        Next
        If Me.Cmb_funName.Items.Count > 0 Then
            Me.Cmb_funName.SelectedIndex = 0
        End If
    End Sub


    Private Sub Btn_do_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_do.Click
        On Error GoTo L0
        Dim strClass As String = Me.Cmb_Class.Text
        Dim strFunName As String = Me.Cmb_funName.Text
        Dim strInstruct As String = Me.Txt_direction.Text
        ' Checks run in order: name syntax, category syntax, the reserved 全部, then emptiness and
        ' uniqueness. The first failure shows a message and leaves the form open.
        If IsVaildFunName(strFunName) = False Then
            Call Comm.MSGTT("函数名不合法！请重新输入。必须是字母、数字、中文和下划线，且以字母或中文开头，长度不超过27个字符！", MsgBoxStyle.OkOnly, "表格工具箱")
            Exit Sub
        End If
        If IsVaildClassName(strClass) = False Then
            Call Comm.MSGTT("类别名不合法！请重新输入。必须是字母、数字、中文、下划线和空格，且以字母或中文开头，长度不超过64个字符！", MsgBoxStyle.OkOnly, "表格工具箱")
            Exit Sub
        End If

        If strClass = "全部" Then
            Call Comm.MSGTT("类别不能为 '全部' ！", MsgBoxStyle.OkOnly, "表格工具箱")
            Exit Sub
        End If
        ' 未分类 is only a display label; it is stored as an empty category.
        If strClass = "未分类" Then
            strClass = ""
        End If
        If strFunName = "" Then
            Call Comm.MSGTT("函数名不能为空！", MsgBoxStyle.OkOnly, "表格工具箱")
            Exit Sub
        Else

            ' A name other than the one being edited must be free, so another function's file is
            ' never overwritten.
            If Me.m_EditFunName <> strFunName Then
                If g_FunDic.ContainsKey(strFunName) Then
                    Call Comm.MSGTT("该函数名已经存在！请输入其他函数名。", MsgBoxStyle.OkOnly, "表格工具箱")
                    Exit Sub
                End If
            End If
        End If

        '新建函数代码文件，并写入信息
        Using sw As New IO.StreamWriter(C_BasPath(strFunName), False, System.Text.Encoding.Default)        '改写
            ' The file is overwritten rather than appended, using the system default ANSI code
            ' page. Its layout is a '类别= line, a '说明= line, then the raw code.
            If sw IsNot Nothing Then
                sw.WriteLine("'类别=" & strClass)                           '类别
                sw.WriteLine("'说明=" & strInstruct)                             '说明
                sw.Write(Me.Txt_Code.Text)                                  '代码
            End If
        End Using

        ' When editing under a new name, the old function file is deleted only after the new one
        ' is written, so a failed write keeps the old file.
        If Me.m_EditFunName <> "" And StrComp(Me.m_EditFunName, strFunName, CompareMethod.Text) <> 0 Then
            Call DeleteBas(Me.m_EditFunName)
        End If

        ' The function data is reloaded first, then the macro box category list is refreshed, and
        ' only then is the form closed.
        ReadBasFrm_UserRibbonSetting()   '重新载入代码文件
        Call GLB.Dlg_MacroBox.RefreshClass("")
        Call Comm.MSGTT("完成操作！", MsgBoxStyle.OkOnly, "表格工具箱")
        Me.Close()
        Exit Sub
' Errors from validation, file writing or deletion land here and are shown with their number and
' description.
L0:     Call Comm.MSGTT("操作失败(错误号:" & Err.Number & "): " & Err.Description, MsgBoxStyle.OkOnly, "表格工具箱")
    End Sub

    Private Sub BasEdit_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Image.FromFile keeps the GIF open until the image is disposed.
        If Me.PictureBox1.Image IsNot Nothing Then Me.PictureBox1.Image.Dispose()
    End Sub

    Private Sub Btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_cancel.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo L0
        ' A function name is required because the GIF file name is built from it.
        If Me.Cmb_funName.Text = "" Then
            Call Comm.MSGTT("请先输入代码，并设置好函数名后，再设置GIF示例图片！", MsgBoxStyle.OkOnly, "表格工具箱")
            Exit Sub
        End If
        With Me.OpenFileDialog1
            '设置对话框类型
            .Filter = "GIF文件(*.gif) |*.gif"
            .FilterIndex = 1
            '设置对话框标题
            .Title = "请选择一张GIF动画图片"
            '显示
            Dim res As DialogResult
            res = .ShowDialog()
            Dim strName As String
            Dim strPath As String
            If res = DialogResult.OK Then
                strName = .FileName
            Else
                Exit Sub
            End If
            If Me.m_EditFunName <> "" Then
                ' When re-editing, the GIF is keyed to the original function name, not the current
                ' Cmb_funName text, so a rename in this session leaves the GIF under the old name.
                strPath = GLB.AppPath + "\GifBox\MCF_" + Me.m_EditFunName + ".gif"
            Else
                strPath = GLB.AppPath + "\GifBox\MCF_" + Me.Cmb_funName.Text + ".gif"
            End If
            ' The shown image must be disposed before File.Copy, because Image.FromFile holds its
            ' file open and overwriting the same path would otherwise fail.
            If Me.PictureBox1.Image IsNot Nothing Then
                Me.PictureBox1.Image.Dispose()
            End If
            Me.PictureBox1.Image = Nothing
            IO.File.Copy(strName, strPath, True)
            Me.m_helpGifPath = strPath
            Me.PictureBox1.Image = Image.FromFile(strPath)
        End With
        Exit Sub
L0:     Call Comm.MSGTT("设置GIF图片出现错误(错误号:" & Err.Number & "): " & Err.Description, MsgBoxStyle.OkOnly, "表格工具箱")
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        If Comm.MSGTT("本操作将直接删除Gif文件。确认删除本函数的Gif动画？", MsgBoxStyle.YesNo, "表格工具箱") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Comm.PR(Me.m_helpGifPath)
        Dim gifPath As String = Me.m_helpGifPath
        ' Nothing happens when no GIF is shown or when its file no longer exists.
        Select Case gifPath
            Case ""
                Exit Sub
            Case Else
                If IO.File.Exists(gifPath) Then
                    Me.m_helpGifPath = ""
                    ' Disposing the image first releases its hold on the file so File.Delete can
                    ' succeed. Any remaining error is ignored by On Error Resume Next.
                    If Me.PictureBox1.Image IsNot Nothing Then
                        Me.PictureBox1.Image.Dispose()
                    End If
                    Me.PictureBox1.Image = Nothing
                    IO.File.Delete(gifPath)

                End If
        End Select
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error Resume Next
        Dim strDir As String = GLB.AppPath
        ' A trailing backslash is removed so the joined path does not contain a doubled separator.
        If strDir.Substring(strDir.Length - 1, 1) = "\" Then
            strDir = strDir.Substring(0, strDir.Length - 1)
        End If
        strDir = strDir & "\Favorite\GIF制作工具\"
        ' Explorer is opened only if the folder exists; otherwise the click does nothing.
        If IO.Directory.Exists(strDir) Then
            System.Diagnostics.Process.Start("Explorer.exe", strDir)
        End If
    End Sub

End Class
