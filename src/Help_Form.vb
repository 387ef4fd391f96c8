' Lets the user post an Excel help request to a remote topic web service and review earlier
' requests. Posting checks the title and description, pings the server, applies a local rate
' limit, saves either the active workbook or the current selection to a fixed file under the app
' folder, uploads its bytes and records the returned id. Post times and ids are kept as two
' parallel semicolon-separated lists in the per-user VB settings store, which only ReadTopicList
' and SaveTopicList touch. The history tab pairs the two lists by index and asks the service for
' each topic's title and status.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Net.NetworkInformation

Public Class Help_Form
    '设置默认求助范围
    Public Sub SetCh(ByVal bSelection As Boolean)
        On Error Resume Next
        ' True picks RadioButton2, the selection branch in Button1_Click; False picks
        ' RadioButton1, the whole-workbook branch.
        If bSelection = True Then
            RadioButton2.Checked = True
        Else
            RadioButton1.Checked = True
        End If
    End Sub
    '设置默认选中的选项卡
    Public Sub SetTab(ByVal bCenter As Boolean)
        On Error Resume Next
        ' Index 1 is the history tab; selecting it raises SelectedIndexChanged, which reloads the
        ' list through initLv.
        If bCenter Then
            TabControl1.SelectedIndex = 1
        Else
            TabControl1.SelectedIndex = 0
        End If
    End Sub

    '发布
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim s_name As String = TextBox1.Text.Trim
        Dim s_desc As String = TextBox2.Text.Trim
        Dim buff() As Byte = Nothing
        Dim filepath As String
        Dim s_title As String
        ' Lengths are counted after trimming, so a title of only spaces counts as empty.
        If s_name.Length = 0 Or s_name.Length > 30 Then
            Comm.MSGTT("标题长度：1-30个字符之间", MsgBoxStyle.OkOnly, "calvevo")
            Exit Sub
        End If
        If s_desc.Length = 0 Or s_desc.Length > 200 Then
            Comm.MSGTT("描述长度：1-200个字符之间", MsgBoxStyle.OkOnly, "calvevo")
            Exit Sub
        End If

        Dim p As New Ping
        Dim pr As PingReply
        ' The timeout is 2000 ms; any status other than Success stops the post before the rate
        ' check or any file work.
        pr = p.Send("forum.example", 2000)
        If pr.Status <> IPStatus.Success Then
            Comm.MSGTT("无法连接服务器，请检查网络是否正常", MsgBoxStyle.OkOnly, "calvevo")
            Exit Sub
        End If

        If isEnableNewTopic() = False Then
            Comm.MSGTT("24小时内只能发布3条求助", MsgBoxStyle.OkOnly, "calvevo")
            Exit Sub
        End If
        filepath = ""
        s_title = ""
        If RadioButton1.Checked = True Then '当前工作簿
            ' A workbook that has never been saved has no extension in FullName, so ".xlsx" is
            ' used; a "Book.xlsm" gives DownLoad\UploadExcelFile.xlsm.
            Dim sext As String = IO.Path.GetExtension(GLB.xlApp.ActiveWorkbook.FullName)
            If sext Is Nothing Or sext = "" Then sext = ".xlsx"
            filepath = IO.Path.Combine(GLB.AppPath, "DownLoad\UploadExcelFile") + sext
            ' The old copy is removed first, so a failed save cannot send the last post's file.
            If IO.File.Exists(filepath) Then IO.File.Delete(filepath)
            GLB.xlApp.ActiveWorkbook.SaveCopyAs(filepath)
        Else '选定的工作表
            Dim rg As Excel.Range
            rg = GLB.xlApp.Selection
            Dim toWb As Excel.Workbook = GLB.xlApp.Workbooks.Add()
            Dim toWs As Excel.Worksheet = toWb.Worksheets(1)
            ' Pasting at the same address as the source keeps the cells at their original
            ' positions in the new sheet.
            rg.Copy(toWs.Range(rg.Address))
            filepath = IO.Path.Combine(GLB.AppPath, "DownLoad\UploadExcelFile.xlsx")
            If IO.File.Exists(filepath) Then IO.File.Delete(filepath)
            ' The temporary workbook is closed once saved, so the upload reads the file from disk.
            toWb.SaveAs(filepath, AccessMode:=XlSaveAsAccessMode.xlNoChange)
            toWb.Close()
        End If

        ' Only the file name is sent as the title, so the server always receives "UploadExcelFile"
        ' plus an extension.
        s_title = IO.Path.GetFileName(filepath)
        Dim fs As New IO.FileStream(filepath, IO.FileMode.Open)
        buff = ConvertStreamToByteBuffer(fs)
        fs.Close()
        If buff Is Nothing Then Exit Sub

        Dim sti As New ServiceReferenceTopic.TopicSoapClient
        Dim id As String
        ' An empty id from the service counts as failure; only a non-empty id is stored locally.
        id = sti.addTopic(buff, s_title, "格子用户", s_name, s_desc)


        If id <> "" Then
            Call AddNewTopic(id)
            If MsgBox("发布成功，是否前往查看?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim url As String
                url = sti.GetTopicUrl(id)
                Call OpenTopicUrl(url)
            End If
        Else
            Comm.MSGTT("发布失败", MsgBoxStyle.OkOnly, "calvevo")
        End If
    End Sub
    ''' <summary>
    ''' Copies the stream one byte at a time until ReadByte returns -1, so an empty file yields a
    ''' zero-length array rather than Nothing.
    ''' </summary>
    Public Function ConvertStreamToByteBuffer(ByVal s As IO.Stream) As Byte()

        Dim theByte As Integer = Nothing
        Dim tmpStream As New IO.MemoryStream()
        Do
            theByte = s.ReadByte()
            If theByte = -1 Then
                Exit Do
            End If

            tmpStream.WriteByte(Convert.ToByte(theByte))
        Loop
        ConvertStreamToByteBuffer = tmpStream.ToArray()
    End Function
    '判断是否可以再发布一个求助贴
    Public Function isEnableNewTopic()
        On Error Resume Next
        Dim tmlst As New List(Of DateTime)
        Dim idlst As New List(Of String)
        Call ReadTopicList(tmlst, idlst)
        Dim t As DateTime = Nothing
        Dim t2 As DateTime = Nothing
        t = DateTime.Now
        Dim ts As TimeSpan = Nothing
        Dim cnt As Integer = 0
        ' Counts stored posts no more than 24 hours old; posts 2, 10 and 30 hours ago give a count
        ' of 2, so another post is allowed.
        For Each t2 In tmlst
            ts = t - t2
            If ts.TotalHours <= 24 Then cnt += 1
        Next

        If cnt >= 3 Then '24小时内只能发布3个求助
            Return False
        End If
        Return True
    End Function
    '添加一条本地的求助记录
    Public Function AddNewTopic(ByVal id As String)
        On Error Resume Next
        Dim tmlst As New List(Of DateTime)
        Dim idlst As New List(Of String)
        Call ReadTopicList(tmlst, idlst)
        '超过5个的要删除
        Dim cnt As Integer = 0
        ' Walks from the newest entry backwards and drops everything after the fifth; with 7
        ' entries, indices 6 to 2 stay and 1 and 0 go, so at most 6 remain after the new one is
        ' appended.
        For i As Integer = tmlst.Count - 1 To 0 Step -1
            cnt += 1
            If cnt > 5 Then
                tmlst.RemoveAt(i)
            End If
        Next
        cnt = 0
        ' The ids are trimmed the same way so they stay aligned with the times by index.
        For i As Integer = idlst.Count - 1 To 0 Step -1
            cnt += 1
            If cnt > 5 Then
                idlst.RemoveAt(i)
            End If
        Next


        tmlst.Add(DateTime.Now.ToString)
        idlst.Add(id)
        Call SaveTopicList(tmlst, idlst)
    End Function
    '读取本地求助列表
    Public Function ReadTopicList(ByRef tmlst As List(Of DateTime), ByRef idlst As List(Of String))
        ' The caller's lists are emptied first, so nothing from an earlier read survives.
        tmlst.Clear()
        idlst.Clear()
        On Error Resume Next
        Dim s1, s2 As String
        s1 = GetSetting("VelnoMex", "SOS", "TS", "")
        s2 = GetSetting("VelnoMex", "SOS", "id", "")
        Dim vs() As String = s1.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
        Dim d As DateTime
        For Each s As String In vs
            ' Resetting d means an entry that fails to parse is added as the default DateTime,
            ' which always falls outside the 24-hour window.
            d = Nothing
            d = Convert.ToDateTime(s)
            tmlst.Add(d)
        Next
        ' The list is replaced rather than filled; because the parameter is ByRef, the caller
        ' receives the new list.
        idlst = s2.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries).ToList
    End Function
    '保存本地求助列表
    Public Function SaveTopicList(ByVal tmlst As List(Of DateTime), ByVal idlst As List(Of String))
        On Error Resume Next
        Dim s1, s2 As String
        s1 = ""
        s2 = ""
        ' Each value ends with ";", and the RemoveEmptyEntries split in ReadTopicList drops the
        ' empty piece this leaves at the end.
        For Each t As DateTime In tmlst
            s1 &= t.ToString + ";"
        Next
        For Each t As String In idlst
            s2 &= t + ";"
        Next
        SaveSetting("VelnoMex", "SOS", "TS", s1)
        SaveSetting("VelnoMex", "SOS", "id", s2)
    End Function
    Private Sub Help_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ListView1.View = View.Details
        ' The column order matches initLv, which adds the time as item text, then the title and
        ' status as sub-items.
        ListView1.Columns.Add("时间", 120)
        ListView1.Columns.Add("标题", 200)
        ListView1.Columns.Add("状态", 150)
        ListView1.FullRowSelect = True
    End Sub
    Public Sub initLv()
        On Error Resume Next
        TextBox3.Text = "连接服务器中.."
        Me.Refresh()
        Dim p As New Ping
        Dim pr As PingReply
        pr = p.Send("forum.example", 2000)
        If pr.Status <> IPStatus.Success Then

            Comm.MSGTT("无法连接服务器，请检查网络是否正常", MsgBoxStyle.OkOnly, "calvevo")
            Exit Sub
        End If
        ListView1.Items.Clear()
        Dim tmlst As New List(Of DateTime)
        Dim idlst As New List(Of String)
        Call ReadTopicList(tmlst, idlst)
        Dim dt As DateTime = Nothing
        Dim st As New ServiceReferenceTopic.TopicSoapClient
        Dim cnt As Integer = 0
        For cnt = 0 To tmlst.Count - 1
            dt = tmlst(cnt)
            ' A time with no id at the same index is skipped, so only complete pairs are listed.
            If cnt > idlst.Count - 1 Then
            Else
                Dim id As String = idlst(cnt)
                Dim l As ListViewItem
                ' The id is the item's key, which Button2_Click reads back through Name.
                l = ListView1.Items.Add(id, dt.ToString, "")
                ' Each row makes two service calls, repeated every time the history tab is
                ' selected.
                l.SubItems.Add(st.GetTopicTitle(id))
                l.SubItems.Add(st.GetTopicLastStat(id))
                l = Nothing
            End If
        Next

        TextBox3.Text = "双击其中一项也可以前往求助"
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        On Error Resume Next
        If TabControl1.SelectedIndex = 1 Then
            Call initLv()
        End If
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' Double-clicking reuses the open-topic logic, including the check that a row is selected.
        Call Button2_Click(sender, System.EventArgs.Empty)
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        If ListView1.SelectedItems.Count <= 0 Then
            Comm.MSGTT("请先选中一项", MsgBoxStyle.OkOnly, "calvevo")
            Exit Sub
        End If

        Dim id As String = ListView1.SelectedItems(0).Name
        Dim st As New ServiceReferenceTopic.TopicSoapClient
        Dim url As String
        url = st.GetTopicUrl(id)
        Call OpenTopicUrl(url)
    End Sub

    Private Sub OpenTopicUrl(ByVal url As String)
        Dim u As System.Uri = Nothing
        ' Only absolute http or https addresses are opened in the default browser; anything else
        ' is ignored without a message.
        If System.Uri.TryCreate(url, System.UriKind.Absolute, u) AndAlso (u.Scheme = System.Uri.UriSchemeHttp OrElse u.Scheme = System.Uri.UriSchemeHttps) Then
            System.Diagnostics.Process.Start(u.AbsoluteUri)
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://forum.example/Topic.aspx")
    End Sub
End Class
