' Edits a VBA user form inside the active Excel workbook's VBA project as a temporary component,
' then saves it to a per-form folder. On load it either imports an existing form's .frm file under
' its current name or adds a blank MSForm component. A timer keeps the name box in step with the
' component, so renaming in the VBA editor is picked up. Saving writes FRM.ini with name, category
' and description, exports the component, removes it from the workbook, and reloads the shared
' lists. Closing removes the component again, and a GIF help animation can be attached, played or
' deleted.
Imports Microsoft.Vbe.Interop

Public Class FrmEdit
    ''' <summary>
    ''' Key into g_FunDic and base of the GIF file name of the form being edited; load, save and the
    ''' GIF buttons all branch on whether it is empty.
    ''' </summary>
    Dim m_EditFunName As String
    ''' <summary>
    ''' “”表示添加新组件
    ''' </summary>
    Public Property EditFunName As String
        Get
            Return m_EditFunName
        End Get
        Set(ByVal value As String)
            m_EditFunName = value
        End Set
    End Property
    ''' <summary>
    ''' Full path of the GIF now shown; empty when there is none, which makes the play and delete
    ''' handlers do nothing.
    ''' </summary>
    Dim m_helpGifPath As String    '片段的制作动画

    Dim m_vbpro As VBProject = Nothing
    ''' <summary>
    ''' Temporary component in the workbook's project, created in Load, exported and removed on
    ''' save, and removed again on close.
    ''' </summary>
    Dim m_comp As VBComponent = Nothing

    Private Sub FrmEdit_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Errors are ignored so closing still hides the editor and releases the image when save
        ' already removed the component or none was created.
        On Error Resume Next
        Dim cps As VBComponents
        cps = m_vbpro.VBComponents
        cps.Remove(m_comp)
        xlApp.VBE.MainWindow.Visible = False
        ' Image.FromFile keeps the GIF open until the image is disposed.
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
    End Sub


    Private Sub FrmEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo L1
        Dim strCla As String = ""
        Dim strDir As String = ""

        m_vbpro = xlApp.ActiveWorkbook.VBProject
        RefreshClass()
        If m_EditFunName <> "" Then
            Me.Text = "重新编辑窗体"
            Btn_do.Text = "确认修改"
        Else
            Me.Text = "添加窗体"
            Btn_do.Text = "确认添加"
        End If


        If m_EditFunName <> "" Then

            Dim ft As ModItem
            If g_FunDic.ContainsKey(m_EditFunName) Then
                ft = g_FunDic.Item(m_EditFunName)
            Else
                ' An unknown name stops the load before any component exists, so m_comp stays
                ' Nothing and the timer never starts.
                Exit Sub
            End If
            '读取窗体的说明文件
            Dim helpPath As String = (System.IO.Path.Combine(System.IO.Path.GetDirectoryName(ft.mPath), "FRM.ini"))
            ' strCla and strDir are read back after this call, which fills them from FRM.ini
            ' beside the .frm file; an empty category is shown as 未分类.
            GetFrmInfo(helpPath, strCla, strDir)
            If strCla <> "" Then
                Cmb_Class.Text = strCla
            Else
                Cmb_Class.Text = "未分类"
            End If
            Txt_direction.Text = strDir

            ShowGIF(m_EditFunName)

            Dim newfunName As String = m_EditFunName
            ' A component already holding this name is removed first so the imported form does not
            ' clash with it; Frm_SetNewName then writes the name into the .frm file.
            If VBComponentExists(m_vbpro, newfunName) Then
                VBComponentRemove(m_vbpro, newfunName)
            End If
            FrmPharser.Frm_SetNewName(ft.mPath, newfunName)

            m_comp = m_vbpro.VBComponents.Import(ft.mPath)

            On Error GoTo L0
        Else        '添加
            m_comp = m_vbpro.VBComponents.Add(vbext_ComponentType.vbext_ct_MSForm)
        End If

        Timer1.Interval = 1000
        Timer1.Start()
        ' The name box starts from the component's own name, which for a new form is whatever name
        ' the VBA project gave it.
        Txt_name.Text = m_comp.Name

        Exit Sub
' L0 falls through into L1, so a failure after the import is both cleaned up and reported.
L0:     m_vbpro.VBComponents.Remove(m_comp)
L1:     PR(Err.Description)

    End Sub


    Private Sub Btn_do_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_do.Click
        On Error GoTo L0

        Dim strSave As String
        Dim strCfg As String
        Dim strCls As String = Cmb_Class.Text               '窗体的分类名称
        Dim StrFunName As String = Txt_name.Text            '窗体名
        Dim strDir As String

        strDir = Txt_direction.Text     '窗体说明

        '检查窗体名。只能是数字字母和中文、下划线。不能以数字开头。

        If IsVaildFunName(StrFunName) = False Then
            MSGTT("窗体名不合法！请重新输入。必须是字母、数字、中文和下划线，且以字母或中文开头，长度不超过27个字符！", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        If IsVaildClassName(strCls) = False Then
            MSGTT("类别名不合法！请重新输入。必须是字母、数字、中文、下划线和空格，且以字母或中文开头，长度不超过64个字符！", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If
        If strCls = "全部" Then
            MSGTT("类别不能为 '全部' ！", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        ' 未分类 is stored as an empty category, mirroring Load, which shows an empty category as
        ' 未分类.
        If strCls = "未分类" Then
            strCls = ""
        End If

        If StrFunName = "" Then
            MSGTT("窗体名不能为空！", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If

        ' A name other than the one being edited must be free, so another form's folder is never
        ' overwritten.
        If m_EditFunName <> StrFunName Then
            If g_FunDic.ContainsKey(StrFunName) Then
                MSGTT("该函数名已经存在！请输入其他函数名。", MsgBoxStyle.OkOnly, "方方格子")
                Exit Sub
            End If
        End If

        Dim DirName As String

        ' Each form gets its own folder; for the name Demo it holds FRM.ini and Demo.frm.
        DirName = System.IO.Path.Combine(C_FrmBoxDir(), StrFunName)

        strCfg = (System.IO.Path.Combine(DirName, "FRM.ini"))
        strSave = (System.IO.Path.Combine(DirName, StrFunName & ".frm"))

        System.IO.Directory.CreateDirectory(DirName)
        ' FRM.ini is overwritten in the system ANSI encoding, one apostrophe-prefixed key=value
        ' line per field.
        Using SW As New System.IO.StreamWriter(strCfg, False, System.Text.Encoding.Default)
            If SW IsNot Nothing Then
                SW.WriteLine("'FrmName=" & StrFunName)
                SW.WriteLine("'类别=" & strCls)
                SW.WriteLine("'说明=" & strDir)
            End If
        End Using
        ' The timer stops before the component is removed, so a tick cannot find it gone and
        ' report the form as deleted.
        Timer1.Stop()
        m_comp.Export((strSave))
        m_vbpro.VBComponents.Remove(m_comp)
        xlApp.VBE.MainWindow.Visible = False
        ' The old entry of a renamed form is deleted only once the new one is saved.
        If m_EditFunName <> "" And StrComp(m_EditFunName, StrFunName, CompareMethod.Text) <> 0 Then
            ' StrComp with CompareMethod.Text treats a case-only rename as the same name, so the
            ' folder just written is not deleted.
            DeleteFrm(m_EditFunName)
        End If

        ' Reloading the settings and the macro box makes the saved form and its category appear in
        ' the shared lists.
        ReadBasFrm_UserRibbonSetting()
        Dlg_MacroBox.RefreshClass("")
        MSGTT("完成操作！", MsgBoxStyle.OkOnly, "方方格子")

        Close()
        Exit Sub
L0:     MSGTT("操作失败(错误号:" & Err.Number & "): " & Err.Description, MsgBoxStyle.OkOnly, "方方格子")

    End Sub

    Private Sub Btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_cancel.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' Fills the category list from g_ClassDic's class names; the combo text can still be typed
    ''' freely.
    ''' </summary>
    Public Sub RefreshClass()
        ' ///////设置分类
        Cmb_Class.Items.Clear()
        For Each it As KeyValuePair(Of String, ModClassItem) In g_ClassDic
            Cmb_Class.Items.Add(it.Value.className)
        Next
    End Sub
    '显示GIF动画
    Public Function ShowGIF(ByVal funName As String)
        On Error Resume Next
        Dim StrGif As String = C_GifPath(funName)
        m_helpGifPath = ""
        If IO.File.Exists(StrGif) Then
            TabControl1.SelectedTab = TabControl1.TabPages(1)
            PictureBox1.Visible = True
            m_helpGifPath = StrGif
            PictureBox1.Image = Image.FromFile(StrGif)
        End If
    End Function

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        On Error Resume Next
        If m_helpGifPath <> "" Then
            ' The path is wrapped in quotes so spaces in it reach the player as one argument.
            Shell(AppPath & "\Tools\GIFPlayer\GIFPlayer.exe  " & """" & m_helpGifPath & """", vbNormalFocus)
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo L0
        If Txt_name.Text = "" Then
            MSGTT("请先输入代码，并设置好函数名后，再设置GIF示例图片！", MsgBoxStyle.OkOnly, "方方格子")
            Exit Sub
        End If
        OpenFileDialog1.Filter = "GIF文件(*.gif) |*.gif"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.Title = "请选择一张GIF动画图片"
        Dim StrGif As String        '目标
        Dim StrSrcGif As String     '源头
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            StrSrcGif = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        ' Editing keeps the GIF under the original name even if the name box changes; editing Demo
        ' always writes GifBox\MCF_Demo.gif.
        If m_EditFunName <> "" Then
            StrGif = AppPath & "\GifBox\" & "MCF_" & m_EditFunName & ".gif"
        Else
            StrGif = AppPath & "\GifBox\" & "MCF_" & Txt_name.Text.Trim & ".gif"
        End If
        ' Image.FromFile holds the file open, so the old image is released before the copy may
        ' overwrite the same path.
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = Nothing
        System.IO.File.Copy(StrSrcGif, StrGif, True)
        m_helpGifPath = StrGif
        PictureBox1.Image = Image.FromFile(StrGif)  '显示
        Exit Sub
L0:     MSGTT("设置GIF图片出现错误(错误号:" & Err.Number & "): " & Err.Description, MsgBoxStyle.OkOnly, "方方格子")
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        If MSGTT("本操作将直接删除Gif文件。确认删除本函数的Gif动画？", MsgBoxStyle.YesNo, "方方格子") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        PR(m_helpGifPath)
        Dim strFile As String = m_helpGifPath
        Select Case strFile
            Case ""
                Exit Sub
            Case Else                '文件存在
                If IO.File.Exists(strFile) Then
                    m_helpGifPath = ""
                    ' The image is released before deleting, since the shown file is still held
                    ' open.
                    If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
                    PictureBox1.Image = Nothing
                    IO.File.Delete(strFile)
                End If
        End Select

    End Sub


    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error Resume Next

        Dim strDir As String
        strDir = AppPath
        ' A trailing backslash is trimmed so the appended part has one separator; C:\App\ gives
        ' C:\App\Tools\GIF制作工具\.
        If strDir.Substring(strDir.Length - 1, 1) = "\" Then
            strDir = strDir.Substring(0, strDir.Length - 1)
        End If
        strDir &= "\Tools\" & "GIF制作工具\"
        If System.IO.Directory.Exists(strDir) Then
            System.Diagnostics.Process.Start("Explorer.exe", strDir)
        End If

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error GoTo L0
        ' A Nothing component jumps to L0, and an error reading m_comp.Name lands there too,
        ' closing the form.
        If m_comp Is Nothing Then
            '窗体被删除
        Else
            Dim strName As String = m_comp.Name
            ' The box is overwritten each second, so the name saved is the component's name rather
            ' than a typed one.
            If Txt_name.Text.Trim <> strName Then
                Txt_name.Text = strName
            End If
            Exit Sub
        End If
L0:     Timer1.Stop()
        MSGTT("窗体已被删除！ 取消本次操作。", MsgBoxStyle.OkOnly, "方方格子")
        Me.Close()
    End Sub

    Private Sub Txt_name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_name.TextChanged
    End Sub

    ''' <summary>
    ''' Shows the VBA editor and activates the component so the user can design the form there.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        If m_comp Is Nothing Then
            MSGTT("窗体已被删除！ 取消本次操作。", MsgBoxStyle.OkOnly, "方方格子")
            xlApp.VBE.MainWindow.Visible = False
            Me.Close()
        End If
        m_comp.VBE.MainWindow.Visible = True
        m_comp.Activate()

    End Sub
End Class
