' Asks the user for a category name, either picked from the names in g_ClassDic or typed in, and
' returns it to the caller. On OK the name is checked and stored in m_selectedClassName before the
' dialog closes with DialogResult.OK. Cancel empties it. A caller can call SetBasCount first to
' show how many functions are selected.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class MacroClassEdit
    Public m_selectedClassName As String = ""
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim className As String = Cmb_Class.Text
        If className = "" Then
            MSGTT("类别名不能为空！", MsgBoxStyle.OkOnly, "方方格子")
            Return
        End If
        ' The validity check runs only after the empty check, so an empty name always gets the
        ' empty-name message.
        If Not IsVaildClassName(className) Then
            MSGTT("类别名不合法！请重新输入。必须是字母、数字、中文、下划线和空格，且以字母或中文开头，长度不超过64个字符！", MsgBoxStyle.OkOnly, "方方格子")
            Return
        End If

        ' Even a name that passes IsVaildClassName is refused if it equals the reserved word "全部".
        If className = "全部" Then
            MSGTT("类别不能为 '全部' ！", MsgBoxStyle.OkOnly, "方方格子")
            Return
        End If
        ' Callers should read this only when the dialog returned OK.
        m_selectedClassName = className
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Clearing the field means a cancelled dialog never hands back a name from an earlier OK.
        m_selectedClassName = ""
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub MacroClassEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub MacroClassEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cmb_Class.Items.Clear()
        ' The list is rebuilt on every load, but the typed Text is what gets read, so new names
        ' are allowed.
        For Each kvp As KeyValuePair(Of String, ModClassItem) In g_ClassDic
            Cmb_Class.Items.Add(kvp.Value.className)
        Next
    End Sub


    Public Function SetBasCount(ByVal n As Integer)
        lbl_info.Text = "共选中" & n & "个函数："
    End Function

End Class
