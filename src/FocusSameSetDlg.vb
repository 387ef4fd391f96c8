''' <summary>
''' 关注相同值的设置: the fill colour, saved to [FocusSame] Color of the settings file.
''' </summary>
Public Class FocusSameSetDlg

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The colour is read only when the tool starts, so a running tool is stopped (its marks
        ' put back) and started again after saving, which marks the cells in the new colour.
        Dim bRestart As Boolean
        bRestart = CBool(FocusSame_RetPressed())
        If bRestart = True Then
            FocusSame_Stop()
        End If

        FocusSame_WriteSettings(Text1.BackColor)

        If bRestart = True Then
            FocusSame_Start()
        End If

        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error GoTo L0
        ColorDialog1.Color = Text1.BackColor
        If ColorDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        Text1.BackColor = ColorDialog1.Color
        Exit Sub
L0:
        PR("color:" & Err.Description)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub FocusSameSetDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' If reading fails, the swatch shows the colour the tool already holds.
        On Error Resume Next
        FocusSame_ReadSettings()
        Text1.BackColor = m_gFocusSameColor
    End Sub
End Class
