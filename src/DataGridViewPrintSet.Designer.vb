Partial Class DataGridViewPrintSet
    Inherits System.Windows.Forms.Form

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataGridViewPrintSet))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.R4 = New System.Windows.Forms.RadioButton()
        Me.R3 = New System.Windows.Forms.RadioButton()
        Me.R2 = New System.Windows.Forms.RadioButton()
        Me.R1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.sytm = New System.Windows.Forms.NumericUpDown()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.syfx = New System.Windows.Forms.ComboBox()
        Me.sytext = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.pagemarginb = New System.Windows.Forms.TextBox()
        Me.pagemargint = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.pagemarginr = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.pagemarginl = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.fx = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.papertype = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.drawfooter = New System.Windows.Forms.CheckBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.pageright = New System.Windows.Forms.TextBox()
        Me.pagemiddle = New System.Windows.Forms.TextBox()
        Me.pageleft = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.drawheader = New System.Windows.Forms.CheckBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.pager = New System.Windows.Forms.TextBox()
        Me.pagem = New System.Windows.Forms.TextBox()
        Me.pagel = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.dgvtoprint = New System.Windows.Forms.DataGridView()
        Me.gsf = New System.Windows.Forms.CheckBox()
        Me.bj = New System.Windows.Forms.CheckBox()
        Me.bt = New System.Windows.Forms.CheckBox()
        Me.gd = New System.Windows.Forms.CheckBox()
        Me.kd = New System.Windows.Forms.CheckBox()
        Me.minsize = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.bk = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dq = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gz = New System.Windows.Forms.GroupBox()
        Me.gzjj = New System.Windows.Forms.NumericUpDown()
        Me.lz = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.fl = New System.Windows.Forms.GroupBox()
        Me.ljj = New System.Windows.Forms.NumericUpDown()
        Me.ls = New System.Windows.Forms.ComboBox()
        Me.zh = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.fy = New System.Windows.Forms.GroupBox()
        Me.columns = New System.Windows.Forms.ComboBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pt = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.fys = New System.Windows.Forms.ComboBox()
        Me.zys = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.tabletoprightalign = New System.Windows.Forms.ComboBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.tabletopmiddlealign = New System.Windows.Forms.ComboBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.tabletopleftalign = New System.Windows.Forms.ComboBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.tabler = New System.Windows.Forms.TextBox()
        Me.tablem = New System.Windows.Forms.TextBox()
        Me.tablel = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.tablebottomrightalign = New System.Windows.Forms.ComboBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.tablebottommiddlealign = New System.Windows.Forms.ComboBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.tablebottomleftalign = New System.Windows.Forms.ComboBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.tableright = New System.Windows.Forms.TextBox()
        Me.tablemiddle = New System.Windows.Forms.TextBox()
        Me.tableleft = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.subtitle = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.maintitle = New System.Windows.Forms.TextBox()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.rightb = New System.Windows.Forms.TextBox()
        Me.rightm = New System.Windows.Forms.TextBox()
        Me.rightt = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Cbackcolor = New System.Windows.Forms.CheckBox()
        Me.Cforecolor = New System.Windows.Forms.CheckBox()
        Me.bbackcolor = New System.Windows.Forms.Button()
        Me.jsh = New System.Windows.Forms.Label()
        Me.bforecolor = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.headerfont = New System.Windows.Forms.Label()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.fontshow = New System.Windows.Forms.Label()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.C1 = New System.Windows.Forms.CheckedListBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.columnfont = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.ml = New System.Windows.Forms.ComboBox()
        Me.ldq = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.addrownew = New System.Windows.Forms.CheckBox()
        Me.addrowid = New System.Windows.Forms.CheckBox()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.groupnewpage = New System.Windows.Forms.CheckBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.groupcolumn = New System.Windows.Forms.ComboBox()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.sortd = New System.Windows.Forms.RadioButton()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.sorta = New System.Windows.Forms.RadioButton()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.sortcolumn = New System.Windows.Forms.ComboBox()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.sumalign = New System.Windows.Forms.ComboBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.hzfontshow = New System.Windows.Forms.Label()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.hz = New System.Windows.Forms.CheckedListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.G11 = New System.Windows.Forms.GroupBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        CType(Me.sytm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvtoprint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gz.SuspendLayout()
        CType(Me.gzjj, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fl.SuspendLayout()
        CType(Me.ljj, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fy.SuspendLayout()
        Me.pt.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.G11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.SuspendLayout()
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.Button23)
        Me.GroupBox1.Controls.Add(Me.R4)
        Me.GroupBox1.Controls.Add(Me.R3)
        Me.GroupBox1.Controls.Add(Me.R2)
        Me.GroupBox1.Controls.Add(Me.R1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 365)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(474, 49)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "表格打印样式选择"
        'Button23
        Me.Button23.Location = New System.Drawing.Point(356, 17)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(113, 23)
        Me.Button23.TabIndex = 7
        Me.Button23.Text = "表格线颜色设置"
        Me.Button23.UseVisualStyleBackColor = True
        'R4
        Me.R4.AutoSize = True
        Me.R4.Location = New System.Drawing.Point(264, 20)
        Me.R4.Name = "R4"
        Me.R4.Size = New System.Drawing.Size(83, 16)
        Me.R4.TabIndex = 3
        Me.R4.Text = "工资条打印"
        Me.R4.UseVisualStyleBackColor = True
        'R3
        Me.R3.AutoSize = True
        Me.R3.Location = New System.Drawing.Point(180, 20)
        Me.R3.Name = "R3"
        Me.R3.Size = New System.Drawing.Size(71, 16)
        Me.R3.TabIndex = 2
        Me.R3.Text = "跨页打印"
        Me.R3.UseVisualStyleBackColor = True
        'R2
        Me.R2.AutoSize = True
        Me.R2.Location = New System.Drawing.Point(96, 20)
        Me.R2.Name = "R2"
        Me.R2.Size = New System.Drawing.Size(71, 16)
        Me.R2.TabIndex = 1
        Me.R2.Text = "分栏打印"
        Me.R2.UseVisualStyleBackColor = True
        'R1
        Me.R1.AutoSize = True
        Me.R1.Checked = True
        Me.R1.Location = New System.Drawing.Point(10, 20)
        Me.R1.Name = "R1"
        Me.R1.Size = New System.Drawing.Size(71, 16)
        Me.R1.TabIndex = 0
        Me.R1.TabStop = True
        Me.R1.Text = "普通表格"
        Me.R1.UseVisualStyleBackColor = True
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.GroupBox15)
        Me.GroupBox2.Controls.Add(Me.GroupBox14)
        Me.GroupBox2.Controls.Add(Me.fx)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label46)
        Me.GroupBox2.Controls.Add(Me.papertype)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(474, 246)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "打印页面设置"
        'GroupBox15
        Me.GroupBox15.Controls.Add(Me.sytm)
        Me.GroupBox15.Controls.Add(Me.Button26)
        Me.GroupBox15.Controls.Add(Me.Button27)
        Me.GroupBox15.Controls.Add(Me.syfx)
        Me.GroupBox15.Controls.Add(Me.sytext)
        Me.GroupBox15.Controls.Add(Me.Label53)
        Me.GroupBox15.Controls.Add(Me.Label52)
        Me.GroupBox15.Location = New System.Drawing.Point(7, 102)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(464, 138)
        Me.GroupBox15.TabIndex = 11
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "页面水印打印设置(文字为空表示不打印水印)"
        'sytm
        Me.sytm.Location = New System.Drawing.Point(345, 65)
        Me.sytm.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.sytm.Name = "sytm"
        Me.sytm.Size = New System.Drawing.Size(75, 21)
        Me.sytm.TabIndex = 9
        'Button26
        Me.Button26.Location = New System.Drawing.Point(339, 92)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(98, 29)
        Me.Button26.TabIndex = 10
        Me.Button26.Text = "前景颜色设置"
        Me.Button26.UseVisualStyleBackColor = True
        'Button27
        Me.Button27.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button27.Location = New System.Drawing.Point(232, 92)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(98, 29)
        Me.Button27.TabIndex = 9
        Me.Button27.Text = "字体字号设置"
        Me.Button27.UseVisualStyleBackColor = True
        'syfx
        Me.syfx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.syfx.FormattingEnabled = True
        Me.syfx.Items.AddRange(New Object() {"水平", "垂直"})
        Me.syfx.Location = New System.Drawing.Point(238, 66)
        Me.syfx.Name = "syfx"
        Me.syfx.Size = New System.Drawing.Size(79, 20)
        Me.syfx.TabIndex = 8
        'sytext
        Me.sytext.Location = New System.Drawing.Point(5, 16)
        Me.sytext.Multiline = True
        Me.sytext.Name = "sytext"
        Me.sytext.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.sytext.Size = New System.Drawing.Size(222, 117)
        Me.sytext.TabIndex = 7
        'Label53
        Me.Label53.Location = New System.Drawing.Point(326, 25)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(133, 33)
        Me.Label53.TabIndex = 4
        Me.Label53.Text = "水印透明度(0表示全透明,255表示不透明)："
        'Label52
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(236, 42)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(89, 12)
        Me.Label52.TabIndex = 4
        Me.Label52.Text = "水印打印方向："
        'GroupBox14
        Me.GroupBox14.Controls.Add(Me.pagemarginb)
        Me.GroupBox14.Controls.Add(Me.pagemargint)
        Me.GroupBox14.Controls.Add(Me.Label50)
        Me.GroupBox14.Controls.Add(Me.pagemarginr)
        Me.GroupBox14.Controls.Add(Me.Label49)
        Me.GroupBox14.Controls.Add(Me.pagemarginl)
        Me.GroupBox14.Controls.Add(Me.Label48)
        Me.GroupBox14.Controls.Add(Me.Label47)
        Me.GroupBox14.Location = New System.Drawing.Point(6, 43)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(465, 53)
        Me.GroupBox14.TabIndex = 10
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "页边距(单位为毫米）"
        'pagemarginb
        Me.pagemarginb.Location = New System.Drawing.Point(402, 20)
        Me.pagemarginb.Name = "pagemarginb"
        Me.pagemarginb.Size = New System.Drawing.Size(54, 21)
        Me.pagemarginb.TabIndex = 6
        Me.pagemarginb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'pagemargint
        Me.pagemargint.Location = New System.Drawing.Point(287, 20)
        Me.pagemargint.Name = "pagemargint"
        Me.pagemargint.Size = New System.Drawing.Size(54, 21)
        Me.pagemargint.TabIndex = 5
        Me.pagemargint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label50
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(348, 24)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(53, 12)
        Me.Label50.TabIndex = 3
        Me.Label50.Text = "下边距："
        'pagemarginr
        Me.pagemarginr.Location = New System.Drawing.Point(175, 20)
        Me.pagemarginr.Name = "pagemarginr"
        Me.pagemarginr.Size = New System.Drawing.Size(54, 21)
        Me.pagemarginr.TabIndex = 4
        Me.pagemarginr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label49
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(233, 24)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(53, 12)
        Me.Label49.TabIndex = 3
        Me.Label49.Text = "上边距："
        'pagemarginl
        Me.pagemarginl.Location = New System.Drawing.Point(62, 20)
        Me.pagemarginl.Name = "pagemarginl"
        Me.pagemarginl.Size = New System.Drawing.Size(54, 21)
        Me.pagemarginl.TabIndex = 3
        Me.pagemarginl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label48
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(121, 24)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(53, 12)
        Me.Label48.TabIndex = 3
        Me.Label48.Text = "右边距："
        'Label47
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(8, 24)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(53, 12)
        Me.Label47.TabIndex = 3
        Me.Label47.Text = "左边距："
        'fx
        Me.fx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fx.FormattingEnabled = True
        Me.fx.Items.AddRange(New Object() {"横向", "纵向"})
        Me.fx.Location = New System.Drawing.Point(386, 17)
        Me.fx.Name = "fx"
        Me.fx.Size = New System.Drawing.Size(79, 20)
        Me.fx.TabIndex = 2
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(324, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "打印方向："
        'Label46
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(9, 20)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(65, 12)
        Me.Label46.TabIndex = 3
        Me.Label46.Text = "打印纸张："
        'papertype
        Me.papertype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.papertype.FormattingEnabled = True
        Me.papertype.Location = New System.Drawing.Point(77, 17)
        Me.papertype.Name = "papertype"
        Me.papertype.Size = New System.Drawing.Size(241, 20)
        Me.papertype.TabIndex = 1
        'GroupBox6
        Me.GroupBox6.Controls.Add(Me.drawfooter)
        Me.GroupBox6.Controls.Add(Me.Button20)
        Me.GroupBox6.Controls.Add(Me.Button7)
        Me.GroupBox6.Controls.Add(Me.pageright)
        Me.GroupBox6.Controls.Add(Me.pagemiddle)
        Me.GroupBox6.Controls.Add(Me.pageleft)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Label19)
        Me.GroupBox6.Location = New System.Drawing.Point(7, 169)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(472, 137)
        Me.GroupBox6.TabIndex = 9
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "页脚设置（ [页码] 可表示页码，[总页数] 表示总页数）"
        'drawfooter
        Me.drawfooter.AutoSize = True
        Me.drawfooter.Location = New System.Drawing.Point(6, 110)
        Me.drawfooter.Name = "drawfooter"
        Me.drawfooter.Size = New System.Drawing.Size(168, 16)
        Me.drawfooter.TabIndex = 6
        Me.drawfooter.Text = "在正文与页脚之间打印横线"
        Me.drawfooter.UseVisualStyleBackColor = True
        'Button20
        Me.Button20.Location = New System.Drawing.Point(348, 102)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(117, 30)
        Me.Button20.TabIndex = 10
        Me.Button20.Text = "前景色设置"
        Me.Button20.UseVisualStyleBackColor = True
        'Button7
        Me.Button7.Location = New System.Drawing.Point(190, 102)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(149, 30)
        Me.Button7.TabIndex = 9
        Me.Button7.Text = "字体设置"
        Me.Button7.UseVisualStyleBackColor = True
        'pageright
        Me.pageright.AcceptsReturn = True
        Me.pageright.Location = New System.Drawing.Point(323, 31)
        Me.pageright.Multiline = True
        Me.pageright.Name = "pageright"
        Me.pageright.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.pageright.Size = New System.Drawing.Size(141, 63)
        Me.pageright.TabIndex = 8
        Me.pageright.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'pagemiddle
        Me.pagemiddle.AcceptsReturn = True
        Me.pagemiddle.Location = New System.Drawing.Point(161, 31)
        Me.pagemiddle.Multiline = True
        Me.pagemiddle.Name = "pagemiddle"
        Me.pagemiddle.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.pagemiddle.Size = New System.Drawing.Size(147, 63)
        Me.pagemiddle.TabIndex = 7
        Me.pagemiddle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'pageleft
        Me.pageleft.AcceptsReturn = True
        Me.pageleft.Location = New System.Drawing.Point(5, 31)
        Me.pageleft.Multiline = True
        Me.pageleft.Name = "pageleft"
        Me.pageleft.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.pageleft.Size = New System.Drawing.Size(147, 63)
        Me.pageleft.TabIndex = 6
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(62, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 12)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "左边"
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(210, 13)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 12)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "中间"
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(371, 13)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(29, 12)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "右边"
        'GroupBox7
        Me.GroupBox7.Controls.Add(Me.drawheader)
        Me.GroupBox7.Controls.Add(Me.Button21)
        Me.GroupBox7.Controls.Add(Me.Button8)
        Me.GroupBox7.Controls.Add(Me.pager)
        Me.GroupBox7.Controls.Add(Me.pagem)
        Me.GroupBox7.Controls.Add(Me.pagel)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 12)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(472, 138)
        Me.GroupBox7.TabIndex = 8
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "页眉设置（ [页码] 可表示页码，[总页数] 表示总页数）"
        'drawheader
        Me.drawheader.AutoSize = True
        Me.drawheader.Location = New System.Drawing.Point(7, 110)
        Me.drawheader.Name = "drawheader"
        Me.drawheader.Size = New System.Drawing.Size(168, 16)
        Me.drawheader.TabIndex = 6
        Me.drawheader.Text = "在页眉与正文之间打印横线"
        Me.drawheader.UseVisualStyleBackColor = True
        'Button21
        Me.Button21.Location = New System.Drawing.Point(349, 102)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(117, 30)
        Me.Button21.TabIndex = 5
        Me.Button21.Text = "前景色设置"
        Me.Button21.UseVisualStyleBackColor = True
        'Button8
        Me.Button8.Location = New System.Drawing.Point(190, 102)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(149, 30)
        Me.Button8.TabIndex = 4
        Me.Button8.Text = "字体设置"
        Me.Button8.UseVisualStyleBackColor = True
        'pager
        Me.pager.AcceptsReturn = True
        Me.pager.Location = New System.Drawing.Point(323, 27)
        Me.pager.Multiline = True
        Me.pager.Name = "pager"
        Me.pager.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.pager.Size = New System.Drawing.Size(141, 63)
        Me.pager.TabIndex = 4
        Me.pager.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'pagem
        Me.pagem.AcceptsReturn = True
        Me.pagem.Location = New System.Drawing.Point(161, 27)
        Me.pagem.Multiline = True
        Me.pagem.Name = "pagem"
        Me.pagem.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.pagem.Size = New System.Drawing.Size(147, 63)
        Me.pagem.TabIndex = 2
        Me.pagem.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'pagel
        Me.pagel.AcceptsReturn = True
        Me.pagel.Location = New System.Drawing.Point(5, 27)
        Me.pagel.Multiline = True
        Me.pagel.Name = "pagel"
        Me.pagel.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.pagel.Size = New System.Drawing.Size(147, 63)
        Me.pagel.TabIndex = 1
        'Label20
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(62, 13)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(29, 12)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "左边"
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(210, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(29, 12)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "中间"
        'Label22
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(371, 13)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(29, 12)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "右边"
        'Button3
        Me.Button3.Location = New System.Drawing.Point(17, 497)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(105, 27)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "开始打印预览"
        Me.Button3.UseVisualStyleBackColor = True
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.dgvtoprint)
        Me.GroupBox3.Controls.Add(Me.gsf)
        Me.GroupBox3.Controls.Add(Me.bj)
        Me.GroupBox3.Controls.Add(Me.bt)
        Me.GroupBox3.Controls.Add(Me.gd)
        Me.GroupBox3.Controls.Add(Me.kd)
        Me.GroupBox3.Controls.Add(Me.minsize)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.bk)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.dq)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 258)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(474, 100)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "表格样式设置"
        'dgvtoprint
        Me.dgvtoprint.AllowUserToAddRows = False
        Me.dgvtoprint.AllowUserToDeleteRows = False
        Me.dgvtoprint.AllowUserToOrderColumns = True
        Me.dgvtoprint.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvtoprint.Location = New System.Drawing.Point(29, -34)
        Me.dgvtoprint.Name = "dgvtoprint"
        Me.dgvtoprint.RowTemplate.Height = 23
        Me.dgvtoprint.Size = New System.Drawing.Size(0, 0)
        Me.dgvtoprint.TabIndex = 13
        'gsf
        Me.gsf.AutoSize = True
        Me.gsf.Location = New System.Drawing.Point(328, 74)
        Me.gsf.Name = "gsf"
        Me.gsf.Size = New System.Drawing.Size(132, 16)
        Me.gsf.TabIndex = 17
        Me.gsf.Text = "自动格式化表格高宽"
        Me.gsf.UseVisualStyleBackColor = True
        'bj
        Me.bj.AutoSize = True
        Me.bj.Location = New System.Drawing.Point(156, 74)
        Me.bj.Name = "bj"
        Me.bj.Size = New System.Drawing.Size(156, 16)
        Me.bj.TabIndex = 16
        Me.bj.Text = "打印表格单元格背景颜色"
        Me.bj.UseVisualStyleBackColor = True
        'bt
        Me.bt.AutoSize = True
        Me.bt.Location = New System.Drawing.Point(10, 74)
        Me.bt.Name = "bt"
        Me.bt.Size = New System.Drawing.Size(132, 16)
        Me.bt.TabIndex = 15
        Me.bt.Text = "标题行每页重复打印"
        Me.bt.UseVisualStyleBackColor = True
        'gd
        Me.gd.AutoSize = True
        Me.gd.Location = New System.Drawing.Point(369, 49)
        Me.gd.Name = "gd"
        Me.gd.Size = New System.Drawing.Size(96, 16)
        Me.gd.TabIndex = 14
        Me.gd.Text = "自动调整行高"
        Me.gd.UseVisualStyleBackColor = True
        'kd
        Me.kd.AutoSize = True
        Me.kd.Checked = True
        Me.kd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.kd.Location = New System.Drawing.Point(369, 19)
        Me.kd.Name = "kd"
        Me.kd.Size = New System.Drawing.Size(96, 16)
        Me.kd.TabIndex = 12
        Me.kd.Text = "适合纸张宽度"
        Me.kd.UseVisualStyleBackColor = True
        'minsize
        Me.minsize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.minsize.FormattingEnabled = True
        Me.minsize.Items.AddRange(New Object() {"5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16"})
        Me.minsize.Location = New System.Drawing.Point(279, 47)
        Me.minsize.Name = "minsize"
        Me.minsize.Size = New System.Drawing.Size(79, 20)
        Me.minsize.TabIndex = 13
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(269, 12)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "单元格如果太小打印不下，缩小打印的最小字号："
        'bk
        Me.bk.FormattingEnabled = True
        Me.bk.Items.AddRange(New Object() {"无线", "表格线", "仅横线", "仅竖线"})
        Me.bk.Location = New System.Drawing.Point(279, 17)
        Me.bk.Name = "bk"
        Me.bk.Size = New System.Drawing.Size(79, 20)
        Me.bk.TabIndex = 11
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(191, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 12)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "表格边框样式："
        'dq
        Me.dq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dq.FormattingEnabled = True
        Me.dq.Items.AddRange(New Object() {"居中对齐", "左对齐", "右对齐"})
        Me.dq.Location = New System.Drawing.Point(96, 17)
        Me.dq.Name = "dq"
        Me.dq.Size = New System.Drawing.Size(79, 20)
        Me.dq.TabIndex = 10
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "表格对齐方式："
        'gz
        Me.gz.Controls.Add(Me.gzjj)
        Me.gz.Controls.Add(Me.lz)
        Me.gz.Controls.Add(Me.Label7)
        Me.gz.Location = New System.Drawing.Point(6, 420)
        Me.gz.Name = "gz"
        Me.gz.Size = New System.Drawing.Size(474, 42)
        Me.gz.TabIndex = 5
        Me.gz.TabStop = False
        Me.gz.Text = "特殊参数设置"
        'gzjj
        Me.gzjj.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.gzjj.Location = New System.Drawing.Point(222, 13)
        Me.gzjj.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.gzjj.Name = "gzjj"
        Me.gzjj.Size = New System.Drawing.Size(60, 21)
        Me.gzjj.TabIndex = 4
        Me.gzjj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'lz
        Me.lz.AutoSize = True
        Me.lz.Location = New System.Drawing.Point(302, 15)
        Me.lz.Name = "lz"
        Me.lz.Size = New System.Drawing.Size(138, 16)
        Me.lz.TabIndex = 3
        Me.lz.Text = "打印内容为空或0的列"
        Me.lz.UseVisualStyleBackColor = True
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(215, 12)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "工资条间的间距(以1/100厘米为单位)："
        'fl
        Me.fl.Controls.Add(Me.ljj)
        Me.fl.Controls.Add(Me.ls)
        Me.fl.Controls.Add(Me.zh)
        Me.fl.Controls.Add(Me.Label9)
        Me.fl.Controls.Add(Me.Label8)
        Me.fl.Location = New System.Drawing.Point(6, 423)
        Me.fl.Name = "fl"
        Me.fl.Size = New System.Drawing.Size(474, 42)
        Me.fl.TabIndex = 6
        Me.fl.TabStop = False
        Me.fl.Text = "特殊参数设置"
        'ljj
        Me.ljj.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ljj.Location = New System.Drawing.Point(252, 14)
        Me.ljj.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.ljj.Name = "ljj"
        Me.ljj.Size = New System.Drawing.Size(60, 21)
        Me.ljj.TabIndex = 7
        Me.ljj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'ls
        Me.ls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ls.FormattingEnabled = True
        Me.ls.Items.AddRange(New Object() {"2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.ls.Location = New System.Drawing.Point(69, 14)
        Me.ls.Name = "ls"
        Me.ls.Size = New System.Drawing.Size(53, 20)
        Me.ls.TabIndex = 6
        'zh
        Me.zh.AutoSize = True
        Me.zh.Location = New System.Drawing.Point(321, 16)
        Me.zh.Name = "zh"
        Me.zh.Size = New System.Drawing.Size(144, 16)
        Me.zh.TabIndex = 5
        Me.zh.Text = "最后一页先打印满上边"
        Me.zh.UseVisualStyleBackColor = True
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(128, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "栏间距(1/100厘米)："
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 12)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "每页栏数："
        'fy
        Me.fy.Controls.Add(Me.columns)
        Me.fy.Controls.Add(Me.Label76)
        Me.fy.Controls.Add(Me.Label10)
        Me.fy.Location = New System.Drawing.Point(0, 424)
        Me.fy.Name = "fy"
        Me.fy.Size = New System.Drawing.Size(474, 42)
        Me.fy.TabIndex = 7
        Me.fy.TabStop = False
        Me.fy.Text = "特殊参数设置"
        'columns
        Me.columns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.columns.FormattingEnabled = True
        Me.columns.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.columns.Location = New System.Drawing.Point(178, 14)
        Me.columns.Name = "columns"
        Me.columns.Size = New System.Drawing.Size(64, 20)
        Me.columns.TabIndex = 8
        'Label76
        Me.Label76.Location = New System.Drawing.Point(246, 12)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(222, 24)
        Me.Label76.TabIndex = 7
        Me.Label76.Text = "如果选择了""添加行号""，列数必须比原来的多1列，即此处的列数包含行号列。"
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(173, 12)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "每页需要重复打印的左边列数："
        'pt
        Me.pt.Controls.Add(Me.Label23)
        Me.pt.Location = New System.Drawing.Point(6, 427)
        Me.pt.Name = "pt"
        Me.pt.Size = New System.Drawing.Size(474, 42)
        Me.pt.TabIndex = 9
        Me.pt.TabStop = False
        Me.pt.Text = "特殊参数设置"
        'Label23
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(14, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(185, 12)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "普通表格打印样式无特殊参数设置"
        'TabControl1
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(494, 494)
        Me.TabControl1.TabIndex = 10
        'TabPage1
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.fy)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.gz)
        Me.TabPage1.Controls.Add(Me.pt)
        Me.TabPage1.Controls.Add(Me.fl)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(486, 469)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "基本设置"
        Me.TabPage1.UseVisualStyleBackColor = True
        'TabPage5
        Me.TabPage5.Controls.Add(Me.fys)
        Me.TabPage5.Controls.Add(Me.zys)
        Me.TabPage5.Controls.Add(Me.GroupBox4)
        Me.TabPage5.Controls.Add(Me.GroupBox5)
        Me.TabPage5.Controls.Add(Me.subtitle)
        Me.TabPage5.Controls.Add(Me.Label55)
        Me.TabPage5.Controls.Add(Me.Label2)
        Me.TabPage5.Controls.Add(Me.Label54)
        Me.TabPage5.Controls.Add(Me.Label1)
        Me.TabPage5.Controls.Add(Me.maintitle)
        Me.TabPage5.Controls.Add(Me.Button22)
        Me.TabPage5.Controls.Add(Me.Button1)
        Me.TabPage5.Controls.Add(Me.Button2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 21)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(486, 469)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "打印标题设置"
        Me.TabPage5.UseVisualStyleBackColor = True
        'fys
        Me.fys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fys.FormattingEnabled = True
        Me.fys.Items.AddRange(New Object() {"普通文字", "空心文字", "普通阴影", "空心阴影", "浮雕一", "浮雕二", "块文本"})
        Me.fys.Location = New System.Drawing.Point(394, 118)
        Me.fys.Name = "fys"
        Me.fys.Size = New System.Drawing.Size(82, 20)
        Me.fys.TabIndex = 4
        'zys
        Me.zys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.zys.FormattingEnabled = True
        Me.zys.Items.AddRange(New Object() {"普通文字", "空心文字", "普通阴影", "空心阴影", "浮雕一", "浮雕二", "块文本"})
        Me.zys.Location = New System.Drawing.Point(394, 11)
        Me.zys.Name = "zys"
        Me.zys.Size = New System.Drawing.Size(82, 20)
        Me.zys.TabIndex = 1
        'GroupBox4
        Me.GroupBox4.Controls.Add(Me.tabletoprightalign)
        Me.GroupBox4.Controls.Add(Me.Label72)
        Me.GroupBox4.Controls.Add(Me.tabletopmiddlealign)
        Me.GroupBox4.Controls.Add(Me.Label71)
        Me.GroupBox4.Controls.Add(Me.tabletopleftalign)
        Me.GroupBox4.Controls.Add(Me.Label67)
        Me.GroupBox4.Controls.Add(Me.Button5)
        Me.GroupBox4.Controls.Add(Me.tabler)
        Me.GroupBox4.Controls.Add(Me.tablem)
        Me.GroupBox4.Controls.Add(Me.tablel)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 205)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(472, 123)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "表格页眉,打印在标题后面,表格前面(对工资条打印无效，可多行)"
        'tabletoprightalign
        Me.tabletoprightalign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tabletoprightalign.FormattingEnabled = True
        Me.tabletoprightalign.Items.AddRange(New Object() {"居中对齐", "左对齐", "右对齐"})
        Me.tabletoprightalign.Location = New System.Drawing.Point(387, 97)
        Me.tabletoprightalign.Name = "tabletoprightalign"
        Me.tabletoprightalign.Size = New System.Drawing.Size(79, 20)
        Me.tabletoprightalign.TabIndex = 36
        'Label72
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(324, 101)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(65, 12)
        Me.Label72.TabIndex = 35
        Me.Label72.Text = "对齐方式："
        'tabletopmiddlealign
        Me.tabletopmiddlealign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tabletopmiddlealign.FormattingEnabled = True
        Me.tabletopmiddlealign.Items.AddRange(New Object() {"居中对齐", "左对齐", "右对齐"})
        Me.tabletopmiddlealign.Location = New System.Drawing.Point(225, 97)
        Me.tabletopmiddlealign.Name = "tabletopmiddlealign"
        Me.tabletopmiddlealign.Size = New System.Drawing.Size(79, 20)
        Me.tabletopmiddlealign.TabIndex = 36
        'Label71
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(162, 101)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(65, 12)
        Me.Label71.TabIndex = 35
        Me.Label71.Text = "对齐方式："
        'tabletopleftalign
        Me.tabletopleftalign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tabletopleftalign.FormattingEnabled = True
        Me.tabletopleftalign.Items.AddRange(New Object() {"居中对齐", "左对齐", "右对齐"})
        Me.tabletopleftalign.Location = New System.Drawing.Point(71, 97)
        Me.tabletopleftalign.Name = "tabletopleftalign"
        Me.tabletopleftalign.Size = New System.Drawing.Size(79, 20)
        Me.tabletopleftalign.TabIndex = 36
        'Label67
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(8, 101)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(65, 12)
        Me.Label67.TabIndex = 35
        Me.Label67.Text = "对齐方式："
        'Button5
        Me.Button5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button5.Location = New System.Drawing.Point(90, 14)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(121, 28)
        Me.Button5.TabIndex = 8
        Me.Button5.Text = "表格页眉字体设置"
        Me.Button5.UseVisualStyleBackColor = True
        'tabler
        Me.tabler.AcceptsReturn = True
        Me.tabler.Location = New System.Drawing.Point(323, 45)
        Me.tabler.Multiline = True
        Me.tabler.Name = "tabler"
        Me.tabler.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tabler.Size = New System.Drawing.Size(142, 47)
        Me.tabler.TabIndex = 7
        Me.tabler.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'tablem
        Me.tablem.AcceptsReturn = True
        Me.tablem.Location = New System.Drawing.Point(161, 45)
        Me.tablem.Multiline = True
        Me.tablem.Name = "tablem"
        Me.tablem.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tablem.Size = New System.Drawing.Size(148, 47)
        Me.tablem.TabIndex = 6
        Me.tablem.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'tablel
        Me.tablel.AcceptsReturn = True
        Me.tablel.Location = New System.Drawing.Point(5, 45)
        Me.tablel.Multiline = True
        Me.tablel.Name = "tablel"
        Me.tablel.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tablel.Size = New System.Drawing.Size(148, 47)
        Me.tablel.TabIndex = 5
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(62, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "左边"
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(244, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 12)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "中间"
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(371, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "右边"
        'GroupBox5
        Me.GroupBox5.Controls.Add(Me.tablebottomrightalign)
        Me.GroupBox5.Controls.Add(Me.Label70)
        Me.GroupBox5.Controls.Add(Me.tablebottommiddlealign)
        Me.GroupBox5.Controls.Add(Me.Label69)
        Me.GroupBox5.Controls.Add(Me.tablebottomleftalign)
        Me.GroupBox5.Controls.Add(Me.Label68)
        Me.GroupBox5.Controls.Add(Me.Button6)
        Me.GroupBox5.Controls.Add(Me.tableright)
        Me.GroupBox5.Controls.Add(Me.tablemiddle)
        Me.GroupBox5.Controls.Add(Me.tableleft)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 337)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(472, 124)
        Me.GroupBox5.TabIndex = 14
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "表格页脚,打印在表格最后一页的尾部(对工资条打印无效,分栏打印有的情况无效，可多行)"
        'tablebottomrightalign
        Me.tablebottomrightalign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tablebottomrightalign.FormattingEnabled = True
        Me.tablebottomrightalign.Items.AddRange(New Object() {"居中对齐", "左对齐", "右对齐"})
        Me.tablebottomrightalign.Location = New System.Drawing.Point(387, 98)
        Me.tablebottomrightalign.Name = "tablebottomrightalign"
        Me.tablebottomrightalign.Size = New System.Drawing.Size(79, 20)
        Me.tablebottomrightalign.TabIndex = 38
        'Label70
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(323, 102)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(65, 12)
        Me.Label70.TabIndex = 37
        Me.Label70.Text = "对齐方式："
        'tablebottommiddlealign
        Me.tablebottommiddlealign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tablebottommiddlealign.FormattingEnabled = True
        Me.tablebottommiddlealign.Items.AddRange(New Object() {"居中对齐", "左对齐", "右对齐"})
        Me.tablebottommiddlealign.Location = New System.Drawing.Point(225, 98)
        Me.tablebottommiddlealign.Name = "tablebottommiddlealign"
        Me.tablebottommiddlealign.Size = New System.Drawing.Size(79, 20)
        Me.tablebottommiddlealign.TabIndex = 38
        'Label69
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(161, 102)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(65, 12)
        Me.Label69.TabIndex = 37
        Me.Label69.Text = "对齐方式："
        'tablebottomleftalign
        Me.tablebottomleftalign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tablebottomleftalign.FormattingEnabled = True
        Me.tablebottomleftalign.Items.AddRange(New Object() {"居中对齐", "左对齐", "右对齐"})
        Me.tablebottomleftalign.Location = New System.Drawing.Point(71, 98)
        Me.tablebottomleftalign.Name = "tablebottomleftalign"
        Me.tablebottomleftalign.Size = New System.Drawing.Size(79, 20)
        Me.tablebottomleftalign.TabIndex = 38
        'Label68
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(7, 102)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(65, 12)
        Me.Label68.TabIndex = 37
        Me.Label68.Text = "对齐方式："
        'Button6
        Me.Button6.Location = New System.Drawing.Point(90, 16)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(121, 28)
        Me.Button6.TabIndex = 12
        Me.Button6.Text = "表格页脚字体设置"
        Me.Button6.UseVisualStyleBackColor = True
        'tableright
        Me.tableright.AcceptsReturn = True
        Me.tableright.Location = New System.Drawing.Point(323, 48)
        Me.tableright.Multiline = True
        Me.tableright.Name = "tableright"
        Me.tableright.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tableright.Size = New System.Drawing.Size(142, 47)
        Me.tableright.TabIndex = 11
        Me.tableright.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'tablemiddle
        Me.tablemiddle.AcceptsReturn = True
        Me.tablemiddle.Location = New System.Drawing.Point(161, 48)
        Me.tablemiddle.Multiline = True
        Me.tablemiddle.Name = "tablemiddle"
        Me.tablemiddle.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tablemiddle.Size = New System.Drawing.Size(148, 47)
        Me.tablemiddle.TabIndex = 10
        Me.tablemiddle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'tableleft
        Me.tableleft.AcceptsReturn = True
        Me.tableleft.Location = New System.Drawing.Point(5, 48)
        Me.tableleft.Multiline = True
        Me.tableleft.Name = "tableleft"
        Me.tableleft.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tableleft.Size = New System.Drawing.Size(148, 47)
        Me.tableleft.TabIndex = 9
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(62, 28)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "左边"
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(210, 28)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(29, 12)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "中间"
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(371, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 12)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "右边"
        'subtitle
        Me.subtitle.AcceptsReturn = True
        Me.subtitle.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.subtitle.Location = New System.Drawing.Point(7, 145)
        Me.subtitle.Multiline = True
        Me.subtitle.Name = "subtitle"
        Me.subtitle.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.subtitle.Size = New System.Drawing.Size(470, 54)
        Me.subtitle.TabIndex = 3
        Me.subtitle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label55
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(326, 122)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(65, 12)
        Me.Label55.TabIndex = 10
        Me.Label55.Text = "文字样式："
        'Label2
        Me.Label2.Location = New System.Drawing.Point(10, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(179, 26)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "子标题(同主标题一样，文字中可有换行符）："
        'Label54
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(326, 15)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(65, 12)
        Me.Label54.TabIndex = 10
        Me.Label54.Text = "文字样式："
        'Label1
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 25)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "主标题：(可以多行)"
        'maintitle
        Me.maintitle.AcceptsReturn = True
        Me.maintitle.Font = New System.Drawing.Font("黑体", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.maintitle.Location = New System.Drawing.Point(7, 39)
        Me.maintitle.Multiline = True
        Me.maintitle.Name = "maintitle"
        Me.maintitle.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.maintitle.Size = New System.Drawing.Size(470, 71)
        Me.maintitle.TabIndex = 2
        Me.maintitle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Button22
        Me.Button22.Location = New System.Drawing.Point(212, 6)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(112, 29)
        Me.Button22.TabIndex = 8
        Me.Button22.Text = "默认前景颜色设置"
        Me.Button22.UseVisualStyleBackColor = True
        'Button1
        Me.Button1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button1.Location = New System.Drawing.Point(85, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(124, 29)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "主标题字体字号设置"
        Me.Button1.UseVisualStyleBackColor = True
        'Button2
        Me.Button2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button2.Location = New System.Drawing.Point(195, 113)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(129, 29)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "子标题字体字号设置"
        Me.Button2.UseVisualStyleBackColor = True
        'TabPage2
        Me.TabPage2.Controls.Add(Me.GroupBox16)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(486, 469)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "页眉页脚设置"
        Me.TabPage2.UseVisualStyleBackColor = True
        'GroupBox16
        Me.GroupBox16.Controls.Add(Me.Button28)
        Me.GroupBox16.Controls.Add(Me.Button29)
        Me.GroupBox16.Controls.Add(Me.rightb)
        Me.GroupBox16.Controls.Add(Me.rightm)
        Me.GroupBox16.Controls.Add(Me.rightt)
        Me.GroupBox16.Controls.Add(Me.Label56)
        Me.GroupBox16.Controls.Add(Me.Label57)
        Me.GroupBox16.Controls.Add(Me.Label58)
        Me.GroupBox16.Location = New System.Drawing.Point(8, 321)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(472, 137)
        Me.GroupBox16.TabIndex = 9
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "页边距右边打印内容设置（ [页码] 可表示页码，[总页数] 表示总页数）"
        'Button28
        Me.Button28.Location = New System.Drawing.Point(322, 102)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(144, 30)
        Me.Button28.TabIndex = 15
        Me.Button28.Text = "前景色设置"
        Me.Button28.UseVisualStyleBackColor = True
        'Button29
        Me.Button29.Location = New System.Drawing.Point(144, 102)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(176, 30)
        Me.Button29.TabIndex = 14
        Me.Button29.Text = "字体设置"
        Me.Button29.UseVisualStyleBackColor = True
        'rightb
        Me.rightb.AcceptsReturn = True
        Me.rightb.Location = New System.Drawing.Point(323, 31)
        Me.rightb.Multiline = True
        Me.rightb.Name = "rightb"
        Me.rightb.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.rightb.Size = New System.Drawing.Size(141, 63)
        Me.rightb.TabIndex = 13
        Me.rightb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'rightm
        Me.rightm.AcceptsReturn = True
        Me.rightm.Location = New System.Drawing.Point(161, 31)
        Me.rightm.Multiline = True
        Me.rightm.Name = "rightm"
        Me.rightm.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.rightm.Size = New System.Drawing.Size(147, 63)
        Me.rightm.TabIndex = 12
        Me.rightm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'rightt
        Me.rightt.AcceptsReturn = True
        Me.rightt.Location = New System.Drawing.Point(5, 31)
        Me.rightt.Multiline = True
        Me.rightt.Name = "rightt"
        Me.rightt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.rightt.Size = New System.Drawing.Size(147, 63)
        Me.rightt.TabIndex = 11
        'Label56
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(62, 13)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(29, 12)
        Me.Label56.TabIndex = 2
        Me.Label56.Text = "上边"
        'Label57
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(210, 13)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(29, 12)
        Me.Label57.TabIndex = 1
        Me.Label57.Text = "中间"
        'Label58
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(371, 13)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(29, 12)
        Me.Label58.TabIndex = 0
        Me.Label58.Text = "下边"
        'TabPage3
        Me.TabPage3.Controls.Add(Me.GroupBox17)
        Me.TabPage3.Controls.Add(Me.GroupBox10)
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Controls.Add(Me.C1)
        Me.TabPage3.Controls.Add(Me.Label26)
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Location = New System.Drawing.Point(4, 21)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(486, 469)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "表格打印选项设置"
        Me.TabPage3.UseVisualStyleBackColor = True
        'GroupBox17
        Me.GroupBox17.Controls.Add(Me.Cbackcolor)
        Me.GroupBox17.Controls.Add(Me.Cforecolor)
        Me.GroupBox17.Controls.Add(Me.bbackcolor)
        Me.GroupBox17.Controls.Add(Me.jsh)
        Me.GroupBox17.Controls.Add(Me.bforecolor)
        Me.GroupBox17.Location = New System.Drawing.Point(6, 419)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(474, 46)
        Me.GroupBox17.TabIndex = 29
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "奇数行数据颜色设置(字段名标题算第1行,但此处设置的颜色不影响字段名行)"
        'Cbackcolor
        Me.Cbackcolor.AutoSize = True
        Me.Cbackcolor.Location = New System.Drawing.Point(277, 22)
        Me.Cbackcolor.Name = "Cbackcolor"
        Me.Cbackcolor.Size = New System.Drawing.Size(120, 16)
        Me.Cbackcolor.TabIndex = 28
        Me.Cbackcolor.Text = "与偶数行相同设置"
        Me.Cbackcolor.UseVisualStyleBackColor = True
        'Cforecolor
        Me.Cforecolor.AutoSize = True
        Me.Cforecolor.Location = New System.Drawing.Point(74, 22)
        Me.Cforecolor.Name = "Cforecolor"
        Me.Cforecolor.Size = New System.Drawing.Size(120, 16)
        Me.Cforecolor.TabIndex = 28
        Me.Cforecolor.Text = "与偶数行相同设置"
        Me.Cforecolor.UseVisualStyleBackColor = True
        'bbackcolor
        Me.bbackcolor.Location = New System.Drawing.Point(404, 15)
        Me.bbackcolor.Name = "bbackcolor"
        Me.bbackcolor.Size = New System.Drawing.Size(65, 28)
        Me.bbackcolor.TabIndex = 27
        Me.bbackcolor.Text = "背景颜色"
        Me.bbackcolor.UseVisualStyleBackColor = True
        'jsh
        Me.jsh.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.jsh.Location = New System.Drawing.Point(3, 16)
        Me.jsh.Name = "jsh"
        Me.jsh.Size = New System.Drawing.Size(67, 25)
        Me.jsh.TabIndex = 20
        Me.jsh.Text = "结果预览"
        Me.jsh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'bforecolor
        Me.bforecolor.Location = New System.Drawing.Point(196, 15)
        Me.bforecolor.Name = "bforecolor"
        Me.bforecolor.Size = New System.Drawing.Size(65, 28)
        Me.bforecolor.TabIndex = 26
        Me.bforecolor.Text = "前景颜色"
        Me.bforecolor.UseVisualStyleBackColor = True
        'GroupBox10
        Me.GroupBox10.Controls.Add(Me.Button16)
        Me.GroupBox10.Controls.Add(Me.Button17)
        Me.GroupBox10.Controls.Add(Me.headerfont)
        Me.GroupBox10.Controls.Add(Me.Button11)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 295)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(474, 59)
        Me.GroupBox10.TabIndex = 28
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "表格字段名标题默认设置"
        'Button16
        Me.Button16.Location = New System.Drawing.Point(367, 20)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(101, 30)
        Me.Button16.TabIndex = 29
        Me.Button16.Text = "背景颜色设置"
        Me.Button16.UseVisualStyleBackColor = True
        'Button17
        Me.Button17.Location = New System.Drawing.Point(255, 20)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(101, 30)
        Me.Button17.TabIndex = 28
        Me.Button17.Text = "前景颜色设置"
        Me.Button17.UseVisualStyleBackColor = True
        'headerfont
        Me.headerfont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.headerfont.Location = New System.Drawing.Point(6, 17)
        Me.headerfont.Name = "headerfont"
        Me.headerfont.Size = New System.Drawing.Size(134, 37)
        Me.headerfont.TabIndex = 25
        Me.headerfont.Text = "结果预览"
        Me.headerfont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Button11
        Me.Button11.Location = New System.Drawing.Point(145, 20)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(101, 30)
        Me.Button11.TabIndex = 24
        Me.Button11.Text = "默认字体设置"
        Me.Button11.UseVisualStyleBackColor = True
        'GroupBox8
        Me.GroupBox8.Controls.Add(Me.Button15)
        Me.GroupBox8.Controls.Add(Me.fontshow)
        Me.GroupBox8.Controls.Add(Me.Button14)
        Me.GroupBox8.Controls.Add(Me.Button10)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 356)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(474, 59)
        Me.GroupBox8.TabIndex = 27
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "表格单元格内容默认设置(如果设置了奇数行的数据颜色,则此处设置只影响偶数行)"
        'Button15
        Me.Button15.Location = New System.Drawing.Point(367, 20)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(101, 30)
        Me.Button15.TabIndex = 27
        Me.Button15.Text = "背景颜色设置"
        Me.Button15.UseVisualStyleBackColor = True
        'fontshow
        Me.fontshow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fontshow.Location = New System.Drawing.Point(3, 17)
        Me.fontshow.Name = "fontshow"
        Me.fontshow.Size = New System.Drawing.Size(134, 37)
        Me.fontshow.TabIndex = 20
        Me.fontshow.Text = "结果预览"
        Me.fontshow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Button14
        Me.Button14.Location = New System.Drawing.Point(255, 20)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(101, 30)
        Me.Button14.TabIndex = 26
        Me.Button14.Text = "前景颜色设置"
        Me.Button14.UseVisualStyleBackColor = True
        'Button10
        Me.Button10.Location = New System.Drawing.Point(145, 20)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(101, 30)
        Me.Button10.TabIndex = 19
        Me.Button10.Text = "默认字体设置"
        Me.Button10.UseVisualStyleBackColor = True
        'C1
        Me.C1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C1.FormattingEnabled = True
        Me.C1.HorizontalScrollbar = True
        Me.C1.Location = New System.Drawing.Point(8, 36)
        Me.C1.Name = "C1"
        Me.C1.Size = New System.Drawing.Size(283, 256)
        Me.C1.TabIndex = 18
        'Label26
        Me.Label26.Location = New System.Drawing.Point(12, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(281, 30)
        Me.Label26.TabIndex = 21
        Me.Label26.Text = "要打印的列设置(打勾的表示要打印的，您可进行选择),要选择或取消,需先选中该列,然后再单击."
        'GroupBox9
        Me.GroupBox9.Controls.Add(Me.Button30)
        Me.GroupBox9.Controls.Add(Me.GroupBox13)
        Me.GroupBox9.Controls.Add(Me.Button13)
        Me.GroupBox9.Controls.Add(Me.Button12)
        Me.GroupBox9.Controls.Add(Me.columnfont)
        Me.GroupBox9.Controls.Add(Me.Button9)
        Me.GroupBox9.Controls.Add(Me.ml)
        Me.GroupBox9.Controls.Add(Me.ldq)
        Me.GroupBox9.Controls.Add(Me.Label27)
        Me.GroupBox9.Controls.Add(Me.Label28)
        Me.GroupBox9.Controls.Add(Me.Label24)
        Me.GroupBox9.Location = New System.Drawing.Point(297, 8)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(180, 287)
        Me.GroupBox9.TabIndex = 22
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "当前选中列的列详细设置"
        'Button30
        Me.Button30.Location = New System.Drawing.Point(18, 104)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(144, 28)
        Me.Button30.TabIndex = 26
        Me.Button30.Text = "更改该列标题文本"
        Me.Button30.UseVisualStyleBackColor = True
        'GroupBox13
        Me.GroupBox13.Controls.Add(Me.Button19)
        Me.GroupBox13.Controls.Add(Me.Button18)
        Me.GroupBox13.Location = New System.Drawing.Point(4, 20)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(81, 80)
        Me.GroupBox13.TabIndex = 25
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "列位置调整"
        'Button19
        Me.Button19.Location = New System.Drawing.Point(8, 49)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(61, 23)
        Me.Button19.TabIndex = 1
        Me.Button19.Text = "下移"
        Me.Button19.UseVisualStyleBackColor = True
        'Button18
        Me.Button18.Location = New System.Drawing.Point(8, 20)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(61, 23)
        Me.Button18.TabIndex = 0
        Me.Button18.Text = "上移"
        Me.Button18.UseVisualStyleBackColor = True
        'Button13
        Me.Button13.Location = New System.Drawing.Point(6, 250)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(106, 30)
        Me.Button13.TabIndex = 23
        Me.Button13.Text = "该列默认背景色"
        Me.Button13.UseVisualStyleBackColor = True
        'Button12
        Me.Button12.Location = New System.Drawing.Point(6, 217)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(106, 30)
        Me.Button12.TabIndex = 22
        Me.Button12.Text = "该列默认前景色"
        Me.Button12.UseVisualStyleBackColor = True
        'columnfont
        Me.columnfont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.columnfont.Location = New System.Drawing.Point(9, 136)
        Me.columnfont.Name = "columnfont"
        Me.columnfont.Size = New System.Drawing.Size(161, 39)
        Me.columnfont.TabIndex = 21
        Me.columnfont.Text = "结果预览"
        Me.columnfont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Button9
        Me.Button9.Location = New System.Drawing.Point(6, 185)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(106, 30)
        Me.Button9.TabIndex = 17
        Me.Button9.Text = "该列默认字体"
        Me.Button9.UseVisualStyleBackColor = True
        'ml
        Me.ml.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ml.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ml.FormattingEnabled = True
        Me.ml.Items.AddRange(New Object() {"未设置", "允许", "不允许"})
        Me.ml.Location = New System.Drawing.Point(87, 76)
        Me.ml.Name = "ml"
        Me.ml.Size = New System.Drawing.Size(87, 20)
        Me.ml.TabIndex = 12
        'ldq
        Me.ldq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ldq.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ldq.FormattingEnabled = True
        Me.ldq.Items.AddRange(New Object() {"未设置", "左对齐", "居中对齐", "右对齐"})
        Me.ldq.Location = New System.Drawing.Point(87, 35)
        Me.ldq.Name = "ldq"
        Me.ldq.Size = New System.Drawing.Size(87, 20)
        Me.ldq.TabIndex = 11
        'Label27
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(87, 59)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(89, 12)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "列允许多行打印"
        'Label28
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(87, 18)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(65, 12)
        Me.Label28.TabIndex = 9
        Me.Label28.Text = "列对齐方式"
        'Label24
        Me.Label24.ForeColor = System.Drawing.Color.Red
        Me.Label24.Location = New System.Drawing.Point(113, 182)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(65, 100)
        Me.Label24.TabIndex = 24
        Me.Label24.Text = "只有当基本设置中""打印表格单元格背景颜色""选中，背景颜色设置才有效。"
        'TabPage6
        Me.TabPage6.Controls.Add(Me.GroupBox21)
        Me.TabPage6.Controls.Add(Me.GroupBox20)
        Me.TabPage6.Controls.Add(Me.GroupBox19)
        Me.TabPage6.Location = New System.Drawing.Point(4, 21)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(486, 469)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "分组汇总及排序"
        Me.TabPage6.UseVisualStyleBackColor = True
        'GroupBox21
        Me.GroupBox21.Controls.Add(Me.addrownew)
        Me.GroupBox21.Controls.Add(Me.addrowid)
        Me.GroupBox21.Location = New System.Drawing.Point(228, 369)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(252, 94)
        Me.GroupBox21.TabIndex = 31
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "自动添加行号"
        'addrownew
        Me.addrownew.Location = New System.Drawing.Point(8, 31)
        Me.addrownew.Name = "addrownew"
        Me.addrownew.Size = New System.Drawing.Size(239, 59)
        Me.addrownew.TabIndex = 0
        Me.addrownew.Text = "每组行号从1开始重新编号(仅对分组打印有效，不管分组打印中有没有选中 每组换新页打印 。如果选择了要汇总的列，控件自动生成的汇总行不占行号。)"
        Me.addrownew.UseVisualStyleBackColor = True
        'addrowid
        Me.addrowid.AutoSize = True
        Me.addrowid.Location = New System.Drawing.Point(8, 16)
        Me.addrowid.Name = "addrowid"
        Me.addrowid.Size = New System.Drawing.Size(144, 16)
        Me.addrowid.TabIndex = 0
        Me.addrowid.Text = "在第一列前添加行号列"
        Me.addrowid.UseVisualStyleBackColor = True
        'GroupBox20
        Me.GroupBox20.Controls.Add(Me.GroupBox23)
        Me.GroupBox20.Controls.Add(Me.GroupBox22)
        Me.GroupBox20.Location = New System.Drawing.Point(228, 6)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(252, 358)
        Me.GroupBox20.TabIndex = 31
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "分组及排序设置"
        'GroupBox23
        Me.GroupBox23.Controls.Add(Me.groupnewpage)
        Me.GroupBox23.Controls.Add(Me.Label62)
        Me.GroupBox23.Controls.Add(Me.Label61)
        Me.GroupBox23.Controls.Add(Me.groupcolumn)
        Me.GroupBox23.Location = New System.Drawing.Point(10, 173)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(236, 179)
        Me.GroupBox23.TabIndex = 2
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "分组打印设置"
        'groupnewpage
        Me.groupnewpage.Location = New System.Drawing.Point(8, 37)
        Me.groupnewpage.Name = "groupnewpage"
        Me.groupnewpage.Size = New System.Drawing.Size(214, 33)
        Me.groupnewpage.TabIndex = 2
        Me.groupnewpage.Text = "每组换新页打印（第一组从当前位置开始打印）"
        Me.groupnewpage.UseVisualStyleBackColor = True
        'Label62
        Me.Label62.Location = New System.Drawing.Point(6, 72)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(224, 99)
        Me.Label62.TabIndex = 0
        Me.Label62.Text = "注意：如果您选择了要分组打印的列，且在左边的汇总选择中选择了要汇总的列，则控件在汇总时会自动分组汇总每组的数据并显示在每组的下方，最后一行打印所有数据的汇总数。如果同时选中了""每组换新页打印""的话，每个组换页打印并在最后一行打印该组汇总数，但不会再打印所有数据的汇总数了。"
        'Label61
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(6, 19)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(89, 12)
        Me.Label61.TabIndex = 0
        Me.Label61.Text = "要分组打印的列"
        'groupcolumn
        Me.groupcolumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.groupcolumn.FormattingEnabled = True
        Me.groupcolumn.Location = New System.Drawing.Point(101, 15)
        Me.groupcolumn.Name = "groupcolumn"
        Me.groupcolumn.Size = New System.Drawing.Size(121, 20)
        Me.groupcolumn.TabIndex = 1
        'GroupBox22
        Me.GroupBox22.Controls.Add(Me.sortd)
        Me.GroupBox22.Controls.Add(Me.Label63)
        Me.GroupBox22.Controls.Add(Me.sorta)
        Me.GroupBox22.Controls.Add(Me.Label59)
        Me.GroupBox22.Controls.Add(Me.sortcolumn)
        Me.GroupBox22.Location = New System.Drawing.Point(10, 16)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(236, 153)
        Me.GroupBox22.TabIndex = 2
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "排序设置"
        'sortd
        Me.sortd.AutoSize = True
        Me.sortd.Location = New System.Drawing.Point(111, 37)
        Me.sortd.Name = "sortd"
        Me.sortd.Size = New System.Drawing.Size(71, 16)
        Me.sortd.TabIndex = 2
        Me.sortd.Text = "降序排序"
        Me.sortd.UseVisualStyleBackColor = True
        'Label63
        Me.Label63.Location = New System.Drawing.Point(9, 56)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(220, 92)
        Me.Label63.TabIndex = 0
        Me.Label63.Text = "注意：一般来说，您只有要分组打印时才需要选择要排序的列。另外，建议您在打印前的DataGridView表格中排好序(这里就可以不再选择了)，因为此处的排序总是把列当作文本来排序的，因此，对于数值型、日期型等类型的列，您最好不要在此将其做为要排序列。"
        'sorta
        Me.sorta.AutoSize = True
        Me.sorta.Checked = True
        Me.sorta.Location = New System.Drawing.Point(23, 37)
        Me.sorta.Name = "sorta"
        Me.sorta.Size = New System.Drawing.Size(71, 16)
        Me.sorta.TabIndex = 2
        Me.sorta.TabStop = True
        Me.sorta.Text = "升序排序"
        Me.sorta.UseVisualStyleBackColor = True
        'Label59
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(6, 16)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(65, 12)
        Me.Label59.TabIndex = 0
        Me.Label59.Text = "要排序的列"
        'sortcolumn
        Me.sortcolumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.sortcolumn.FormattingEnabled = True
        Me.sortcolumn.Location = New System.Drawing.Point(101, 14)
        Me.sortcolumn.Name = "sortcolumn"
        Me.sortcolumn.Size = New System.Drawing.Size(121, 20)
        Me.sortcolumn.TabIndex = 1
        'GroupBox19
        Me.GroupBox19.Controls.Add(Me.sumalign)
        Me.GroupBox19.Controls.Add(Me.Label66)
        Me.GroupBox19.Controls.Add(Me.Label64)
        Me.GroupBox19.Controls.Add(Me.Label60)
        Me.GroupBox19.Controls.Add(Me.GroupBox18)
        Me.GroupBox19.Controls.Add(Me.hz)
        Me.GroupBox19.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(216, 457)
        Me.GroupBox19.TabIndex = 30
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "汇总设置"
        'sumalign
        Me.sumalign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.sumalign.FormattingEnabled = True
        Me.sumalign.Items.AddRange(New Object() {"居中对齐", "左对齐", "右对齐"})
        Me.sumalign.Location = New System.Drawing.Point(127, 313)
        Me.sumalign.Name = "sumalign"
        Me.sumalign.Size = New System.Drawing.Size(79, 20)
        Me.sumalign.TabIndex = 32
        'Label66
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(7, 318)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(125, 12)
        Me.Label66.TabIndex = 31
        Me.Label66.Text = "汇总行数字对齐方式："
        'Label64
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(9, 18)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(89, 12)
        Me.Label64.TabIndex = 30
        Me.Label64.Text = "选择要汇总的列"
        'Label60
        Me.Label60.ForeColor = System.Drawing.Color.Red
        Me.Label60.Location = New System.Drawing.Point(2, 259)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(201, 52)
        Me.Label60.TabIndex = 29
        Me.Label60.Text = "请不要把第一个打印列（不一定是此处第一个显示的列）设置为汇总列，因为第1列总是显示""小计""两个字，设置了也是无效的。"
        'GroupBox18
        Me.GroupBox18.Controls.Add(Me.Button33)
        Me.GroupBox18.Controls.Add(Me.hzfontshow)
        Me.GroupBox18.Controls.Add(Me.Button34)
        Me.GroupBox18.Controls.Add(Me.Button35)
        Me.GroupBox18.Location = New System.Drawing.Point(4, 341)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(203, 108)
        Me.GroupBox18.TabIndex = 28
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "汇总行字体及颜色设置"
        'Button33
        Me.Button33.Location = New System.Drawing.Point(128, 73)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(62, 28)
        Me.Button33.TabIndex = 27
        Me.Button33.Text = "背景颜色"
        Me.Button33.UseVisualStyleBackColor = True
        'hzfontshow
        Me.hzfontshow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.hzfontshow.Location = New System.Drawing.Point(5, 17)
        Me.hzfontshow.Name = "hzfontshow"
        Me.hzfontshow.Size = New System.Drawing.Size(192, 53)
        Me.hzfontshow.TabIndex = 20
        Me.hzfontshow.Text = "结果预览"
        Me.hzfontshow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Button34
        Me.Button34.Location = New System.Drawing.Point(61, 73)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(62, 28)
        Me.Button34.TabIndex = 26
        Me.Button34.Text = "前景颜色"
        Me.Button34.UseVisualStyleBackColor = True
        'Button35
        Me.Button35.Location = New System.Drawing.Point(8, 73)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(48, 28)
        Me.Button35.TabIndex = 19
        Me.Button35.Text = "字体"
        Me.Button35.UseVisualStyleBackColor = True
        'hz
        Me.hz.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.hz.FormattingEnabled = True
        Me.hz.HorizontalScrollbar = True
        Me.hz.Location = New System.Drawing.Point(8, 36)
        Me.hz.Name = "hz"
        Me.hz.Size = New System.Drawing.Size(199, 220)
        Me.hz.TabIndex = 23
        'TabPage4
        Me.TabPage4.Controls.Add(Me.GroupBox11)
        Me.TabPage4.Controls.Add(Me.G11)
        Me.TabPage4.Controls.Add(Me.GroupBox12)
        Me.TabPage4.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TabPage4.Location = New System.Drawing.Point(4, 21)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(486, 469)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "说明"
        Me.TabPage4.UseVisualStyleBackColor = True
        'G11
        Me.G11.Controls.Add(Me.Label75)
        Me.G11.Controls.Add(Me.Label73)
        Me.G11.Controls.Add(Me.Label74)
        Me.G11.Location = New System.Drawing.Point(6, 5)
        Me.G11.Name = "G11"
        Me.G11.Size = New System.Drawing.Size(472, 17)
        Me.G11.TabIndex = 3
        Me.G11.TabStop = False
        Me.G11.Text = "注意事项"
        Me.G11.Visible = False
        'Label75
        Me.Label75.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label75.Location = New System.Drawing.Point(7, 400)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(458, 26)
        Me.Label75.TabIndex = 4
        Me.Label75.Text = "DataGridView打印控件4.6版，2011年5月28日修订"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label73
        Me.Label73.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.Red
        Me.Label73.Location = New System.Drawing.Point(7, 119)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(458, 39)
        Me.Label73.TabIndex = 4
        Me.Label73.Text = "请确保DataGridView各列的显示名称没有重名的情况(即不同列的HeaderText属性必须不同)，否则会导致部分功能失效甚至出错。"
        'Label74
        Me.Label74.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label74.ForeColor = System.Drawing.Color.Blue
        Me.Label74.Location = New System.Drawing.Point(8, 32)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(459, 80)
        Me.Label74.TabIndex = 3
        Me.Label74.Text = "控件打印出来的格式(如字体、字号、颜色等）不一定与""表格详细样式设置""中进行的设置完全一样，因为""表格详细样式设置""中的设置是针对整个表格或整列或整行的默认设置（非单个单元格的），如果您对DataGridView的某个单元格单独设置了格" &
    "式的话，该单元格打印出来的结果仍然是为该单元格单独设置的样式。"
        'GroupBox12
        Me.GroupBox12.Controls.Add(Me.Label44)
        Me.GroupBox12.Controls.Add(Me.Label45)
        Me.GroupBox12.Controls.Add(Me.Label33)
        Me.GroupBox12.Controls.Add(Me.Label42)
        Me.GroupBox12.Controls.Add(Me.Label43)
        Me.GroupBox12.Controls.Add(Me.Label30)
        Me.GroupBox12.Controls.Add(Me.Label39)
        Me.GroupBox12.Controls.Add(Me.Label38)
        Me.GroupBox12.Controls.Add(Me.Label35)
        Me.GroupBox12.Controls.Add(Me.Label36)
        Me.GroupBox12.Controls.Add(Me.Label37)
        Me.GroupBox12.Controls.Add(Me.Label32)
        Me.GroupBox12.Controls.Add(Me.Label31)
        Me.GroupBox12.Controls.Add(Me.Label29)
        Me.GroupBox12.Font = New System.Drawing.Font("华文行楷", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox12.ForeColor = System.Drawing.Color.Red
        Me.GroupBox12.Location = New System.Drawing.Point(8, 161)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(471, 298)
        Me.GroupBox12.TabIndex = 1
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "关于本控件"
        Me.GroupBox12.Visible = False
        'Button31
        Me.Button31.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button31.ForeColor = System.Drawing.Color.Black
        Me.Button31.Location = New System.Drawing.Point(8, 400)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(214, 48)
        Me.Button31.TabIndex = 18
        Me.Button31.Text = "将要打印的内容导出为Excel文件"
        Me.Button31.UseVisualStyleBackColor = True
        'Label44
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label44.ForeColor = System.Drawing.Color.Blue
        Me.Label44.Location = New System.Drawing.Point(86, 223)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(59, 12)
        Me.Label44.TabIndex = 17
        Me.Label44.Text = "10000001"
        'Label45
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label45.ForeColor = System.Drawing.Color.Black
        Me.Label45.Location = New System.Drawing.Point(33, 222)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(41, 12)
        Me.Label45.TabIndex = 16
        Me.Label45.Text = "QQ号："
        'Label33
        Me.Label33.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Red
        Me.Label33.Location = New System.Drawing.Point(12, 267)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(447, 19)
        Me.Label33.TabIndex = 15
        Me.Label33.Text = "如果您发现本控件有问题，或有任何建议，请与本人联系，谢谢！"
        'Label42
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.Blue
        Me.Label42.Location = New System.Drawing.Point(86, 244)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(107, 12)
        Me.Label42.TabIndex = 14
        Me.Label42.Text = "author@mail.example"
        'Label43
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(33, 244)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(41, 12)
        Me.Label43.TabIndex = 13
        Me.Label43.Text = "邮箱："
        'Label30
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Blue
        Me.Label30.Location = New System.Drawing.Point(86, 200)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(41, 12)
        Me.Label30.TabIndex = 10
        Me.Label30.Text = "000000"
        'Label39
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(38, 199)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(41, 12)
        Me.Label39.TabIndex = 9
        Me.Label39.Text = "邮编："
        'Label38
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Blue
        Me.Label38.Location = New System.Drawing.Point(86, 176)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(173, 12)
        Me.Label38.TabIndex = 8
        Me.Label38.Text = "示例省 示例市 示例路1号"
        'Label35
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Blue
        Me.Label35.Location = New System.Drawing.Point(86, 152)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(29, 12)
        Me.Label35.TabIndex = 7
        Me.Label35.Text = "张三"
        'Label36
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(38, 175)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(41, 12)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "地址："
        'Label37
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(38, 151)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(41, 12)
        Me.Label37.TabIndex = 5
        Me.Label37.Text = "作者："
        'Label32
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Blue
        Me.Label32.Location = New System.Drawing.Point(86, 128)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(155, 12)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "DataGridView轻松打印4.6版"
        'Label31
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(14, 127)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(65, 12)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "控件名称："
        'Label29
        Me.Label29.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(10, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(449, 101)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = resources.GetString("Label29.Text")
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'GroupBox11
        Me.GroupBox11.Controls.Add(Me.Button31)
        Me.GroupBox11.Controls.Add(Me.Label40)
        Me.GroupBox11.Controls.Add(Me.Label65)
        Me.GroupBox11.Controls.Add(Me.Label41)
        Me.GroupBox11.Controls.Add(Me.Label34)
        Me.GroupBox11.Controls.Add(Me.Label25)
        Me.GroupBox11.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox11.ForeColor = System.Drawing.Color.Red
        Me.GroupBox11.Location = New System.Drawing.Point(6, 5)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(471, 454)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "注意事项"
        'Label65
        Me.Label65.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.ForeColor = System.Drawing.Color.Black
        Me.Label65.Location = New System.Drawing.Point(6, 156)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(458, 30)
        Me.Label65.TabIndex = 2
        Me.Label65.Text = "另外，如果是多表头打印（跨行跨列的复杂表头打印），列标题文本更改对打印无效，而且，您在调整列的打印顺序时，您应当确保只调整同级列标题之间的顺序。"
        'Label34
        Me.Label34.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(6, 206)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(458, 32)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "请确保DataGridView各列的显示名称没有重名的情况(即不同列的HeaderText属性的值必须不同)，否则会导致部分功能失效甚至出错。"
        'Label25
        Me.Label25.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(6, 30)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(459, 56)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "表格打印出来的格式(如字体、字号、颜色等）不一定与""表格打印选项设置""中进行的设置完全一样，因为""表格打印选项设置""中的设置是针对整个表格或整列或整行的默认设置（非单个单元格的设置），如果您对DataGridView的某个单元格单独设置了格式的话，该单元格打印出来的结果仍然是为该单元格单独设置的格式。"
        'Button4
        Me.Button4.Location = New System.Drawing.Point(128, 497)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(63, 27)
        Me.Button4.TabIndex = 11
        Me.Button4.Text = "取消"
        Me.Button4.UseVisualStyleBackColor = True
        'Button24
        Me.Button24.Location = New System.Drawing.Point(203, 497)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(113, 27)
        Me.Button24.TabIndex = 12
        Me.Button24.Text = "保存打印方案..."
        Me.Button24.UseVisualStyleBackColor = True
        'Button25
        Me.Button25.Location = New System.Drawing.Point(317, 497)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(115, 27)
        Me.Button25.TabIndex = 12
        Me.Button25.Text = "读取打印方案..."
        Me.Button25.UseVisualStyleBackColor = True
        'OpenFileDialog1
        Me.OpenFileDialog1.DefaultExt = "fa"
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "打印方案文件(*.fa)|*.fa"
        Me.OpenFileDialog1.Title = "选择要使用的表格打印方案文件"
        'SaveFileDialog1
        Me.SaveFileDialog1.DefaultExt = "fa"
        Me.SaveFileDialog1.Filter = "打印方案文件(*.fa)|*.fa"
        Me.SaveFileDialog1.Title = "选择要保存表格打印方案的文件"
        'CheckBox1
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(14, 529)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(408, 16)
        Me.CheckBox1.TabIndex = 13
        Me.CheckBox1.Text = "保存打印方案时连同表格列详细样式设置一起保存(即保存全部打印参数)"
        Me.CheckBox1.UseVisualStyleBackColor = True
        'Button32
        Me.Button32.Location = New System.Drawing.Point(438, 497)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(46, 27)
        Me.Button32.TabIndex = 11
        Me.Button32.Text = "帮助"
        Me.Button32.UseVisualStyleBackColor = True
        Me.Button32.Visible = False
        'Label40
        Me.Label40.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(5, 103)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(458, 30)
        Me.Label40.TabIndex = 2
        Me.Label40.Text = "如果要打印表格的单元格背景颜色，必须要勾选""基本设置""中的""表格样式设置""中的  打印表格单元格背景颜色 项。"
        'Label41
        Me.Label41.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.Location = New System.Drawing.Point(228, 400)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(233, 50)
        Me.Label41.TabIndex = 2
        Me.Label41.Text = "只导出选中了的需要打印的列，且可以导出""打印标题设置""中的 主标题、表格页眉、表格页脚（左、中、右三项内容以空格进行分隔），但 子标题 不导出。"
        'DataGridViewPrintSet
        Me.AcceptButton = Me.Button3
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 547)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button25)
        Me.Controls.Add(Me.Button24)
        Me.Controls.Add(Me.Button32)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataGridViewPrintSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "表格打印参数设置"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.sytm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.dgvtoprint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gz.ResumeLayout(False)
        Me.gz.PerformLayout()
        CType(Me.gzjj, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fl.ResumeLayout(False)
        Me.fl.PerformLayout()
        CType(Me.ljj, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fy.ResumeLayout(False)
        Me.fy.PerformLayout()
        Me.pt.ResumeLayout(False)
        Me.pt.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.G11.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
