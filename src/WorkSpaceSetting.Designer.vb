<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkSpaceSetting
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
        Me.components = New System.ComponentModel.Container()
        Me.Lv_Class = New System.Windows.Forms.ListView()
        Me.Lv_Fun = New System.Windows.Forms.ListView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_sep = New System.Windows.Forms.Label()
        Me.lbl_rightbar = New System.Windows.Forms.Label()
        Me.cmb_rightbar = New System.Windows.Forms.ComboBox()
        Me.Lbl_Name = New System.Windows.Forms.Label()
        Me.btn_down = New System.Windows.Forms.Button()
        Me.btn_display = New System.Windows.Forms.Button()
        Me.btn_up = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Lbl_NamePrefix = New System.Windows.Forms.Label()
        Me.Lv_Icons = New System.Windows.Forms.ListView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Lbl_stat = New System.Windows.Forms.Label()
        Me.ImageList_Icons = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.picFun = New System.Windows.Forms.PictureBox()
        Me.picClass = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.picFun, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lv_Class
        '
        Me.Lv_Class.FullRowSelect = True
        Me.Lv_Class.HideSelection = False
        Me.Lv_Class.Location = New System.Drawing.Point(21, 20)
        Me.Lv_Class.MultiSelect = False
        Me.Lv_Class.Name = "Lv_Class"
        Me.Lv_Class.Size = New System.Drawing.Size(424, 233)
        Me.Lv_Class.TabIndex = 0
        Me.Lv_Class.UseCompatibleStateImageBehavior = False
        '
        'Lv_Fun
        '
        Me.Lv_Fun.FullRowSelect = True
        Me.Lv_Fun.HideSelection = False
        Me.Lv_Fun.Location = New System.Drawing.Point(21, 268)
        Me.Lv_Fun.MultiSelect = False
        Me.Lv_Fun.Name = "Lv_Fun"
        Me.Lv_Fun.Size = New System.Drawing.Size(424, 272)
        Me.Lv_Fun.TabIndex = 1
        Me.Lv_Fun.UseCompatibleStateImageBehavior = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.lbl_sep)
        Me.GroupBox1.Controls.Add(Me.lbl_rightbar)
        Me.GroupBox1.Controls.Add(Me.cmb_rightbar)
        Me.GroupBox1.Controls.Add(Me.Lbl_Name)
        Me.GroupBox1.Controls.Add(Me.btn_down)
        Me.GroupBox1.Controls.Add(Me.btn_display)
        Me.GroupBox1.Controls.Add(Me.btn_up)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Lbl_NamePrefix)
        Me.GroupBox1.Controls.Add(Me.Lv_Icons)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(487, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(285, 481)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Excel功能区和右键菜单"
        '
        'lbl_sep
        '
        Me.lbl_sep.AutoSize = True
        Me.lbl_sep.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lbl_sep.Location = New System.Drawing.Point(10, 419)
        Me.lbl_sep.Name = "lbl_sep"
        Me.lbl_sep.Size = New System.Drawing.Size(252, 14)
        Me.lbl_sep.TabIndex = 18
        Me.lbl_sep.Text = "___________________________________"
        Me.lbl_sep.Visible = False
        '
        'lbl_rightbar
        '
        Me.lbl_rightbar.AutoSize = True
        Me.lbl_rightbar.ForeColor = System.Drawing.Color.Firebrick
        Me.lbl_rightbar.Location = New System.Drawing.Point(7, 445)
        Me.lbl_rightbar.Name = "lbl_rightbar"
        Me.lbl_rightbar.Size = New System.Drawing.Size(77, 14)
        Me.lbl_rightbar.TabIndex = 17
        Me.lbl_rightbar.Text = "右键菜单："
        Me.ToolTip1.SetToolTip(Me.lbl_rightbar, "最新功能。 右键点击Excel时，弹出的右键菜单设置。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "可把自己的函数加入右键菜单")
        Me.lbl_rightbar.Visible = False
        '
        'cmb_rightbar
        '
        Me.cmb_rightbar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_rightbar.FormattingEnabled = True
        Me.cmb_rightbar.Items.AddRange(New Object() {"不显示", "显示在菜单顶部", "显示在菜单底部"})
        Me.cmb_rightbar.Location = New System.Drawing.Point(90, 440)
        Me.cmb_rightbar.Name = "cmb_rightbar"
        Me.cmb_rightbar.Size = New System.Drawing.Size(137, 22)
        Me.cmb_rightbar.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.cmb_rightbar, "设置本函数在右键菜单的显示方式。只有函数才能设置本项。")
        Me.cmb_rightbar.Visible = False
        '
        'Lbl_Name
        '
        Me.Lbl_Name.AutoSize = True
        Me.Lbl_Name.Location = New System.Drawing.Point(68, 32)
        Me.Lbl_Name.Name = "Lbl_Name"
        Me.Lbl_Name.Size = New System.Drawing.Size(21, 14)
        Me.Lbl_Name.TabIndex = 13
        Me.Lbl_Name.Text = "  "
        '
        'btn_down
        '
        Me.btn_down.BackgroundImage = My.Resources.Resources.down
        Me.btn_down.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_down.Location = New System.Drawing.Point(150, 68)
        Me.btn_down.Name = "btn_down"
        Me.btn_down.Size = New System.Drawing.Size(30, 30)
        Me.btn_down.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.btn_down, "向下移动")
        Me.btn_down.UseVisualStyleBackColor = True
        '
        'btn_display
        '
        Me.btn_display.BackgroundImage = My.Resources.Resources.forbin
        Me.btn_display.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_display.Location = New System.Drawing.Point(106, 68)
        Me.btn_display.Name = "btn_display"
        Me.btn_display.Size = New System.Drawing.Size(30, 30)
        Me.btn_display.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.btn_display, "显示/不显示")
        Me.btn_display.UseVisualStyleBackColor = True
        '
        'btn_up
        '
        Me.btn_up.BackgroundImage = My.Resources.Resources.up
        Me.btn_up.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_up.Location = New System.Drawing.Point(62, 68)
        Me.btn_up.Name = "btn_up"
        Me.btn_up.Size = New System.Drawing.Size(30, 30)
        Me.btn_up.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.btn_up, "向上移动")
        Me.btn_up.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 14)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "图标："
        '
        'Lbl_NamePrefix
        '
        Me.Lbl_NamePrefix.AutoSize = True
        Me.Lbl_NamePrefix.Location = New System.Drawing.Point(7, 32)
        Me.Lbl_NamePrefix.Name = "Lbl_NamePrefix"
        Me.Lbl_NamePrefix.Size = New System.Drawing.Size(63, 14)
        Me.Lbl_NamePrefix.TabIndex = 6
        Me.Lbl_NamePrefix.Text = "选中项："
        '
        'Lv_Icons
        '
        Me.Lv_Icons.HideSelection = False
        Me.Lv_Icons.Location = New System.Drawing.Point(59, 113)
        Me.Lv_Icons.MultiSelect = False
        Me.Lv_Icons.Name = "Lv_Icons"
        Me.Lv_Icons.Size = New System.Drawing.Size(199, 295)
        Me.Lv_Icons.TabIndex = 5
        Me.Lv_Icons.UseCompatibleStateImageBehavior = False
        Me.Lv_Icons.View = System.Windows.Forms.View.SmallIcon
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 14)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "排序："
        '
        'Lbl_stat
        '
        Me.Lbl_stat.AutoSize = True
        Me.Lbl_stat.ForeColor = System.Drawing.Color.Red
        Me.Lbl_stat.Location = New System.Drawing.Point(18, 549)
        Me.Lbl_stat.Name = "Lbl_stat"
        Me.Lbl_stat.Size = New System.Drawing.Size(49, 14)
        Me.Lbl_stat.TabIndex = 3
        Me.Lbl_stat.Text = "状态："
        '
        'ImageList_Icons
        '
        Me.ImageList_Icons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList_Icons.ImageSize = New System.Drawing.Size(20, 20)
        Me.ImageList_Icons.TransparentColor = System.Drawing.Color.Transparent
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(679, 503)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(93, 37)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "不保存退出"
        Me.ToolTip1.SetToolTip(Me.Button1, "放弃所有改动，并退出")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(487, 503)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 37)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "全部保存"
        Me.ToolTip1.SetToolTip(Me.Button2, "保存所有改动，重启Excel即可看到改动。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "请在完成全部设置后，点击本按钮。")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'picFun
        '
        Me.picFun.Image = My.Resources.Resources.arr
        Me.picFun.Location = New System.Drawing.Point(448, 310)
        Me.picFun.Name = "picFun"
        Me.picFun.Size = New System.Drawing.Size(36, 36)
        Me.picFun.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFun.TabIndex = 5
        Me.picFun.TabStop = False
        Me.picFun.Visible = False
        '
        'picClass
        '
        Me.picClass.Image = My.Resources.Resources.arr
        Me.picClass.Location = New System.Drawing.Point(448, 56)
        Me.picClass.Name = "picClass"
        Me.picClass.Size = New System.Drawing.Size(36, 36)
        Me.picClass.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picClass.TabIndex = 4
        Me.picClass.TabStop = False
        '
        'WorkSpaceSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(789, 571)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.picFun)
        Me.Controls.Add(Me.picClass)
        Me.Controls.Add(Me.Lbl_stat)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Lv_Fun)
        Me.Controls.Add(Me.Lv_Class)
        Me.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MaximizeBox = False
        Me.Name = "WorkSpaceSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excel功能区设置"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picFun, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lv_Class As System.Windows.Forms.ListView
    Friend WithEvents Lv_Fun As System.Windows.Forms.ListView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lv_Icons As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_stat As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Lbl_NamePrefix As System.Windows.Forms.Label
    Friend WithEvents picClass As System.Windows.Forms.PictureBox
    Friend WithEvents picFun As System.Windows.Forms.PictureBox
    Friend WithEvents btn_up As System.Windows.Forms.Button
    Friend WithEvents btn_down As System.Windows.Forms.Button
    Friend WithEvents btn_display As System.Windows.Forms.Button
    Friend WithEvents Lbl_Name As System.Windows.Forms.Label
    Friend WithEvents ImageList_Icons As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmb_rightbar As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lbl_rightbar As System.Windows.Forms.Label
    Friend WithEvents lbl_sep As System.Windows.Forms.Label
End Class
