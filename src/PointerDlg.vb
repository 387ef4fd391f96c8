' Shows and edits the arrow settings kept in PointerTool's shared fields. On load it fills the
' combo boxes with fixed labels, calls PT_ReadSettings, then selects the label that matches each
' stored code and shows the colour as Text1's background. Button2 turns the chosen labels back
' into codes, saves all six values through PT_WriteSettings and closes. Button3 closes without
' saving. The label-to-code pairs in Load and Button2 must stay in step.
Imports VelnoMex.Comm
Imports VelnoMex.PointerTool
Public Class PointerDlg


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStyle.SelectedIndexChanged

    End Sub

    Private Sub PointerDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboStyle.Items.Add("菱形箭头")
        cboStyle.Items.Add("开放形箭头")
        cboStyle.Items.Add("椭圆形箭头")
        cboStyle.Items.Add("无")
        cboStyle.Items.Add("三角形箭头")
        cboLength.Items.Add("短")
        cboLength.Items.Add("长")
        cboWidth.Items.Add("窄")
        cboWidth.Items.Add("宽")
        cboWeight.Items.Add("1")
        cboWeight.Items.Add("2")
        cboTransparency.Items.Add("不透明")
        cboTransparency.Items.Add("透明")
        ' 现在的设置显示
        PT_ReadSettings()
        ' Only codes 1, 2, 3, 5 and 6 have a label; any other code leaves the style box blank.
        Select Case ARROWSTYLE
            Case 1
                cboStyle.Text = "无"
            Case 2
                cboStyle.Text = "三角形箭头"
            Case 3
                cboStyle.Text = "开放形箭头"
            Case 5
                cboStyle.Text = "菱形箭头"
            Case 6
                cboStyle.Text = "椭圆形箭头"
            Case Else
        End Select
        ' Length and width each use only codes 1 and 3, so a stored 2 shows as blank.
        Select Case ARROWLENGTH
            Case 1
                cboLength.Text = "短"
            Case 3
                cboLength.Text = "长"
            Case Else
        End Select
        Select Case ARROWWIDTH
            Case 1
                cboWidth.Text = "窄"
            Case 3
                cboWidth.Text = "宽"
            Case Else
        End Select
        cboWeight.Text = ARROWWEIGHT
        ' Only an exact 0 or 0.5 matches, so a stored 0.25 leaves the box blank.
        Select Case ARROWTRANSPARENCY
            Case 0
                cboTransparency.Text = "不透明"
            Case 0.5
                cboTransparency.Text = "透明"
        End Select
        Text1.BackColor = Long2Color(ARROWCOLOR)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim sStyle, sLength, sWidth, sTransparency As String
        sStyle = cboStyle.Text
        ' Text that matches no label, such as an empty box, changes nothing, so the field keeps
        ' its current value.
        Select Case sStyle
            Case "菱形箭头"
                PointerTool.ARROWSTYLE = 5
            Case "开放形箭头"
                PointerTool.ARROWSTYLE = 3
            Case "椭圆形箭头"
                PointerTool.ARROWSTYLE = 6
            Case "无"
                PointerTool.ARROWSTYLE = 1
            Case "三角形箭头"
                PointerTool.ARROWSTYLE = 2
        End Select
        sLength = cboLength.Text
        Select Case sLength
            Case "短"
                PointerTool.ARROWLENGTH = 1
            Case "长"
                PointerTool.ARROWLENGTH = 3
        End Select
        sWidth = cboWidth.Text
        Select Case sWidth
            Case "窄"
                PointerTool.ARROWWIDTH = 1
            Case "宽"
                PointerTool.ARROWWIDTH = 3
        End Select
        ' Weight is not mapped; the box text is converted implicitly to the field's type.
        PointerTool.ARROWWEIGHT = cboWeight.Text
        sTransparency = cboTransparency.Text
        Select Case sTransparency
            Case "不透明"
                PointerTool.ARROWTRANSPARENCY = 0
            Case "透明"
                PointerTool.ARROWTRANSPARENCY = 0.5
        End Select
        PointerTool.ARROWCOLOR = Color2Long(Text1.BackColor)
        PT_WriteSettings(PointerTool.ARROWLENGTH, PointerTool.ARROWSTYLE, CStr(PointerTool.ARROWWEIGHT), CStr(PointerTool.ARROWWIDTH), PointerTool.ARROWTRANSPARENCY, PointerTool.ARROWCOLOR)
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Error 32755 is treated as a cancelled dialog and ends quietly; other errors are logged
        ' through PR.
        On Error GoTo myerr
        Dim color As Long
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Text1.BackColor = ColorDialog1.Color
            PR("color: " & color)
        End If
        Exit Sub
myerr:
        If Err.Number = 32755 Then
            Exit Sub 'cancel
        End If
        PR("color:" & Err.Description)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The PointerTool fields and the saved settings are left untouched.
        Me.Close()
    End Sub


End Class
