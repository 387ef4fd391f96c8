''' <summary>
''' Dialog for choosing which lines the highlight covers (row, column or both), its color and its
''' drawing mode. On load it fills the controls from the m_HL fields, reading stored settings first
''' only when the highlight is not running. OK checks the choice, stops a running highlight, copies
''' the controls into the m_HL fields, saves them with HL_WriteSettings and restarts the highlight
''' only if it had been running. The color button changes only the swatch, and Cancel closes without
''' saving anything.
''' </summary>
Public Class HightLightDlg

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clearing both boxes would leave nothing to highlight, so the dialog stays open and
        ' nothing is saved or stopped.
        If CheckRow.Checked = False And CheckCol.Checked = False Then
            MSGTT("请至少选中 行/列 中一项！", MsgBoxStyle.OkOnly, "表格助手")
            Exit Sub
        End If

        Dim bRestart As Boolean
        bRestart = HL_IsEnabled()
        ' The stop comes before the m_HL fields are overwritten.
        If bRestart = True Then
            HL_Stop()
        End If

        If CheckRow.Checked = True Then
            m_HL_Row = True
        Else
            m_HL_Row = False
        End If

        If CheckCol.Checked = True Then
            m_HL_Col = True
        Else
            m_HL_Col = False
        End If

        ' Text1 is only a color swatch; its BackColor, set on load or by the color button, is the
        ' color that gets saved.
        m_HL_Color = Text1.BackColor
        If ckMode.Checked = True Then
            m_HL_DrawMode = DrawMode.GDI
        Else
            m_HL_DrawMode = DrawMode.Normal
        End If
        HL_WriteSettings(m_HL_Color, m_HL_DrawMode, m_HL_Row, m_HL_Col)

        If bRestart = True Then
            HL_Start()
        End If


        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error GoTo L0
        If ColorDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        Text1.BackColor = ColorDialog1.Color
        Exit Sub
L0:
        ' Error 32755 ends the handler silently; any other error is reported through PR, and the
        ' swatch keeps its previous color.
        If Err.Number = 32755 Then Exit Sub
        PR("color:" & Err.Description)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Closes without writing settings or touching a running highlight.
        Me.Close()
    End Sub

    Private Sub HightLightDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' If reading fails, the controls show whatever the m_HL fields already hold. While the
        ' spotlight runs they hold the running settings, which HL_Stop still needs.
        On Error Resume Next
        If Not HL_IsEnabled() Then HL_ReadSettings()

        Text1.BackColor = m_HL_Color
        If m_HL_Row = True Then
            CheckRow.Checked = True
        Else
            CheckRow.Checked = False
        End If

        If m_HL_Col = True Then
            CheckCol.Checked = True
        Else
            CheckCol.Checked = False
        End If
        ' Only DrawMode.Normal leaves the box unchecked; any other stored value shows checked and is
        ' saved as DrawMode.GDI on OK.
        If m_HL_DrawMode = DrawMode.Normal Then
            ckMode.Checked = False
        Else
            ckMode.Checked = True
        End If


    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub
End Class
