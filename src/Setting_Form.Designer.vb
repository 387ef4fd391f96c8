<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setting_Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.p_junzhen = New System.Windows.Forms.Panel()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.p_about = New System.Windows.Forms.Panel()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.lbl = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.p_regular = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btn_saveRegluar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_FastPasteKc = New System.Windows.Forms.TextBox()
        Me.ck_enableUndo = New System.Windows.Forms.CheckBox()
        Me.ck_pasteV = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button_regular = New VelnoMex.Button_Stat()
        Me.Button_about = New VelnoMex.Button_Stat()
        Me.Button_exit = New VelnoMex.Button_Stat()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_junzhen.SuspendLayout()
        Me.p_about.SuspendLayout()
        Me.p_regular.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.LightBlue
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.p_junzhen)
        Me.SplitContainer1.Panel2.Controls.Add(Me.p_about)
        Me.SplitContainer1.Panel2.Controls.Add(Me.p_regular)
        Me.SplitContainer1.Size = New System.Drawing.Size(722, 416)
        Me.SplitContainer1.SplitterDistance = 183
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(179, 423)
        Me.Panel1.TabIndex = 3
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Button_regular)
        Me.FlowLayoutPanel1.Controls.Add(Me.Button_about)
        Me.FlowLayoutPanel1.Controls.Add(Me.Button_exit)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(13, 167)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(5)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(151, 220)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.bran
        Me.PictureBox1.Location = New System.Drawing.Point(23, 25)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(133, 109)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'p_junzhen
        '
        Me.p_junzhen.Controls.Add(Me.TextBox3)
        Me.p_junzhen.Controls.Add(Me.TextBox2)
        Me.p_junzhen.Controls.Add(Me.TextBox1)
        Me.p_junzhen.Controls.Add(Me.Label10)
        Me.p_junzhen.Controls.Add(Me.Label8)
        Me.p_junzhen.Controls.Add(Me.Label9)
        Me.p_junzhen.Location = New System.Drawing.Point(7, 70)
        Me.p_junzhen.Name = "p_junzhen"
        Me.p_junzhen.Size = New System.Drawing.Size(527, 392)
        Me.p_junzhen.TabIndex = 1
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.White
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.ForeColor = System.Drawing.Color.DarkGreen
        Me.TextBox3.Location = New System.Drawing.Point(64, 274)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(342, 45)
        Me.TextBox3.TabIndex = 22
        Me.TextBox3.Text = "我们的联系方式： " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "电话：13900000000  QQ 123456789"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.White
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Location = New System.Drawing.Point(46, 224)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(381, 40)
        Me.TextBox2.TabIndex = 21
        Me.TextBox2.Text = "2. 通过淘宝"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(46, 192)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(342, 25)
        Me.TextBox1.TabIndex = 20
        Me.TextBox1.Text = "1. 支付宝账号 13900000000"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.DimGray
        Me.Label10.Location = New System.Drawing.Point(18, 151)
        Me.Label10.Name = "Label10"
        Me.Label10.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.Label10.Size = New System.Drawing.Size(491, 27)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "捐赠方式"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.DimGray
        Me.Label8.Location = New System.Drawing.Point(18, 31)
        Me.Label8.Name = "Label8"
        Me.Label8.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.Label8.Size = New System.Drawing.Size(491, 27)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "捐赠"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(44, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(293, 12)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "本软件完全免费，但有了您的支持，软件将更加完美。"
        '
        'p_about
        '
        Me.p_about.Controls.Add(Me.TextBox4)
        Me.p_about.Controls.Add(Me.Label5)
        Me.p_about.Controls.Add(Me.Label4)
        Me.p_about.Controls.Add(Me.Button1)
        Me.p_about.Controls.Add(Me.LinkLabel1)
        Me.p_about.Controls.Add(Me.lbl)
        Me.p_about.Controls.Add(Me.Label1)
        Me.p_about.Location = New System.Drawing.Point(101, 12)
        Me.p_about.Name = "p_about"
        Me.p_about.Size = New System.Drawing.Size(527, 392)
        Me.p_about.TabIndex = 2
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.White
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Location = New System.Drawing.Point(44, 238)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(342, 59)
        Me.TextBox4.TabIndex = 21
        Me.TextBox4.Text = "Email: user@mail.example   Cel.: 13900000000   " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "QQ: 123456789   QQ群" & _
            ":987654321"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(20, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.Label5.Size = New System.Drawing.Size(491, 27)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "联系方式"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(20, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.Label4.Size = New System.Drawing.Size(491, 27)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "版本 - 基础版"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(42, 100)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(81, 31)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "检查新版本"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel1.LinkColor = System.Drawing.Color.DarkGreen
        Me.LinkLabel1.Location = New System.Drawing.Point(42, 198)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(209, 12)
        Me.LinkLabel1.TabIndex = 9
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "表格助手工作室主页: www.gridhelper.example"
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Location = New System.Drawing.Point(42, 231)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(0, 12)
        Me.lbl.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(40, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "当前版本："
        '
        'p_regular
        '
        Me.p_regular.Controls.Add(Me.Label7)
        Me.p_regular.Controls.Add(Me.btn_saveRegluar)
        Me.p_regular.Controls.Add(Me.Label3)
        Me.p_regular.Controls.Add(Me.TB_FastPasteKc)
        Me.p_regular.Controls.Add(Me.ck_enableUndo)
        Me.p_regular.Controls.Add(Me.ck_pasteV)
        Me.p_regular.Controls.Add(Me.Label6)
        Me.p_regular.ForeColor = System.Drawing.SystemColors.ControlText
        Me.p_regular.Location = New System.Drawing.Point(27, 31)
        Me.p_regular.Name = "p_regular"
        Me.p_regular.Size = New System.Drawing.Size(527, 392)
        Me.p_regular.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label7.Location = New System.Drawing.Point(53, 209)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(353, 12)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "点击键盘即可设定快捷键。 允许Ctrl、Shift、Alt、F1-F12、1-9"
        '
        'btn_saveRegluar
        '
        Me.btn_saveRegluar.Location = New System.Drawing.Point(36, 338)
        Me.btn_saveRegluar.Name = "btn_saveRegluar"
        Me.btn_saveRegluar.Size = New System.Drawing.Size(71, 35)
        Me.btn_saveRegluar.TabIndex = 17
        Me.btn_saveRegluar.Text = "保存"
        Me.btn_saveRegluar.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(18, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(491, 27)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "撤销功能"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TB_FastPasteKc
        '
        Me.TB_FastPasteKc.Location = New System.Drawing.Point(198, 168)
        Me.TB_FastPasteKc.Name = "TB_FastPasteKc"
        Me.TB_FastPasteKc.Size = New System.Drawing.Size(215, 21)
        Me.TB_FastPasteKc.TabIndex = 16
        '
        'ck_enableUndo
        '
        Me.ck_enableUndo.AutoSize = True
        Me.ck_enableUndo.Location = New System.Drawing.Point(33, 73)
        Me.ck_enableUndo.Name = "ck_enableUndo"
        Me.ck_enableUndo.Size = New System.Drawing.Size(96, 16)
        Me.ck_enableUndo.TabIndex = 0
        Me.ck_enableUndo.Text = "启用撤销功能"
        Me.ck_enableUndo.UseVisualStyleBackColor = True
        '
        'ck_pasteV
        '
        Me.ck_pasteV.AutoSize = True
        Me.ck_pasteV.Location = New System.Drawing.Point(36, 171)
        Me.ck_pasteV.Name = "ck_pasteV"
        Me.ck_pasteV.Size = New System.Drawing.Size(168, 16)
        Me.ck_pasteV.TabIndex = 15
        Me.ck_pasteV.Text = "只粘贴数值，设置快捷键："
        Me.ck_pasteV.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DimGray
        Me.Label6.Location = New System.Drawing.Point(18, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.Label6.Size = New System.Drawing.Size(491, 27)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "快捷键"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button_regular
        '
        Me.Button_regular.EnableHover = True
        Me.Button_regular.Location = New System.Drawing.Point(8, 8)
        Me.Button_regular.Margin = New System.Windows.Forms.Padding(3)
        Me.Button_regular.Name = "Button_regular"
        Me.Button_regular.Size = New System.Drawing.Size(137, 42)
        Me.Button_regular.TabIndex = 1
        Me.Button_regular.Text = "设置"
        Me.Button_regular.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_about
        '
        Me.Button_about.EnableHover = True
        Me.Button_about.Location = New System.Drawing.Point(8, 56)
        Me.Button_about.Margin = New System.Windows.Forms.Padding(3)
        Me.Button_about.Name = "Button_about"
        Me.Button_about.Size = New System.Drawing.Size(137, 42)
        Me.Button_about.TabIndex = 3
        Me.Button_about.Text = "关于"
        Me.Button_about.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_exit
        '
        Me.Button_exit.EnableHover = True
        Me.Button_exit.Location = New System.Drawing.Point(8, 104)
        Me.Button_exit.Margin = New System.Windows.Forms.Padding(3)
        Me.Button_exit.Name = "Button_exit"
        Me.Button_exit.Size = New System.Drawing.Size(137, 42)
        Me.Button_exit.TabIndex = 4
        Me.Button_exit.Text = "退出"
        Me.Button_exit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Setting_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(722, 416)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Setting_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "表格助手 - 设置中心"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_junzhen.ResumeLayout(False)
        Me.p_junzhen.PerformLayout()
        Me.p_about.ResumeLayout(False)
        Me.p_about.PerformLayout()
        Me.p_regular.ResumeLayout(False)
        Me.p_regular.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Button_regular As Button_Stat
    Friend WithEvents Button_about As Button_Stat
    Friend WithEvents p_regular As System.Windows.Forms.Panel
    Friend WithEvents p_about As System.Windows.Forms.Panel
    Friend WithEvents p_junzhen As System.Windows.Forms.Panel
    Friend WithEvents Button_exit As Button_Stat
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ck_enableUndo As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ck_pasteV As System.Windows.Forms.CheckBox
    Friend WithEvents TB_FastPasteKc As System.Windows.Forms.TextBox
    Friend WithEvents btn_saveRegluar As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
End Class
