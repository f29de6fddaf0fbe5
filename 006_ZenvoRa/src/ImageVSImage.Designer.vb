Partial Class ImageVSImage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImageVSImage))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton49 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton56 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton55 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox联动 = New System.Windows.Forms.PictureBox()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PanelCam = New System.Windows.Forms.Panel()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.PictureBox保存 = New System.Windows.Forms.PictureBox()
        Me.PictureBox移动 = New System.Windows.Forms.PictureBox()
        Me.PictureBox图形 = New System.Windows.Forms.PictureBox()
        Me.PictureBox画笔1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox画笔2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox透明度 = New System.Windows.Forms.PictureBox()
        Me.PictureBox画笔3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox颜色 = New System.Windows.Forms.PictureBox()
        Me.PictureBox荧光笔 = New System.Windows.Forms.PictureBox()
        Me.PictureBox线型 = New System.Windows.Forms.PictureBox()
        Me.PictureBox橡皮刷 = New System.Windows.Forms.PictureBox()
        Me.PictureBox线宽 = New System.Windows.Forms.PictureBox()
        Me.PictureBox删除 = New System.Windows.Forms.PictureBox()
        Me.Panel线宽 = New System.Windows.Forms.Panel()
        Me.LineWidth6 = New LineWidth.LineWidth()
        Me.LineWidth5 = New LineWidth.LineWidth()
        Me.LineWidth4 = New LineWidth.LineWidth()
        Me.LineWidth3 = New LineWidth.LineWidth()
        Me.LineWidth2 = New LineWidth.LineWidth()
        Me.LineWidth1 = New LineWidth.LineWidth()
        Me.Panel线型 = New System.Windows.Forms.Panel()
        Me.LineType4 = New LineType.LineType()
        Me.LineType3 = New LineType.LineType()
        Me.LineType2 = New LineType.LineType()
        Me.LineType1 = New LineType.LineType()
        Me.Panel图形 = New System.Windows.Forms.Panel()
        Me.PictureBox矩形 = New System.Windows.Forms.PictureBox()
        Me.PictureBox圆形 = New System.Windows.Forms.PictureBox()
        Me.PictureBox三角 = New System.Windows.Forms.PictureBox()
        Me.Panel透明度 = New System.Windows.Forms.Panel()
        Me.Panel_Tran = New System.Windows.Forms.Panel()
        Me.Label_Tran = New System.Windows.Forms.Label()
        Me.VTrackBar1 = New mTrack.vTrackBar()
        Me.Panel颜色 = New System.Windows.Forms.Panel()
        Me.MColor8 = New mColor.mColor()
        Me.MColor7 = New mColor.mColor()
        Me.MColor6 = New mColor.mColor()
        Me.MColor5 = New mColor.mColor()
        Me.MColor4 = New mColor.mColor()
        Me.MColor3 = New mColor.mColor()
        Me.MColor2 = New mColor.mColor()
        Me.MColor1 = New mColor.mColor()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerInit = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer切换 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_check = New System.Windows.Forms.Timer(Me.components)
        Me.Timer画线 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox联动, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel14.SuspendLayout()
        CType(Me.PictureBox保存, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox移动, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox图形, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox画笔1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox画笔2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox透明度, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox画笔3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox颜色, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox荧光笔, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox线型, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox橡皮刷, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox线宽, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox删除, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel线宽.SuspendLayout()
        Me.Panel线型.SuspendLayout()
        Me.Panel图形.SuspendLayout()
        CType(Me.PictureBox矩形, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox圆形, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox三角, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel透明度.SuspendLayout()
        Me.Panel_Tran.SuspendLayout()
        Me.Panel颜色.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripButton6, Me.ToolStripButton7, Me.ToolStripButton8, Me.ToolStripButton49, Me.ToolStripButton56, Me.ToolStripButton55, Me.ToolStripButton9})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 665)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1386, 35)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoToolTip = False
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.AutoToolTip = False
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.AutoToolTip = False
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.AutoToolTip = False
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.AutoToolTip = False
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.AutoToolTip = False
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.AutoToolTip = False
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.AutoToolTip = False
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton49
        '
        Me.ToolStripButton49.AutoToolTip = False
        Me.ToolStripButton49.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton49.Image = CType(resources.GetObject("ToolStripButton49.Image"), System.Drawing.Image)
        Me.ToolStripButton49.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton49.Name = "ToolStripButton49"
        Me.ToolStripButton49.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton56
        '
        Me.ToolStripButton56.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton56.Image = CType(resources.GetObject("ToolStripButton56.Image"), System.Drawing.Image)
        Me.ToolStripButton56.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton56.Name = "ToolStripButton56"
        Me.ToolStripButton56.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton55
        '
        Me.ToolStripButton55.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton55.Image = CType(resources.GetObject("ToolStripButton55.Image"), System.Drawing.Image)
        Me.ToolStripButton55.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton55.Name = "ToolStripButton55"
        Me.ToolStripButton55.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(32, 32)
        '
        'Panel7
        '
        Me.Panel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel7.BackColor = System.Drawing.SystemColors.Control
        Me.Panel7.Controls.Add(Me.PictureBox4)
        Me.Panel7.Controls.Add(Me.PictureBox3)
        Me.Panel7.Controls.Add(Me.PictureBox2)
        Me.Panel7.Controls.Add(Me.PictureBox1)
        Me.Panel7.Controls.Add(Me.PictureBox联动)
        Me.Panel7.Controls.Add(Me.PictureBox13)
        Me.Panel7.Controls.Add(Me.PictureBox12)
        Me.Panel7.Controls.Add(Me.PictureBox10)
        Me.Panel7.Controls.Add(Me.PictureBox9)
        Me.Panel7.Controls.Add(Me.PictureBox8)
        Me.Panel7.Controls.Add(Me.PictureBox7)
        Me.Panel7.Controls.Add(Me.PictureBox6)
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(1384, 38)
        Me.Panel7.TabIndex = 1
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox4.Location = New System.Drawing.Point(788, 3)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox4.TabIndex = 3
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox3.Location = New System.Drawing.Point(751, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox3.TabIndex = 3
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox2.Location = New System.Drawing.Point(714, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Location = New System.Drawing.Point(677, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'PictureBox联动
        '
        Me.PictureBox联动.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox联动.BackgroundImage = CType(resources.GetObject("PictureBox联动.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox联动.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox联动.Location = New System.Drawing.Point(559, 4)
        Me.PictureBox联动.Name = "PictureBox联动"
        Me.PictureBox联动.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox联动.TabIndex = 1
        Me.PictureBox联动.TabStop = False
        '
        'PictureBox13
        '
        Me.PictureBox13.BackgroundImage = CType(resources.GetObject("PictureBox13.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox13.Location = New System.Drawing.Point(1124, 12)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(39, 18)
        Me.PictureBox13.TabIndex = 0
        Me.PictureBox13.TabStop = False
        '
        'PictureBox12
        '
        Me.PictureBox12.BackgroundImage = CType(resources.GetObject("PictureBox12.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox12.Location = New System.Drawing.Point(1095, 12)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(24, 18)
        Me.PictureBox12.TabIndex = 0
        Me.PictureBox12.TabStop = False
        '
        'PictureBox10
        '
        Me.PictureBox10.BackgroundImage = CType(resources.GetObject("PictureBox10.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox10.Location = New System.Drawing.Point(508, 4)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox10.TabIndex = 0
        Me.PictureBox10.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.BackgroundImage = CType(resources.GetObject("PictureBox9.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox9.Location = New System.Drawing.Point(471, 4)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox9.TabIndex = 0
        Me.PictureBox9.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.BackgroundImage = CType(resources.GetObject("PictureBox8.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox8.Location = New System.Drawing.Point(434, 4)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox8.TabIndex = 0
        Me.PictureBox8.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.BackgroundImage = CType(resources.GetObject("PictureBox7.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox7.Location = New System.Drawing.Point(397, 4)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox7.TabIndex = 0
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.BackgroundImage = CType(resources.GetObject("PictureBox6.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox6.Location = New System.Drawing.Point(360, 4)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(31, 31)
        Me.PictureBox6.TabIndex = 0
        Me.PictureBox6.TabStop = False
        '
        'miniToolStrip
        '
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.BackColor = System.Drawing.SystemColors.Control
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.miniToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.miniToolStrip.Size = New System.Drawing.Size(323, 27)
        Me.miniToolStrip.TabIndex = 1
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PanelCam
        '
        Me.PanelCam.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PanelCam.Location = New System.Drawing.Point(1140, 113)
        Me.PanelCam.Name = "PanelCam"
        Me.PanelCam.Size = New System.Drawing.Size(134, 82)
        Me.PanelCam.TabIndex = 2
        Me.PanelCam.Visible = False
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.Transparent
        Me.Panel14.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel14.Controls.Add(Me.PictureBox保存)
        Me.Panel14.Controls.Add(Me.PictureBox移动)
        Me.Panel14.Controls.Add(Me.PictureBox图形)
        Me.Panel14.Controls.Add(Me.PictureBox画笔1)
        Me.Panel14.Controls.Add(Me.PictureBox画笔2)
        Me.Panel14.Controls.Add(Me.PictureBox透明度)
        Me.Panel14.Controls.Add(Me.PictureBox画笔3)
        Me.Panel14.Controls.Add(Me.PictureBox颜色)
        Me.Panel14.Controls.Add(Me.PictureBox荧光笔)
        Me.Panel14.Controls.Add(Me.PictureBox线型)
        Me.Panel14.Controls.Add(Me.PictureBox橡皮刷)
        Me.Panel14.Controls.Add(Me.PictureBox线宽)
        Me.Panel14.Controls.Add(Me.PictureBox删除)
        Me.Panel14.Location = New System.Drawing.Point(890, 148)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(37, 432)
        Me.Panel14.TabIndex = 2
        '
        'PictureBox保存
        '
        Me.PictureBox保存.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox保存.BackgroundImage = CType(resources.GetObject("PictureBox保存.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox保存.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox保存.Location = New System.Drawing.Point(3, 398)
        Me.PictureBox保存.Name = "PictureBox保存"
        Me.PictureBox保存.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox保存.TabIndex = 0
        Me.PictureBox保存.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox保存, "Save")
        '
        'PictureBox移动
        '
        Me.PictureBox移动.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox移动.BackgroundImage = CType(resources.GetObject("PictureBox移动.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox移动.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox移动.Location = New System.Drawing.Point(3, 2)
        Me.PictureBox移动.Name = "PictureBox移动"
        Me.PictureBox移动.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox移动.TabIndex = 2
        Me.PictureBox移动.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox移动, "Move")
        '
        'PictureBox图形
        '
        Me.PictureBox图形.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox图形.BackgroundImage = CType(resources.GetObject("PictureBox图形.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox图形.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox图形.Location = New System.Drawing.Point(3, 365)
        Me.PictureBox图形.Name = "PictureBox图形"
        Me.PictureBox图形.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox图形.TabIndex = 0
        Me.PictureBox图形.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox图形, "Shape")
        '
        'PictureBox画笔1
        '
        Me.PictureBox画笔1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox画笔1.BackgroundImage = CType(resources.GetObject("PictureBox画笔1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox画笔1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox画笔1.Location = New System.Drawing.Point(3, 35)
        Me.PictureBox画笔1.Name = "PictureBox画笔1"
        Me.PictureBox画笔1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox画笔1.TabIndex = 0
        Me.PictureBox画笔1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox画笔1, "Pen")
        '
        'PictureBox画笔2
        '
        Me.PictureBox画笔2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox画笔2.BackgroundImage = CType(resources.GetObject("PictureBox画笔2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox画笔2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox画笔2.Location = New System.Drawing.Point(3, 68)
        Me.PictureBox画笔2.Name = "PictureBox画笔2"
        Me.PictureBox画笔2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox画笔2.TabIndex = 0
        Me.PictureBox画笔2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox画笔2, "Pen")
        '
        'PictureBox透明度
        '
        Me.PictureBox透明度.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox透明度.BackgroundImage = CType(resources.GetObject("PictureBox透明度.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox透明度.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox透明度.Location = New System.Drawing.Point(3, 332)
        Me.PictureBox透明度.Name = "PictureBox透明度"
        Me.PictureBox透明度.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox透明度.TabIndex = 0
        Me.PictureBox透明度.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox透明度, "Alpha")
        '
        'PictureBox画笔3
        '
        Me.PictureBox画笔3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox画笔3.BackgroundImage = CType(resources.GetObject("PictureBox画笔3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox画笔3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox画笔3.Location = New System.Drawing.Point(3, 101)
        Me.PictureBox画笔3.Name = "PictureBox画笔3"
        Me.PictureBox画笔3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox画笔3.TabIndex = 0
        Me.PictureBox画笔3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox画笔3, "Pen")
        '
        'PictureBox颜色
        '
        Me.PictureBox颜色.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox颜色.BackgroundImage = CType(resources.GetObject("PictureBox颜色.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox颜色.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox颜色.Location = New System.Drawing.Point(3, 299)
        Me.PictureBox颜色.Name = "PictureBox颜色"
        Me.PictureBox颜色.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox颜色.TabIndex = 0
        Me.PictureBox颜色.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox颜色, "Color")
        '
        'PictureBox荧光笔
        '
        Me.PictureBox荧光笔.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox荧光笔.BackgroundImage = CType(resources.GetObject("PictureBox荧光笔.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox荧光笔.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox荧光笔.Location = New System.Drawing.Point(3, 134)
        Me.PictureBox荧光笔.Name = "PictureBox荧光笔"
        Me.PictureBox荧光笔.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox荧光笔.TabIndex = 0
        Me.PictureBox荧光笔.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox荧光笔, "Flash")
        '
        'PictureBox线型
        '
        Me.PictureBox线型.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox线型.BackgroundImage = CType(resources.GetObject("PictureBox线型.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox线型.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox线型.Location = New System.Drawing.Point(3, 266)
        Me.PictureBox线型.Name = "PictureBox线型"
        Me.PictureBox线型.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox线型.TabIndex = 0
        Me.PictureBox线型.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox线型, "Line Type")
        '
        'PictureBox橡皮刷
        '
        Me.PictureBox橡皮刷.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox橡皮刷.BackgroundImage = CType(resources.GetObject("PictureBox橡皮刷.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox橡皮刷.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox橡皮刷.Location = New System.Drawing.Point(3, 167)
        Me.PictureBox橡皮刷.Name = "PictureBox橡皮刷"
        Me.PictureBox橡皮刷.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox橡皮刷.TabIndex = 0
        Me.PictureBox橡皮刷.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox橡皮刷, "Eraser")
        '
        'PictureBox线宽
        '
        Me.PictureBox线宽.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox线宽.BackgroundImage = CType(resources.GetObject("PictureBox线宽.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox线宽.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox线宽.Location = New System.Drawing.Point(3, 233)
        Me.PictureBox线宽.Name = "PictureBox线宽"
        Me.PictureBox线宽.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox线宽.TabIndex = 0
        Me.PictureBox线宽.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox线宽, "Line Width")
        '
        'PictureBox删除
        '
        Me.PictureBox删除.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox删除.BackgroundImage = CType(resources.GetObject("PictureBox删除.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox删除.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox删除.Location = New System.Drawing.Point(3, 200)
        Me.PictureBox删除.Name = "PictureBox删除"
        Me.PictureBox删除.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox删除.TabIndex = 0
        Me.PictureBox删除.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox删除, "Delete")
        '
        'Panel线宽
        '
        Me.Panel线宽.BackColor = System.Drawing.Color.LightGray
        Me.Panel线宽.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel线宽.Controls.Add(Me.LineWidth6)
        Me.Panel线宽.Controls.Add(Me.LineWidth5)
        Me.Panel线宽.Controls.Add(Me.LineWidth4)
        Me.Panel线宽.Controls.Add(Me.LineWidth3)
        Me.Panel线宽.Controls.Add(Me.LineWidth2)
        Me.Panel线宽.Controls.Add(Me.LineWidth1)
        Me.Panel线宽.Location = New System.Drawing.Point(1152, 304)
        Me.Panel线宽.Name = "Panel线宽"
        Me.Panel线宽.Size = New System.Drawing.Size(215, 211)
        Me.Panel线宽.TabIndex = 14
        Me.Panel线宽.Visible = False
        '
        'LineWidth6
        '
        Me.LineWidth6.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth6.Location = New System.Drawing.Point(8, 170)
        Me.LineWidth6.Name = "LineWidth6"
        Me.LineWidth6.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth6.TabIndex = 0
        '
        'LineWidth5
        '
        Me.LineWidth5.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth5.Location = New System.Drawing.Point(8, 138)
        Me.LineWidth5.Name = "LineWidth5"
        Me.LineWidth5.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth5.TabIndex = 0
        '
        'LineWidth4
        '
        Me.LineWidth4.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth4.Location = New System.Drawing.Point(8, 106)
        Me.LineWidth4.Name = "LineWidth4"
        Me.LineWidth4.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth4.TabIndex = 0
        '
        'LineWidth3
        '
        Me.LineWidth3.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth3.Location = New System.Drawing.Point(8, 74)
        Me.LineWidth3.Name = "LineWidth3"
        Me.LineWidth3.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth3.TabIndex = 0
        '
        'LineWidth2
        '
        Me.LineWidth2.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth2.Location = New System.Drawing.Point(8, 42)
        Me.LineWidth2.Name = "LineWidth2"
        Me.LineWidth2.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth2.TabIndex = 0
        '
        'LineWidth1
        '
        Me.LineWidth1.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth1.Location = New System.Drawing.Point(8, 10)
        Me.LineWidth1.Name = "LineWidth1"
        Me.LineWidth1.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth1.TabIndex = 0
        '
        'Panel线型
        '
        Me.Panel线型.BackColor = System.Drawing.Color.LightGray
        Me.Panel线型.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel线型.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel线型.Controls.Add(Me.LineType4)
        Me.Panel线型.Controls.Add(Me.LineType3)
        Me.Panel线型.Controls.Add(Me.LineType2)
        Me.Panel线型.Controls.Add(Me.LineType1)
        Me.Panel线型.Location = New System.Drawing.Point(928, 542)
        Me.Panel线型.Name = "Panel线型"
        Me.Panel线型.Size = New System.Drawing.Size(235, 144)
        Me.Panel线型.TabIndex = 17
        Me.Panel线型.Visible = False
        '
        'LineType4
        '
        Me.LineType4.BackColor = System.Drawing.Color.Transparent
        Me.LineType4.Location = New System.Drawing.Point(13, 104)
        Me.LineType4.Name = "LineType4"
        Me.LineType4.Size = New System.Drawing.Size(210, 32)
        Me.LineType4.TabIndex = 1
        '
        'LineType3
        '
        Me.LineType3.BackColor = System.Drawing.Color.Transparent
        Me.LineType3.Location = New System.Drawing.Point(13, 72)
        Me.LineType3.Name = "LineType3"
        Me.LineType3.Size = New System.Drawing.Size(210, 32)
        Me.LineType3.TabIndex = 1
        '
        'LineType2
        '
        Me.LineType2.BackColor = System.Drawing.Color.Transparent
        Me.LineType2.Location = New System.Drawing.Point(13, 40)
        Me.LineType2.Name = "LineType2"
        Me.LineType2.Size = New System.Drawing.Size(210, 32)
        Me.LineType2.TabIndex = 1
        '
        'LineType1
        '
        Me.LineType1.BackColor = System.Drawing.Color.Transparent
        Me.LineType1.Location = New System.Drawing.Point(13, 8)
        Me.LineType1.Name = "LineType1"
        Me.LineType1.Size = New System.Drawing.Size(210, 32)
        Me.LineType1.TabIndex = 1
        '
        'Panel图形
        '
        Me.Panel图形.BackColor = System.Drawing.Color.LightGray
        Me.Panel图形.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel图形.Controls.Add(Me.PictureBox矩形)
        Me.Panel图形.Controls.Add(Me.PictureBox圆形)
        Me.Panel图形.Controls.Add(Me.PictureBox三角)
        Me.Panel图形.Location = New System.Drawing.Point(1229, 587)
        Me.Panel图形.Name = "Panel图形"
        Me.Panel图形.Size = New System.Drawing.Size(122, 48)
        Me.Panel图形.TabIndex = 16
        Me.Panel图形.Visible = False
        '
        'PictureBox矩形
        '
        Me.PictureBox矩形.BackgroundImage = CType(resources.GetObject("PictureBox矩形.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox矩形.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox矩形.Location = New System.Drawing.Point(79, 8)
        Me.PictureBox矩形.Name = "PictureBox矩形"
        Me.PictureBox矩形.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox矩形.TabIndex = 0
        Me.PictureBox矩形.TabStop = False
        '
        'PictureBox圆形
        '
        Me.PictureBox圆形.BackgroundImage = CType(resources.GetObject("PictureBox圆形.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox圆形.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox圆形.Location = New System.Drawing.Point(46, 8)
        Me.PictureBox圆形.Name = "PictureBox圆形"
        Me.PictureBox圆形.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox圆形.TabIndex = 0
        Me.PictureBox圆形.TabStop = False
        '
        'PictureBox三角
        '
        Me.PictureBox三角.BackgroundImage = CType(resources.GetObject("PictureBox三角.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox三角.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox三角.Location = New System.Drawing.Point(13, 8)
        Me.PictureBox三角.Name = "PictureBox三角"
        Me.PictureBox三角.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox三角.TabIndex = 0
        Me.PictureBox三角.TabStop = False
        '
        'Panel透明度
        '
        Me.Panel透明度.BackColor = System.Drawing.Color.LightGray
        Me.Panel透明度.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel透明度.Controls.Add(Me.Panel_Tran)
        Me.Panel透明度.Controls.Add(Me.VTrackBar1)
        Me.Panel透明度.Location = New System.Drawing.Point(1228, 536)
        Me.Panel透明度.Name = "Panel透明度"
        Me.Panel透明度.Size = New System.Drawing.Size(124, 150)
        Me.Panel透明度.TabIndex = 15
        Me.Panel透明度.Visible = False
        '
        'Panel_Tran
        '
        Me.Panel_Tran.BackColor = System.Drawing.Color.Black
        Me.Panel_Tran.Controls.Add(Me.Label_Tran)
        Me.Panel_Tran.Location = New System.Drawing.Point(12, 33)
        Me.Panel_Tran.Name = "Panel_Tran"
        Me.Panel_Tran.Size = New System.Drawing.Size(48, 79)
        Me.Panel_Tran.TabIndex = 3
        '
        'Label_Tran
        '
        Me.Label_Tran.AutoSize = True
        Me.Label_Tran.BackColor = System.Drawing.Color.Transparent
        Me.Label_Tran.ForeColor = System.Drawing.Color.White
        Me.Label_Tran.Location = New System.Drawing.Point(10, 34)
        Me.Label_Tran.Name = "Label_Tran"
        Me.Label_Tran.Size = New System.Drawing.Size(29, 12)
        Me.Label_Tran.TabIndex = 2
        Me.Label_Tran.Text = "100%"
        '
        'VTrackBar1
        '
        Me.VTrackBar1.Location = New System.Drawing.Point(70, 9)
        Me.VTrackBar1.Name = "VTrackBar1"
        Me.VTrackBar1.Size = New System.Drawing.Size(42, 127)
        Me.VTrackBar1.TabIndex = 0
        '
        'Panel颜色
        '
        Me.Panel颜色.BackColor = System.Drawing.Color.LightGray
        Me.Panel颜色.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel颜色.Controls.Add(Me.MColor8)
        Me.Panel颜色.Controls.Add(Me.MColor7)
        Me.Panel颜色.Controls.Add(Me.MColor6)
        Me.Panel颜色.Controls.Add(Me.MColor5)
        Me.Panel颜色.Controls.Add(Me.MColor4)
        Me.Panel颜色.Controls.Add(Me.MColor3)
        Me.Panel颜色.Controls.Add(Me.MColor2)
        Me.Panel颜色.Controls.Add(Me.MColor1)
        Me.Panel颜色.Location = New System.Drawing.Point(1183, 605)
        Me.Panel颜色.Name = "Panel颜色"
        Me.Panel颜色.Size = New System.Drawing.Size(200, 100)
        Me.Panel颜色.TabIndex = 13
        Me.Panel颜色.Visible = False
        '
        'MColor8
        '
        Me.MColor8.BackColor = System.Drawing.Color.Black
        Me.MColor8.Location = New System.Drawing.Point(149, 56)
        Me.MColor8.Name = "MColor8"
        Me.MColor8.Size = New System.Drawing.Size(34, 34)
        Me.MColor8.TabIndex = 0
        '
        'MColor7
        '
        Me.MColor7.BackColor = System.Drawing.Color.Red
        Me.MColor7.Location = New System.Drawing.Point(104, 56)
        Me.MColor7.Name = "MColor7"
        Me.MColor7.Size = New System.Drawing.Size(34, 34)
        Me.MColor7.TabIndex = 0
        '
        'MColor6
        '
        Me.MColor6.BackColor = System.Drawing.Color.LimeGreen
        Me.MColor6.Location = New System.Drawing.Point(59, 56)
        Me.MColor6.Name = "MColor6"
        Me.MColor6.Size = New System.Drawing.Size(34, 34)
        Me.MColor6.TabIndex = 0
        '
        'MColor5
        '
        Me.MColor5.BackColor = System.Drawing.Color.Blue
        Me.MColor5.Location = New System.Drawing.Point(14, 56)
        Me.MColor5.Name = "MColor5"
        Me.MColor5.Size = New System.Drawing.Size(34, 34)
        Me.MColor5.TabIndex = 0
        '
        'MColor4
        '
        Me.MColor4.BackColor = System.Drawing.Color.Cyan
        Me.MColor4.Location = New System.Drawing.Point(149, 10)
        Me.MColor4.Name = "MColor4"
        Me.MColor4.Size = New System.Drawing.Size(34, 34)
        Me.MColor4.TabIndex = 0
        '
        'MColor3
        '
        Me.MColor3.BackColor = System.Drawing.Color.Magenta
        Me.MColor3.Location = New System.Drawing.Point(104, 10)
        Me.MColor3.Name = "MColor3"
        Me.MColor3.Size = New System.Drawing.Size(34, 34)
        Me.MColor3.TabIndex = 0
        '
        'MColor2
        '
        Me.MColor2.BackColor = System.Drawing.Color.Yellow
        Me.MColor2.Location = New System.Drawing.Point(59, 10)
        Me.MColor2.Name = "MColor2"
        Me.MColor2.Size = New System.Drawing.Size(34, 34)
        Me.MColor2.TabIndex = 0
        '
        'MColor1
        '
        Me.MColor1.BackColor = System.Drawing.Color.White
        Me.MColor1.Location = New System.Drawing.Point(14, 10)
        Me.MColor1.Name = "MColor1"
        Me.MColor1.Size = New System.Drawing.Size(34, 34)
        Me.MColor1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.ComboBox2)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(397, 587)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(193, 109)
        Me.Panel1.TabIndex = 18
        Me.Panel1.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(66, 77)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 28)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(50, 45)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(138, 20)
        Me.ComboBox2.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(51, 11)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(137, 20)
        Me.ComboBox1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Size"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Device"
        '
        'Timer切换
        '
        Me.Timer切换.Interval = 200
        '
        'Timer_check
        '
        Me.Timer_check.Interval = 500
        '
        'Timer画线
        '
        Me.Timer画线.Interval = 50
        '
        'ImageVSImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1386, 700)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel14)
        Me.Controls.Add(Me.Panel颜色)
        Me.Controls.Add(Me.Panel线型)
        Me.Controls.Add(Me.Panel线宽)
        Me.Controls.Add(Me.Panel透明度)
        Me.Controls.Add(Me.Panel图形)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.PanelCam)
        Me.Controls.Add(Me.Panel7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ImageVSImage"
        Me.Text = "ImageVSImage"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox联动, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel14.ResumeLayout(False)
        CType(Me.PictureBox保存, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox移动, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox图形, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox画笔1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox画笔2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox透明度, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox画笔3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox颜色, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox荧光笔, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox线型, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox橡皮刷, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox线宽, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox删除, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel线宽.ResumeLayout(False)
        Me.Panel线型.ResumeLayout(False)
        Me.Panel图形.ResumeLayout(False)
        CType(Me.PictureBox矩形, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox圆形, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox三角, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel透明度.ResumeLayout(False)
        Me.Panel_Tran.ResumeLayout(False)
        Me.Panel_Tran.PerformLayout()
        Me.Panel颜色.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
