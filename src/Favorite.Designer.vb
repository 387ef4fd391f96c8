<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Favorite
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Favorite))
        Me.Lv_Item = New System.Windows.Forms.ListView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lbl_stat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btn_add = New System.Windows.Forms.Button()
        Me.btn_del = New System.Windows.Forms.Button()
        Me.btn_edit = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_exec = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cmb_btnSize = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Lbl_Name = New System.Windows.Forms.Label()
        Me.btn_down = New System.Windows.Forms.Button()
        Me.btn_display = New System.Windows.Forms.Button()
        Me.btn_up = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Lbl_NamePrefix = New System.Windows.Forms.Label()
        Me.Lv_Icons = New System.Windows.Forms.ListView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList_Icons = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lv_Item
        '
        Me.Lv_Item.FullRowSelect = True
        Me.Lv_Item.HideSelection = False
        Me.Lv_Item.Location = New System.Drawing.Point(12, 14)
        Me.Lv_Item.MultiSelect = False
        Me.Lv_Item.Name = "Lv_Item"
        Me.Lv_Item.Size = New System.Drawing.Size(496, 391)
        Me.Lv_Item.TabIndex = 4
        Me.Lv_Item.UseCompatibleStateImageBehavior = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_stat})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 408)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(763, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lbl_stat
        '
        Me.lbl_stat.ForeColor = System.Drawing.Color.Firebrick
        Me.lbl_stat.Name = "lbl_stat"
        Me.lbl_stat.Size = New System.Drawing.Size(384, 17)
        Me.lbl_stat.Text = "状态：本收藏夹可收藏 文件夹、各类文件。以及本工作室制作的小工具"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(514, 14)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(241, 390)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(233, 362)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "常用"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btn_add)
        Me.GroupBox2.Controls.Add(Me.btn_del)
        Me.GroupBox2.Controls.Add(Me.btn_edit)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 131)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(204, 223)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "收藏夹管理"
        '
        'btn_add
        '
        Me.btn_add.Image = My.Resources.add
        Me.btn_add.Location = New System.Drawing.Point(37, 35)
        Me.btn_add.Name = "btn_add"
        Me.btn_add.Size = New System.Drawing.Size(125, 38)
        Me.btn_add.TabIndex = 18
        Me.btn_add.Text = " 新建"
        Me.btn_add.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_add.UseVisualStyleBackColor = True
        '
        'btn_del
        '
        Me.btn_del.Image = My.Resources.del
        Me.btn_del.Location = New System.Drawing.Point(37, 148)
        Me.btn_del.Name = "btn_del"
        Me.btn_del.Size = New System.Drawing.Size(125, 38)
        Me.btn_del.TabIndex = 17
        Me.btn_del.Text = " 删除"
        Me.btn_del.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_del.UseVisualStyleBackColor = True
        '
        'btn_edit
        '
        Me.btn_edit.Image = My.Resources.edit
        Me.btn_edit.Location = New System.Drawing.Point(37, 91)
        Me.btn_edit.Name = "btn_edit"
        Me.btn_edit.Size = New System.Drawing.Size(125, 38)
        Me.btn_edit.TabIndex = 19
        Me.btn_edit.Text = " 编辑"
        Me.btn_edit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_edit.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_exec)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(203, 117)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "打开"
        '
        'btn_exec
        '
        Me.btn_exec.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btn_exec.ForeColor = System.Drawing.Color.Black
        Me.btn_exec.Image = My.Resources.exec
        Me.btn_exec.Location = New System.Drawing.Point(37, 41)
        Me.btn_exec.Name = "btn_exec"
        Me.btn_exec.Size = New System.Drawing.Size(124, 38)
        Me.btn_exec.TabIndex = 20
        Me.btn_exec.Text = "打开"
        Me.btn_exec.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_exec.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmb_btnSize)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.Lbl_Name)
        Me.TabPage2.Controls.Add(Me.btn_down)
        Me.TabPage2.Controls.Add(Me.btn_display)
        Me.TabPage2.Controls.Add(Me.btn_up)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Lbl_NamePrefix)
        Me.TabPage2.Controls.Add(Me.Lv_Icons)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(233, 362)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "功能区设置"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmb_btnSize
        '
        Me.cmb_btnSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_btnSize.FormattingEnabled = True
        Me.cmb_btnSize.Location = New System.Drawing.Point(62, 75)
        Me.cmb_btnSize.Name = "cmb_btnSize"
        Me.cmb_btnSize.Size = New System.Drawing.Size(121, 22)
        Me.cmb_btnSize.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 14)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "按钮："
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(62, 315)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(81, 41)
        Me.Button1.TabIndex = 22
        Me.Button1.Text = "全部保存"
        Me.ToolTip1.SetToolTip(Me.Button1, "全部保存，并刷新Excel功能区")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Lbl_Name
        '
        Me.Lbl_Name.AutoSize = True
        Me.Lbl_Name.Location = New System.Drawing.Point(81, 15)
        Me.Lbl_Name.Name = "Lbl_Name"
        Me.Lbl_Name.Size = New System.Drawing.Size(21, 14)
        Me.Lbl_Name.TabIndex = 21
        Me.Lbl_Name.Text = "  "
        '
        'btn_down
        '
        Me.btn_down.BackgroundImage = My.Resources.down
        Me.btn_down.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_down.Location = New System.Drawing.Point(164, 39)
        Me.btn_down.Name = "btn_down"
        Me.btn_down.Size = New System.Drawing.Size(30, 30)
        Me.btn_down.TabIndex = 20
        Me.btn_down.UseVisualStyleBackColor = True
        '
        'btn_display
        '
        Me.btn_display.BackgroundImage = My.Resources.forbin
        Me.btn_display.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_display.Location = New System.Drawing.Point(113, 39)
        Me.btn_display.Name = "btn_display"
        Me.btn_display.Size = New System.Drawing.Size(30, 30)
        Me.btn_display.TabIndex = 19
        Me.btn_display.UseVisualStyleBackColor = True
        '
        'btn_up
        '
        Me.btn_up.BackgroundImage = My.Resources.up
        Me.btn_up.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_up.Location = New System.Drawing.Point(62, 39)
        Me.btn_up.Name = "btn_up"
        Me.btn_up.Size = New System.Drawing.Size(30, 30)
        Me.btn_up.TabIndex = 18
        Me.btn_up.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 14)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "图标："
        '
        'Lbl_NamePrefix
        '
        Me.Lbl_NamePrefix.AutoSize = True
        Me.Lbl_NamePrefix.Location = New System.Drawing.Point(9, 15)
        Me.Lbl_NamePrefix.Name = "Lbl_NamePrefix"
        Me.Lbl_NamePrefix.Size = New System.Drawing.Size(63, 14)
        Me.Lbl_NamePrefix.TabIndex = 16
        Me.Lbl_NamePrefix.Text = "选中项："
        '
        'Lv_Icons
        '
        Me.Lv_Icons.HideSelection = False
        Me.Lv_Icons.Location = New System.Drawing.Point(62, 110)
        Me.Lv_Icons.MultiSelect = False
        Me.Lv_Icons.Name = "Lv_Icons"
        Me.Lv_Icons.Size = New System.Drawing.Size(153, 199)
        Me.Lv_Icons.TabIndex = 15
        Me.Lv_Icons.UseCompatibleStateImageBehavior = False
        Me.Lv_Icons.View = System.Windows.Forms.View.SmallIcon
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 14)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "排序："
        '
        'ImageList_Icons
        '
        Me.ImageList_Icons.ImageStream = CType(resources.GetObject("ImageList_Icons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Icons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Icons.Images.SetKeyName(0, "box.ico")
        '
        'Favorite
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(763, 430)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Lv_Item)
        Me.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Favorite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "收藏夹"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lv_Item As System.Windows.Forms.ListView
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lbl_stat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btn_down As System.Windows.Forms.Button
    Friend WithEvents btn_display As System.Windows.Forms.Button
    Friend WithEvents btn_up As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Lv_Icons As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btn_edit As System.Windows.Forms.Button
    Friend WithEvents btn_add As System.Windows.Forms.Button
    Friend WithEvents btn_del As System.Windows.Forms.Button
    Friend WithEvents btn_exec As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList_Icons As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_Name As System.Windows.Forms.Label
    Friend WithEvents Lbl_NamePrefix As System.Windows.Forms.Label
    Friend WithEvents cmb_btnSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
