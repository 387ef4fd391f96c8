''' <summary>
''' Modal choice dialog: each button stores its number (1 or 2) in m_Select and closes the dialog
''' with OK.
''' </summary>
Public Class BasOrFrm
    ''' <summary>
    ''' Stays 0 until a button is clicked, because only the two button handlers assign it.
    ''' </summary>
    Public m_Select As Integer = 0

    Private Sub LBtn1_Click(sender As Object, e As EventArgs) Handles LBtn1.Click
        m_Select = 1
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub LBtn2_Click(sender As Object, e As EventArgs) Handles LBtn2.Click
        m_Select = 2
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BasOrFrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub BasOrFrm_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
