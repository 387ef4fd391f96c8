''' <summary>
''' 新建/编辑收藏项: name, type and path of one favourite. 确定 saves the item to the favourites
''' file itself and ends with OK; the caller then reloads g_FavDic.
''' </summary>
Public Class FavEdit
    ''' <summary>The favourite to edit; "" for a new one.</summary>
    Public m_name As String = ""

    ''' <summary>
    ''' The type list is rebuilt on every load, and index 0 makes the file type the default for a
    ''' new item.
    ''' </summary>
    Private Sub FavEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmb_type.Items.Clear()
        cmb_type.Items.Add(FAV_TYPE_FILE)
        cmb_type.Items.Add(FAV_TYPE_FOLDER)
        cmb_type.Items.Add(FAV_TYPE_PROGRAM)
        cmb_type.SelectedIndex = 0
        ' Edit mode needs m_name to be a key of g_FavDic. Any other name opens the dialog as a new
        ' item.
        If m_name <> "" AndAlso g_FavDic.ContainsKey(m_name) Then
            Me.Text = "编辑收藏项"
            With g_FavDic(m_name)
                txt_name.Text = .m_name
                ' A stored type not in the list leaves the default selection in place.
                If cmb_type.Items.Contains(.m_type) Then cmb_type.SelectedItem = .m_type
                txt_path.Text = .m_path
            End With
        Else
            Me.Text = "新建收藏项"
        End If
    End Sub

    '浏览：文件夹选目录，其余选文件
    Private Sub btn_browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_browse.Click
        If cmb_type.Text = FAV_TYPE_FOLDER Then
            Using fb As New FolderBrowserDialog
                ' The folder dialog opens at whatever path is already typed.
                fb.SelectedPath = txt_path.Text
                If fb.ShowDialog() = Windows.Forms.DialogResult.OK Then txt_path.Text = fb.SelectedPath
            End Using
        Else
            Using fd As New OpenFileDialog
                fd.Filter = If(cmb_type.Text = FAV_TYPE_PROGRAM, "程序(*.exe)|*.exe|所有文件(*.*)|*.*", "所有文件(*.*)|*.*")
                If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then txt_path.Text = fd.FileName
            End Using
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim name As String = txt_name.Text.Trim
        If name = "" Then
            MSGTT("名称不能为空！", vbOKOnly, "收藏夹")
            Return
        End If
        If txt_path.Text.Trim = "" Then
            MSGTT("路径不能为空！", vbOKOnly, "收藏夹")
            Return
        End If
        ' Works on the saved favourites: only this item changes in the file.
        ReadFavSetting()
        ' Keeping an item's own name passes this check. Taking another existing item's name is
        ' refused.
        If name <> m_name AndAlso g_FavDic.ContainsKey(name) Then
            MSGTT("名称已存在：" & name, vbOKOnly, "收藏夹")
            Return
        End If
        Dim itm As FavItem
        ' The existing object is reused, so fields this dialog does not show, such as m_orderNo,
        ' keep their values. Removing and re-adding it under the new key carries out a rename.
        If m_name <> "" AndAlso g_FavDic.ContainsKey(m_name) Then
            itm = g_FavDic(m_name)
            g_FavDic.Remove(m_name)
        Else
            itm = New FavItem
            ' A new item is numbered one past the count of items whose m_orderNo is below
            ' FAV_HIDDEN. For example, 4 such items give 5.
            itm.m_orderNo = g_FavDic.Values.Where(Function(x) x.m_orderNo < FAV_HIDDEN).Count + 1
        End If
        itm.m_name = name
        itm.m_type = cmb_type.Text
        itm.m_path = txt_path.Text.Trim
        g_FavDic.Add(name, itm)
        ' On failure the dialog stays open, so the user can retry or cancel.
        If Not WriteFavSetting() Then
            MSGTT("保存失败！", vbOKOnly, "收藏夹")
            Return
        End If
        ' m_name now holds the saved name, which the caller can read after OK.
        m_name = name
        ' Setting DialogResult on a modal form closes it with that result.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Cancel closes the dialog without touching the favourites file.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
