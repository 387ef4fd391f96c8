<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BasOrFrm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LBtn1 = New VelnoMex.LBtn()
        Me.LBtn2 = New VelnoMex.LBtn()
        Me.SuspendLayout()
        '
        'LBtn1
        '
        Me.LBtn1.BackColor = System.Drawing.Color.Transparent
        Me.LBtn1.BackGroundImage_Hover = My.Resources.Resources.bas_h
        Me.LBtn1.BackGroundImage_Noraml = My.Resources.Resources.bas
        Me.LBtn1.BackGroundImage_Pressed = My.Resources.Resources.bas_p
        Me.LBtn1.Image = My.Resources.Resources.bas
        Me.LBtn1.Location = New System.Drawing.Point(38, 25)
        Me.LBtn1.Name = "LBtn1"
        Me.LBtn1.Size = New System.Drawing.Size(100, 100)
        Me.LBtn1.TabIndex = 0
        '
        'LBtn2
        '
        Me.LBtn2.BackColor = System.Drawing.Color.Transparent
        Me.LBtn2.BackGroundImage_Hover = My.Resources.Resources.frm_h
        Me.LBtn2.BackGroundImage_Noraml = My.Resources.Resources.frm
        Me.LBtn2.BackGroundImage_Pressed = My.Resources.Resources.frm_p
        Me.LBtn2.Image = My.Resources.Resources.frm
        Me.LBtn2.Location = New System.Drawing.Point(169, 25)
        Me.LBtn2.Name = "LBtn2"
        Me.LBtn2.Size = New System.Drawing.Size(100, 100)
        Me.LBtn2.TabIndex = 1
        '
        'BasOrFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(301, 151)
        Me.Controls.Add(Me.LBtn2)
        Me.Controls.Add(Me.LBtn1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BasOrFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "请选择"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBtn1 As VelnoMex.LBtn
    Friend WithEvents LBtn2 As VelnoMex.LBtn
End Class
