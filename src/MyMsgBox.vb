''' <summary>
''' A message box with a title, a prompt and up to three buttons. ShowDlg returns OK when a button
''' was pressed, and m_Select then says which (1, 2, 3); an empty caption hides its button.
''' </summary>
Public Class MyMsgBox
    ''' <summary>
    ''' Stays 0 if closed without a click; ShowDlg then returns Cancel.
    ''' </summary>
    Public m_Select As Integer = 0

    Public Function ShowDlg(ByVal title As String, ByVal prompt As String, ByVal btn1 As String, ByVal btn2 As String, ByVal btn3 As String) As DialogResult
        Me.Text = title
        Label1.Text = prompt
        SetBtn(Button1, btn1)
        SetBtn(Button2, btn2)
        SetBtn(Button3, btn3)
        m_Select = 0
        Return Me.ShowDialog()
    End Function

    Private Sub SetBtn(ByVal btn As Button, ByVal caption As String)
        btn.Text = caption
        btn.Visible = Not String.IsNullOrEmpty(caption)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_Select = 1
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        m_Select = 2
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        m_Select = 3
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
