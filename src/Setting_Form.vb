''' <summary>
''' Settings window that shows the undo flag and the fast-paste shortcut, lets the user set a new
''' shortcut by pressing it, and saves changes to Backup_Sheet and RegKeyBoard. Only one panel is
''' visible at a time: each button brings its panel to the front, and the Show helpers let other
''' code open a given panel. CheckVersion downloads a text file, reads its CurVer entry and offers
''' to open the home page when that value is above a fixed threshold. m_FastPasteKc is the pending
''' shortcut: it is loaded on open, overwritten on every key press, and compared with
''' RegKeyBoard.g_FastPasteKc on save.
''' </summary>
Public Class Setting_Form
    
    ''' <summary>
    ''' Pending shortcut edited in the key box; it only becomes the active shortcut when saved.
    ''' </summary>
    Dim m_FastPasteKc As RegKeyBoard.KeyCombine


    Private Sub Setting_Form_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        If Backup_Sheet.g_EnableUndo = True Then
            ck_enableUndo.Checked = True
        Else
            ck_enableUndo.Checked = False
        End If


        Dim v As String
        v = "2.6.0"
        Label1.Text = "当前版本：" & v

        RegKeyBoard.GetSetting_ShortcutKey(m_FastPasteKc)
        TB_FastPasteKc.Text = RegKeyBoard.Kc2Text(m_FastPasteKc)
        ck_pasteV.Checked = RegKeyBoard.g_EnableShortcutKey

        ' The form opens on the regular panel.
        Button_regular_Click(Nothing, EventArgs.Empty)
    End Sub
    Sub ShowRegular()
        Button_regular_Click(Nothing, EventArgs.Empty)
    End Sub
    Sub ShowJuanZehn()
        Button_junzhen_Click(Nothing, EventArgs.Empty)
    End Sub
    Sub ShowAbout()
        Button_about_Click(Nothing, EventArgs.Empty)
    End Sub


    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.gridhelper.example/")
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        CheckVersion()
    End Sub

    Public Sub CheckVersion()
        On Error Resume Next
        Dim global_soft_name As String = "VelnoMex Global"
        Dim eLst As New WebConfigText
        Dim text As String
        text = ""
        Dim eMsg As String
        eMsg = ""
        Dim GetOk As Boolean
        GetOk = eLst.GetUrlText("http://www.gridhelper.example/VelnoMex_Global.txt", text, eMsg)
        If Not GetOk Then
            MSGTT(eMsg, vbOKOnly, "表格助手")
            Exit Sub
        End If
        ' The expected name must appear in the response, so an unrelated page returned by the
        ' server is rejected.
        If Not text.Contains(global_soft_name) Then
            MSGTT("获取更新数据出错! ", vbOKOnly, "表格助手")
            Exit Sub
        End If
        PR(Me.Text)
        Dim cVer As Double
        cVer = GetVerFromGlbTxt(text)
        ' A missing or unparsable CurVer yields 0, so that case falls through to the "already
        ' newest" message.
        If cVer > 260 Then
            PR("newest")
            Dim btn As MsgBoxResult
            btn = MSGTT("发现更新版本！是否前往主页下载最新版本?", MsgBoxStyle.YesNo, "表格助手")
            If btn = MsgBoxResult.Yes Then
                API.ShellExecute(0, Nothing, "http://www.gridhelper.example/", Nothing, Nothing, 1)
            End If

        Else
            MSGTT("已经是最新版本了！ ", vbOKOnly, "表格助手")

        End If
      

    End Sub
    ''' <summary>
    ''' Reads text such as "A=1;CurVer=261;". Line breaks are removed and the text is split on ";",
    ''' which gives "CurVer=261". The prefix is stripped and CDbl gives 261. If several entries
    ''' match, the last one wins. With no match the result is 0. A failing CDbl jumps to L0 and also
    ''' returns 0.
    ''' </summary>
    Function GetVerFromGlbTxt(ByVal text As String) As Double
        On Error GoTo L0
        Dim vList() As String
        Dim v

        Dim ret As Double
        ret = 0.0

        Dim t As String
        t = Trim(text)
        t = Replace(t, vbCr, "")
        t = Replace(t, vbLf, "")
        vList = Split(t, ";")
        For Each v In vList
            If InStr(v, "CurVer=") > 0 Then
                ret = CDbl(Replace(v, "CurVer=", ""))
            End If

        Next

        Return ret

L0:

        Return 0.0
    End Function

    Private Sub TextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TB_FastPasteKc.KeyPress
        ' Typed characters are discarded, so the box only ever holds the formatted combination
        ' text.
        e.Handled = True
    End Sub


    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TB_FastPasteKc.KeyDown
        m_FastPasteKc.isControl = e.Control
        m_FastPasteKc.isShift = e.Shift
        m_FastPasteKc.isAlt = e.Alt
        ' Every key press overwrites the pending combination, including a bare modifier. The text
        ' is refreshed only when the combination is valid, so the box can still show the last
        ' valid one.
        m_FastPasteKc.nkey = e.KeyValue

        If RegKeyBoard.isValidKc(m_FastPasteKc) = False Then
            Exit Sub
        End If
        TB_FastPasteKc.Text = RegKeyBoard.Kc2Text(m_FastPasteKc)
    End Sub

    Private Sub btn_saveRegluar_Click(sender As System.Object, e As System.EventArgs) Handles btn_saveRegluar.Click
        ' The undo setting is stored on every save, whether or not it changed.
        If ck_enableUndo.Checked = True Then
            Backup_Sheet.g_EnableUndo = True
            Backup_Sheet.WriteSetting_EnableUndo(True)
        ElseIf ck_enableUndo.Checked = False Then
            Backup_Sheet.g_EnableUndo = False
            Backup_Sheet.WriteSetting_EnableUndo(False)
        End If


        Dim isChange As Boolean
        isChange = False
        ' If the pending combination is invalid, neither the shortcut nor the enable checkbox is
        ' stored, but the saved message still appears.
        If RegKeyBoard.isValidKc(m_FastPasteKc) = True Then
            If RegKeyBoard.g_FastPasteKc.isShift = m_FastPasteKc.isShift And RegKeyBoard.g_FastPasteKc.isControl = m_FastPasteKc.isControl And RegKeyBoard.g_FastPasteKc.isAlt = m_FastPasteKc.isAlt And RegKeyBoard.g_FastPasteKc.nkey = m_FastPasteKc.nkey Then
                'same
            Else
                RegKeyBoard.WriteSetting_ShortcutKey(m_FastPasteKc)
                RegKeyBoard.g_FastPasteKc = m_FastPasteKc
                isChange = True
            End If

            If ck_pasteV.Checked <> RegKeyBoard.g_EnableShortcutKey Then
                RegKeyBoard.WriteSetting_EnableShortcutKey(ck_pasteV.Checked)
                RegKeyBoard.g_EnableShortcutKey = ck_pasteV.Checked
                isChange = True
            End If

            ' Registration is touched only after a change. It is stopped before InitRegKey so the
            ' old combination is released before the new one is registered.
            If isChange = True Then
                If ck_pasteV.Checked = True Then
                    RegKeyBoard.StopRegKey()
                    RegKeyBoard.InitRegKey()
                Else
                    RegKeyBoard.StopRegKey()
                End If

            End If


        End If
        MSGTT("已保存", vbOKOnly, "表格助手")
        Return

    End Sub

    Private Sub Button_regular_Click(sender As System.Object, e As System.EventArgs) Handles Button_regular.Click
        p_regular.BringToFront()
        p_regular.Location = New Point(0, 0)
        Button_regular.SetSelected(True)
        Button_about.SetSelected(False)



    End Sub
    Private Sub Button_about_Click(sender As System.Object, e As System.EventArgs) Handles Button_about.Click
        p_about.BringToFront()
        p_about.Location = New Point(0, 0)

        Button_regular.SetSelected(False)
        Button_about.SetSelected(True)
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only through ShowJuanZehn. It clears the
    ''' selection on both buttons.
    ''' </summary>
    Private Sub Button_junzhen_Click(sender As System.Object, e As System.EventArgs)
        p_junzhen.BringToFront()
        p_junzhen.Location = New Point(0, 0)
        Button_regular.SetSelected(False)
        Button_about.SetSelected(False)

    End Sub

    Private Sub Button_exit_Click(sender As System.Object, e As System.EventArgs) Handles Button_exit.Click
        Me.Close()
    End Sub

End Class
