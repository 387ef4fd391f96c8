<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MacroBox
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lb_Class = New System.Windows.Forms.ListBox
        Me.Lv_Fun = New System.Windows.Forms.ListView
        Me.btn_add = New System.Windows.Forms.Button
        Me.btn_edit = New System.Windows.Forms.Button
        Me.btn_del = New System.Windows.Forms.Button
        Me.btn_class = New System.Windows.Forms.Button
        Me.btn_exec = New System.Windows.Forms.Button
        Me.btn_help = New System.Windows.Forms.Button
        Me.btn_setting = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Lbl_stat = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.Text = "类别："
        '
        'Lb_Class
        '
        Me.Lb_Class.FormattingEnabled = True
        Me.Lb_Class.ItemHeight = 12
        Me.Lb_Class.Location = New System.Drawing.Point(12, 70)
        Me.Lb_Class.Name = "Lb_Class"
        Me.Lb_Class.Size = New System.Drawing.Size(140, 316)
        Me.Lb_Class.TabIndex = 7
        '
        'Lv_Fun
        '
        Me.Lv_Fun.FullRowSelect = True
        Me.Lv_Fun.GridLines = True
        Me.Lv_Fun.HideSelection = False
        Me.Lv_Fun.Location = New System.Drawing.Point(160, 52)
        Me.Lv_Fun.MultiSelect = True
        Me.Lv_Fun.Name = "Lv_Fun"
        Me.Lv_Fun.Size = New System.Drawing.Size(520, 334)
        Me.Lv_Fun.TabIndex = 8
        Me.Lv_Fun.UseCompatibleStateImageBehavior = False
        Me.Lv_Fun.View = System.Windows.Forms.View.Details
        '
        'btn_add
        '
        Me.btn_add.Image = My.Resources.Resources.add
        Me.btn_add.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_add.Location = New System.Drawing.Point(12, 12)
        Me.btn_add.Name = "btn_add"
        Me.btn_add.Size = New System.Drawing.Size(80, 30)
        Me.btn_add.TabIndex = 0
        Me.btn_add.Text = "新建"
        Me.btn_add.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_add.UseVisualStyleBackColor = True
        '
        'btn_edit
        '
        Me.btn_edit.Image = My.Resources.Resources.edit
        Me.btn_edit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_edit.Location = New System.Drawing.Point(98, 12)
        Me.btn_edit.Name = "btn_edit"
        Me.btn_edit.Size = New System.Drawing.Size(80, 30)
        Me.btn_edit.TabIndex = 1
        Me.btn_edit.Text = "编辑"
        Me.btn_edit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_edit.UseVisualStyleBackColor = True
        '
        'btn_del
        '
        Me.btn_del.Image = My.Resources.Resources.del
        Me.btn_del.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_del.Location = New System.Drawing.Point(184, 12)
        Me.btn_del.Name = "btn_del"
        Me.btn_del.Size = New System.Drawing.Size(80, 30)
        Me.btn_del.TabIndex = 2
        Me.btn_del.Text = "删除"
        Me.btn_del.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_del.UseVisualStyleBackColor = True
        '
        'btn_class
        '
        Me.btn_class.Location = New System.Drawing.Point(270, 12)
        Me.btn_class.Name = "btn_class"
        Me.btn_class.Size = New System.Drawing.Size(80, 30)
        Me.btn_class.TabIndex = 3
        Me.btn_class.Text = "修改类别"
        Me.btn_class.UseVisualStyleBackColor = True
        '
        'btn_exec
        '
        Me.btn_exec.Image = My.Resources.Resources.exec
        Me.btn_exec.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_exec.Location = New System.Drawing.Point(356, 12)
        Me.btn_exec.Name = "btn_exec"
        Me.btn_exec.Size = New System.Drawing.Size(80, 30)
        Me.btn_exec.TabIndex = 4
        Me.btn_exec.Text = "运行"
        Me.btn_exec.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_exec.UseVisualStyleBackColor = True
        '
        'btn_help
        '
        Me.btn_help.Location = New System.Drawing.Point(442, 12)
        Me.btn_help.Name = "btn_help"
        Me.btn_help.Size = New System.Drawing.Size(80, 30)
        Me.btn_help.TabIndex = 5
        Me.btn_help.Text = "帮助动画"
        Me.btn_help.UseVisualStyleBackColor = True
        '
        'btn_setting
        '
        Me.btn_setting.Location = New System.Drawing.Point(580, 12)
        Me.btn_setting.Name = "btn_setting"
        Me.btn_setting.Size = New System.Drawing.Size(100, 30)
        Me.btn_setting.TabIndex = 6
        Me.btn_setting.Text = "功能区设置"
        Me.btn_setting.UseVisualStyleBackColor = True
        '
        'Lbl_stat
        '
        Me.Lbl_stat.AutoSize = True
        Me.Lbl_stat.Location = New System.Drawing.Point(12, 396)
        Me.Lbl_stat.Name = "Lbl_stat"
        Me.Lbl_stat.Size = New System.Drawing.Size(41, 12)
        Me.Lbl_stat.Text = "状态："
        '
        'MacroBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(692, 418)
        Me.Controls.Add(Me.Lbl_stat)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Lv_Fun)
        Me.Controls.Add(Me.Lb_Class)
        Me.Controls.Add(Me.btn_setting)
        Me.Controls.Add(Me.btn_help)
        Me.Controls.Add(Me.btn_exec)
        Me.Controls.Add(Me.btn_class)
        Me.Controls.Add(Me.btn_del)
        Me.Controls.Add(Me.btn_edit)
        Me.Controls.Add(Me.btn_add)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MacroBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "宏收纳箱"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lb_Class As System.Windows.Forms.ListBox
    Friend WithEvents Lv_Fun As System.Windows.Forms.ListView
    Friend WithEvents btn_add As System.Windows.Forms.Button
    Friend WithEvents btn_edit As System.Windows.Forms.Button
    Friend WithEvents btn_del As System.Windows.Forms.Button
    Friend WithEvents btn_class As System.Windows.Forms.Button
    Friend WithEvents btn_exec As System.Windows.Forms.Button
    Friend WithEvents btn_help As System.Windows.Forms.Button
    Friend WithEvents btn_setting As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_stat As System.Windows.Forms.Label
End Class
