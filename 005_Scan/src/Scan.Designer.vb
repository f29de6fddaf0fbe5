Partial Class Scan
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

    Private rora As Integer = 0
    Private goflag As Boolean = True
    Private goflag2 As Boolean = True

    Public 临时文字 As String = ""
    Public 临时文字时间 As Integer = 0      '提示语临时文字停留时间
    Dim 绘图模式 As Integer = 0             '0:平移
    Dim 翻转角度 As Integer = 0
    Dim 左键按下 As Boolean = False
    Dim changcount As Integer = 0
    Dim changcount2 As Integer = 0

    Public Sub New()
        KeyPreview = True
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Scan))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Button主图像设置 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.删除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.复制ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.重命名ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.属性ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton退出全屏 = New System.Windows.Forms.ToolStripButton()
        Me.Timer连拍 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Timer_CheckDev = New System.Windows.Forms.Timer(Me.components)
        Me.Button12 = New System.Windows.Forms.Button()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton左旋1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton右旋1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton缩小1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton放大1 = New System.Windows.Forms.ToolStripButton()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CheckBox水平 = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CheckBox垂直 = New System.Windows.Forms.CheckBox()
        Me.CheckBox图像合并 = New System.Windows.Forms.CheckBox()
        Me.TextBox文件目录 = New System.Windows.Forms.TextBox()
        Me.Button连拍 = New System.Windows.Forms.Button()
        Me.Button退出 = New System.Windows.Forms.Button()
        Me.Button定时连拍 = New System.Windows.Forms.Button()
        Me.Button主头拍照 = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton裁剪 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton左旋 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton右旋 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton适合大小 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton缩小 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton放大 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton实际像素 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton全屏 = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Button命名规则 = New System.Windows.Forms.Button()
        Me.Button浏览 = New System.Windows.Forms.Button()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Button打印 = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.CheckBox打开副摄像头 = New System.Windows.Forms.CheckBox()
        Me.Button副头拍照 = New System.Windows.Forms.Button()
        Me.ComboBox副头分辨率 = New System.Windows.Forms.ComboBox()
        Me.CheckBox与主画合并 = New System.Windows.Forms.CheckBox()
        Me.ComboBox副摄像头 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton多图 = New System.Windows.Forms.RadioButton()
        Me.RadioButton单图 = New System.Windows.Forms.RadioButton()
        Me.CheckBox自动纠偏 = New System.Windows.Forms.CheckBox()
        Me.ComboBox主头分辨率 = New System.Windows.Forms.ComboBox()
        Me.ComboBox主摄像头 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label图像质量 = New System.Windows.Forms.Label()
        Me.TrackBar图像质量 = New System.Windows.Forms.TrackBar()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Button副头设置 = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CheckBox保留素材 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button默认 = New System.Windows.Forms.Button()
        Me.CheckBox自动曝光 = New System.Windows.Forms.CheckBox()
        Me.Label曝光 = New System.Windows.Forms.Label()
        Me.Label亮度 = New System.Windows.Forms.Label()
        Me.TrackBar曝光 = New System.Windows.Forms.TrackBar()
        Me.TrackBar亮度 = New System.Windows.Forms.TrackBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.RadioButton缩放 = New System.Windows.Forms.RadioButton()
        Me.RadioButton原比例 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ComboBox颜色格式 = New System.Windows.Forms.ComboBox()
        Me.ComboBox文件类型 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Button配水印 = New System.Windows.Forms.Button()
        Me.CheckBox打水印 = New System.Windows.Forms.CheckBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.ButtonPDF = New System.Windows.Forms.Button()
        Me.ButtonTIF = New System.Windows.Forms.Button()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClose = New System.Windows.Forms.Timer(Me.components)
        Me.Timer智能连拍 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer图像合并 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2切换 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3切换 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox5.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.Panel8.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.TrackBar图像质量, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.TrackBar曝光, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar亮度, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Dir"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button主图像设置)
        Me.GroupBox5.Location = New System.Drawing.Point(7, 278)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(105, 52)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Device one"
        '
        'Button主图像设置
        '
        Me.Button主图像设置.Location = New System.Drawing.Point(9, 18)
        Me.Button主图像设置.Name = "Button主图像设置"
        Me.Button主图像设置.Size = New System.Drawing.Size(89, 28)
        Me.Button主图像设置.TabIndex = 0
        Me.Button主图像设置.Text = "ImageSet"
        Me.Button主图像设置.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.LabelEdit = True
        Me.ListView1.LargeImageList = Me.ImageList1
        Me.ListView1.Location = New System.Drawing.Point(3, 5)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(165, 620)
        Me.ListView1.TabIndex = 7
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.删除ToolStripMenuItem, Me.打开ToolStripMenuItem, Me.复制ToolStripMenuItem, Me.ToolStripMenuItem2, Me.ToolStripMenuItem1, Me.重命名ToolStripMenuItem, Me.ToolStripSeparator1, Me.属性ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(162, 164)
        '
        '删除ToolStripMenuItem
        '
        Me.删除ToolStripMenuItem.Name = "删除ToolStripMenuItem"
        Me.删除ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.删除ToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.删除ToolStripMenuItem.Text = "删除"
        '
        '打开ToolStripMenuItem
        '
        Me.打开ToolStripMenuItem.Name = "打开ToolStripMenuItem"
        Me.打开ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.打开ToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.打开ToolStripMenuItem.Text = "打开"
        '
        '复制ToolStripMenuItem
        '
        Me.复制ToolStripMenuItem.Name = "复制ToolStripMenuItem"
        Me.复制ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.复制ToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.复制ToolStripMenuItem.Text = "复制"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(161, 22)
        Me.ToolStripMenuItem2.Text = "打印预览"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(161, 22)
        Me.ToolStripMenuItem1.Text = "打印"
        '
        '重命名ToolStripMenuItem
        '
        Me.重命名ToolStripMenuItem.Name = "重命名ToolStripMenuItem"
        Me.重命名ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.重命名ToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.重命名ToolStripMenuItem.Text = "重命名"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(158, 6)
        '
        '属性ToolStripMenuItem
        '
        Me.属性ToolStripMenuItem.Name = "属性ToolStripMenuItem"
        Me.属性ToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.属性ToolStripMenuItem.Text = "属性"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(100, 75)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton退出全屏})
        Me.ToolStrip3.Location = New System.Drawing.Point(327, 12)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip3.Size = New System.Drawing.Size(35, 35)
        Me.ToolStrip3.TabIndex = 7
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripButton退出全屏
        '
        Me.ToolStripButton退出全屏.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton退出全屏.Image = My.Resources.全屏
        Me.ToolStripButton退出全屏.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton退出全屏.Name = "ToolStripButton退出全屏"
        Me.ToolStripButton退出全屏.Size = New System.Drawing.Size(32, 32)
        '
        'Timer_CheckDev
        '
        Me.Timer_CheckDev.Interval = 500
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(242, 16)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(62, 28)
        Me.Button12.TabIndex = 6
        Me.Button12.Text = "拍照"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton左旋1, Me.ToolStripButton右旋1, Me.ToolStripButton缩小1, Me.ToolStripButton放大1})
        Me.ToolStrip2.Location = New System.Drawing.Point(21, 12)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(191, 35)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton左旋1
        '
        Me.ToolStripButton左旋1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton左旋1.Image = My.Resources.左旋转
        Me.ToolStripButton左旋1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton左旋1.Margin = New System.Windows.Forms.Padding(0, 1, 20, 2)
        Me.ToolStripButton左旋1.Name = "ToolStripButton左旋1"
        Me.ToolStripButton左旋1.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton右旋1
        '
        Me.ToolStripButton右旋1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton右旋1.Image = My.Resources.右旋转
        Me.ToolStripButton右旋1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton右旋1.Margin = New System.Windows.Forms.Padding(0, 1, 20, 2)
        Me.ToolStripButton右旋1.Name = "ToolStripButton右旋1"
        Me.ToolStripButton右旋1.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton缩小1
        '
        Me.ToolStripButton缩小1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton缩小1.Image = My.Resources.缩小
        Me.ToolStripButton缩小1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton缩小1.Margin = New System.Windows.Forms.Padding(0, 1, 20, 2)
        Me.ToolStripButton缩小1.Name = "ToolStripButton缩小1"
        Me.ToolStripButton缩小1.Size = New System.Drawing.Size(32, 32)
        '
        'ToolStripButton放大1
        '
        Me.ToolStripButton放大1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton放大1.Image = My.Resources.放大
        Me.ToolStripButton放大1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton放大1.Name = "ToolStripButton放大1"
        Me.ToolStripButton放大1.Size = New System.Drawing.Size(32, 32)
        '
        'Panel8
        '
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel8.Controls.Add(Me.PictureBox3)
        Me.Panel8.Controls.Add(Me.ToolStrip3)
        Me.Panel8.Controls.Add(Me.Button12)
        Me.Panel8.Controls.Add(Me.PictureBox2)
        Me.Panel8.Controls.Add(Me.ToolStrip2)
        Me.Panel8.Location = New System.Drawing.Point(525, 416)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(383, 56)
        Me.Panel8.TabIndex = 9
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(327, 45)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(66, 3)
        Me.PictureBox3.TabIndex = 5
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(21, 45)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(222, 3)
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        'CheckBox水平
        '
        Me.CheckBox水平.AutoSize = True
        Me.CheckBox水平.Location = New System.Drawing.Point(138, 44)
        Me.CheckBox水平.Name = "CheckBox水平"
        Me.CheckBox水平.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox水平.TabIndex = 1
        Me.CheckBox水平.Text = "Horizon"
        Me.CheckBox水平.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CheckBox水平)
        Me.GroupBox7.Controls.Add(Me.CheckBox垂直)
        Me.GroupBox7.Controls.Add(Me.CheckBox图像合并)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 337)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(210, 65)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "CombineImage"
        '
        'CheckBox垂直
        '
        Me.CheckBox垂直.AutoSize = True
        Me.CheckBox垂直.Location = New System.Drawing.Point(54, 44)
        Me.CheckBox垂直.Name = "CheckBox垂直"
        Me.CheckBox垂直.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox垂直.TabIndex = 1
        Me.CheckBox垂直.Text = "Vertical"
        Me.CheckBox垂直.UseVisualStyleBackColor = True
        '
        'CheckBox图像合并
        '
        Me.CheckBox图像合并.AutoSize = True
        Me.CheckBox图像合并.Location = New System.Drawing.Point(26, 20)
        Me.CheckBox图像合并.Name = "CheckBox图像合并"
        Me.CheckBox图像合并.Size = New System.Drawing.Size(96, 16)
        Me.CheckBox图像合并.TabIndex = 0
        Me.CheckBox图像合并.Text = "CombineImage"
        Me.CheckBox图像合并.UseVisualStyleBackColor = True
        '
        'TextBox文件目录
        '
        Me.TextBox文件目录.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox文件目录.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox文件目录.Location = New System.Drawing.Point(23, 19)
        Me.TextBox文件目录.Name = "TextBox文件目录"
        Me.TextBox文件目录.ReadOnly = True
        Me.TextBox文件目录.Size = New System.Drawing.Size(70, 21)
        Me.TextBox文件目录.TabIndex = 1
        '
        'Button连拍
        '
        Me.Button连拍.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button连拍.Location = New System.Drawing.Point(6, 433)
        Me.Button连拍.Name = "Button连拍"
        Me.Button连拍.Size = New System.Drawing.Size(209, 35)
        Me.Button连拍.TabIndex = 7
        Me.Button连拍.Text = "Wise Shoot"
        Me.Button连拍.UseVisualStyleBackColor = True
        '
        'Button退出
        '
        Me.Button退出.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button退出.BackColor = System.Drawing.SystemColors.Control
        Me.Button退出.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.Button退出.FlatAppearance.BorderSize = 2
        Me.Button退出.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.Button退出.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.Button退出.Location = New System.Drawing.Point(6, 525)
        Me.Button退出.Name = "Button退出"
        Me.Button退出.Size = New System.Drawing.Size(209, 35)
        Me.Button退出.TabIndex = 3
        Me.Button退出.Text = "Exit"
        Me.Button退出.UseVisualStyleBackColor = True
        '
        'Button定时连拍
        '
        Me.Button定时连拍.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button定时连拍.Location = New System.Drawing.Point(6, 479)
        Me.Button定时连拍.Name = "Button定时连拍"
        Me.Button定时连拍.Size = New System.Drawing.Size(209, 35)
        Me.Button定时连拍.TabIndex = 2
        Me.Button定时连拍.Text = "Timing Shoot"
        Me.Button定时连拍.UseVisualStyleBackColor = True
        '
        'Button主头拍照
        '
        Me.Button主头拍照.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button主头拍照.Location = New System.Drawing.Point(773, 6)
        Me.Button主头拍照.Name = "Button主头拍照"
        Me.Button主头拍照.Size = New System.Drawing.Size(230, 44)
        Me.Button主头拍照.TabIndex = 0
        Me.Button主头拍照.Text = "Capture"
        Me.Button主头拍照.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(30, 30)
        Me.ToolStrip1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton裁剪, Me.ToolStripButton左旋, Me.ToolStripButton右旋, Me.ToolStripButton适合大小, Me.ToolStripButton缩小, Me.ToolStripButton放大, Me.ToolStripButton实际像素, Me.ToolStripButton全屏})
        Me.ToolStrip1.Location = New System.Drawing.Point(176, 11)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(324, 37)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton裁剪
        '
        Me.ToolStripButton裁剪.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton裁剪.Image = My.Resources.裁剪
        Me.ToolStripButton裁剪.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton裁剪.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton裁剪.Name = "ToolStripButton裁剪"
        Me.ToolStripButton裁剪.Size = New System.Drawing.Size(34, 34)
        '
        'ToolStripButton左旋
        '
        Me.ToolStripButton左旋.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton左旋.Image = My.Resources.左旋转
        Me.ToolStripButton左旋.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton左旋.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton左旋.Name = "ToolStripButton左旋"
        Me.ToolStripButton左旋.Size = New System.Drawing.Size(34, 34)
        '
        'ToolStripButton右旋
        '
        Me.ToolStripButton右旋.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton右旋.Image = My.Resources.右旋转
        Me.ToolStripButton右旋.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton右旋.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton右旋.Name = "ToolStripButton右旋"
        Me.ToolStripButton右旋.Size = New System.Drawing.Size(34, 34)
        '
        'ToolStripButton适合大小
        '
        Me.ToolStripButton适合大小.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton适合大小.Image = My.Resources.适合大小
        Me.ToolStripButton适合大小.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton适合大小.Name = "ToolStripButton适合大小"
        Me.ToolStripButton适合大小.Size = New System.Drawing.Size(34, 34)
        '
        'ToolStripButton缩小
        '
        Me.ToolStripButton缩小.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton缩小.Image = My.Resources.缩小
        Me.ToolStripButton缩小.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton缩小.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton缩小.Name = "ToolStripButton缩小"
        Me.ToolStripButton缩小.Size = New System.Drawing.Size(34, 34)
        '
        'ToolStripButton放大
        '
        Me.ToolStripButton放大.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton放大.Image = My.Resources.放大
        Me.ToolStripButton放大.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton放大.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton放大.Name = "ToolStripButton放大"
        Me.ToolStripButton放大.Size = New System.Drawing.Size(34, 34)
        '
        'ToolStripButton实际像素
        '
        Me.ToolStripButton实际像素.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton实际像素.Image = My.Resources.实际像素
        Me.ToolStripButton实际像素.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton实际像素.Name = "ToolStripButton实际像素"
        Me.ToolStripButton实际像素.Size = New System.Drawing.Size(34, 34)
        '
        'ToolStripButton全屏
        '
        Me.ToolStripButton全屏.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton全屏.Image = My.Resources.全屏
        Me.ToolStripButton全屏.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton全屏.Name = "ToolStripButton全屏"
        Me.ToolStripButton全屏.Size = New System.Drawing.Size(34, 34)
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1006, 680)
        Me.Panel1.TabIndex = 8
        '
        'Panel10
        '
        Me.Panel10.Location = New System.Drawing.Point(142, 40)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(166, 120)
        Me.Panel10.TabIndex = 10
        Me.Panel10.Visible = False
        '
        'Panel11
        '
        Me.Panel11.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel11.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel11.Location = New System.Drawing.Point(175, 5)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(592, 620)
        Me.Panel11.TabIndex = 12
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(773, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(230, 620)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(222, 594)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.GroupBox16)
        Me.Panel2.Controls.Add(Me.GroupBox13)
        Me.Panel2.Controls.Add(Me.GroupBox10)
        Me.Panel2.Controls.Add(Me.Button退出)
        Me.Panel2.Controls.Add(Me.Button定时连拍)
        Me.Panel2.Controls.Add(Me.Button连拍)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Location = New System.Drawing.Point(-1, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(222, 594)
        Me.Panel2.TabIndex = 0
        '
        'GroupBox16
        '
        Me.GroupBox16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox16.Controls.Add(Me.Label1)
        Me.GroupBox16.Controls.Add(Me.TextBox文件目录)
        Me.GroupBox16.Controls.Add(Me.Button命名规则)
        Me.GroupBox16.Controls.Add(Me.Button浏览)
        Me.GroupBox16.Location = New System.Drawing.Point(6, 369)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(209, 50)
        Me.GroupBox16.TabIndex = 0
        Me.GroupBox16.TabStop = False
        '
        'Button命名规则
        '
        Me.Button命名规则.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button命名规则.Location = New System.Drawing.Point(147, 14)
        Me.Button命名规则.Name = "Button命名规则"
        Me.Button命名规则.Size = New System.Drawing.Size(61, 30)
        Me.Button命名规则.TabIndex = 3
        Me.Button命名规则.Text = "NameRule"
        Me.Button命名规则.UseVisualStyleBackColor = True
        '
        'Button浏览
        '
        Me.Button浏览.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button浏览.Location = New System.Drawing.Point(93, 14)
        Me.Button浏览.Name = "Button浏览"
        Me.Button浏览.Size = New System.Drawing.Size(55, 30)
        Me.Button浏览.TabIndex = 2
        Me.Button浏览.Text = "Browser"
        Me.Button浏览.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Button打印)
        Me.GroupBox13.Location = New System.Drawing.Point(6, 321)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(210, 45)
        Me.GroupBox13.TabIndex = 4
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Print"
        '
        'Button打印
        '
        Me.Button打印.Location = New System.Drawing.Point(74, 12)
        Me.Button打印.Name = "Button打印"
        Me.Button打印.Size = New System.Drawing.Size(124, 28)
        Me.Button打印.TabIndex = 0
        Me.Button打印.Text = "Copy"
        Me.Button打印.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.CheckBox打开副摄像头)
        Me.GroupBox10.Controls.Add(Me.Button副头拍照)
        Me.GroupBox10.Controls.Add(Me.ComboBox副头分辨率)
        Me.GroupBox10.Controls.Add(Me.CheckBox与主画合并)
        Me.GroupBox10.Controls.Add(Me.ComboBox副摄像头)
        Me.GroupBox10.Controls.Add(Me.Label14)
        Me.GroupBox10.Controls.Add(Me.Label13)
        Me.GroupBox10.Location = New System.Drawing.Point(5, 153)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(210, 157)
        Me.GroupBox10.TabIndex = 2
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Camera two"
        '
        'CheckBox打开副摄像头
        '
        Me.CheckBox打开副摄像头.AutoSize = True
        Me.CheckBox打开副摄像头.Location = New System.Drawing.Point(130, 16)
        Me.CheckBox打开副摄像头.Name = "CheckBox打开副摄像头"
        Me.CheckBox打开副摄像头.Size = New System.Drawing.Size(78, 16)
        Me.CheckBox打开副摄像头.TabIndex = 3
        Me.CheckBox打开副摄像头.Text = "OpenVideo"
        Me.CheckBox打开副摄像头.UseVisualStyleBackColor = True
        '
        'Button副头拍照
        '
        Me.Button副头拍照.Location = New System.Drawing.Point(105, 122)
        Me.Button副头拍照.Name = "Button副头拍照"
        Me.Button副头拍照.Size = New System.Drawing.Size(93, 28)
        Me.Button副头拍照.TabIndex = 1
        Me.Button副头拍照.Text = "Capture"
        Me.Button副头拍照.UseVisualStyleBackColor = True
        '
        'ComboBox副头分辨率
        '
        Me.ComboBox副头分辨率.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox副头分辨率.FormattingEnabled = True
        Me.ComboBox副头分辨率.Location = New System.Drawing.Point(75, 79)
        Me.ComboBox副头分辨率.Name = "ComboBox副头分辨率"
        Me.ComboBox副头分辨率.Size = New System.Drawing.Size(123, 20)
        Me.ComboBox副头分辨率.TabIndex = 2
        '
        'CheckBox与主画合并
        '
        Me.CheckBox与主画合并.AutoSize = True
        Me.CheckBox与主画合并.Location = New System.Drawing.Point(10, 123)
        Me.CheckBox与主画合并.Name = "CheckBox与主画合并"
        Me.CheckBox与主画合并.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox与主画合并.TabIndex = 0
        Me.CheckBox与主画合并.Text = "Combine"
        Me.CheckBox与主画合并.UseVisualStyleBackColor = True
        '
        'ComboBox副摄像头
        '
        Me.ComboBox副摄像头.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox副摄像头.FormattingEnabled = True
        Me.ComboBox副摄像头.Location = New System.Drawing.Point(75, 45)
        Me.ComboBox副摄像头.Name = "ComboBox副摄像头"
        Me.ComboBox副摄像头.Size = New System.Drawing.Size(123, 20)
        Me.ComboBox副摄像头.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 82)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(59, 12)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "ImageSize"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 49)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 12)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "DeviceName"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.RadioButton多图)
        Me.GroupBox1.Controls.Add(Me.RadioButton单图)
        Me.GroupBox1.Controls.Add(Me.CheckBox自动纠偏)
        Me.GroupBox1.Controls.Add(Me.ComboBox主头分辨率)
        Me.GroupBox1.Controls.Add(Me.ComboBox主摄像头)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(210, 126)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Camera one"
        '
        'RadioButton多图
        '
        Me.RadioButton多图.AutoSize = True
        Me.RadioButton多图.Location = New System.Drawing.Point(154, 100)
        Me.RadioButton多图.Name = "RadioButton多图"
        Me.RadioButton多图.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton多图.TabIndex = 6
        Me.RadioButton多图.Text = "more"
        Me.RadioButton多图.UseVisualStyleBackColor = True
        '
        'RadioButton单图
        '
        Me.RadioButton单图.AutoSize = True
        Me.RadioButton单图.Location = New System.Drawing.Point(97, 100)
        Me.RadioButton单图.Name = "RadioButton单图"
        Me.RadioButton单图.Size = New System.Drawing.Size(59, 16)
        Me.RadioButton单图.TabIndex = 5
        Me.RadioButton单图.Text = "single"
        Me.RadioButton单图.UseVisualStyleBackColor = True
        '
        'CheckBox自动纠偏
        '
        Me.CheckBox自动纠偏.AutoSize = True
        Me.CheckBox自动纠偏.Location = New System.Drawing.Point(12, 100)
        Me.CheckBox自动纠偏.Name = "CheckBox自动纠偏"
        Me.CheckBox自动纠偏.Size = New System.Drawing.Size(90, 16)
        Me.CheckBox自动纠偏.TabIndex = 4
        Me.CheckBox自动纠偏.Text = "AdjustSkew:"
        Me.CheckBox自动纠偏.UseVisualStyleBackColor = True
        '
        'ComboBox主头分辨率
        '
        Me.ComboBox主头分辨率.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox主头分辨率.FormattingEnabled = True
        Me.ComboBox主头分辨率.Location = New System.Drawing.Point(76, 60)
        Me.ComboBox主头分辨率.Name = "ComboBox主头分辨率"
        Me.ComboBox主头分辨率.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox主头分辨率.TabIndex = 3
        '
        'ComboBox主摄像头
        '
        Me.ComboBox主摄像头.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox主摄像头.FormattingEnabled = True
        Me.ComboBox主摄像头.Location = New System.Drawing.Point(75, 26)
        Me.ComboBox主摄像头.Name = "ComboBox主摄像头"
        Me.ComboBox主摄像头.Size = New System.Drawing.Size(122, 20)
        Me.ComboBox主摄像头.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "ImageSize"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "DeviceName"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(222, 594)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Advance"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.GroupBox4)
        Me.Panel3.Controls.Add(Me.GroupBox17)
        Me.Panel3.Controls.Add(Me.GroupBox6)
        Me.Panel3.Controls.Add(Me.GroupBox5)
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Controls.Add(Me.GroupBox12)
        Me.Panel3.Controls.Add(Me.GroupBox2)
        Me.Panel3.Controls.Add(Me.GroupBox8)
        Me.Panel3.Controls.Add(Me.GroupBox7)
        Me.Panel3.Location = New System.Drawing.Point(-1, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(222, 594)
        Me.Panel3.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label图像质量)
        Me.GroupBox4.Controls.Add(Me.TrackBar图像质量)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 94)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(210, 48)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Image Quality"
        '
        'Label图像质量
        '
        Me.Label图像质量.AutoSize = True
        Me.Label图像质量.Location = New System.Drawing.Point(182, 21)
        Me.Label图像质量.Name = "Label图像质量"
        Me.Label图像质量.Size = New System.Drawing.Size(23, 12)
        Me.Label图像质量.TabIndex = 3
        Me.Label图像质量.Text = "50%"
        '
        'TrackBar图像质量
        '
        Me.TrackBar图像质量.AutoSize = False
        Me.TrackBar图像质量.Location = New System.Drawing.Point(5, 17)
        Me.TrackBar图像质量.Maximum = 100
        Me.TrackBar图像质量.Minimum = 1
        Me.TrackBar图像质量.Name = "TrackBar图像质量"
        Me.TrackBar图像质量.Size = New System.Drawing.Size(176, 28)
        Me.TrackBar图像质量.TabIndex = 2
        Me.TrackBar图像质量.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar图像质量.Value = 50
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.Button副头设置)
        Me.GroupBox17.Location = New System.Drawing.Point(111, 278)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(105, 52)
        Me.GroupBox17.TabIndex = 11
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Device two"
        '
        'Button副头设置
        '
        Me.Button副头设置.Location = New System.Drawing.Point(10, 18)
        Me.Button副头设置.Name = "Button副头设置"
        Me.Button副头设置.Size = New System.Drawing.Size(89, 28)
        Me.Button副头设置.TabIndex = 10
        Me.Button副头设置.Text = "ImageSet"
        Me.Button副头设置.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CheckBox保留素材)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 520)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(210, 42)
        Me.GroupBox6.TabIndex = 9
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Combine PDF"
        '
        'CheckBox保留素材
        '
        Me.CheckBox保留素材.AutoSize = True
        Me.CheckBox保留素材.Checked = True
        Me.CheckBox保留素材.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox保留素材.Location = New System.Drawing.Point(35, 17)
        Me.CheckBox保留素材.Name = "CheckBox保留素材"
        Me.CheckBox保留素材.Size = New System.Drawing.Size(174, 16)
        Me.CheckBox保留素材.TabIndex = 13
        Me.CheckBox保留素材.Text = "Retention Source Material"
        Me.CheckBox保留素材.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button默认)
        Me.GroupBox3.Controls.Add(Me.CheckBox自动曝光)
        Me.GroupBox3.Controls.Add(Me.Label曝光)
        Me.GroupBox3.Controls.Add(Me.Label亮度)
        Me.GroupBox3.Controls.Add(Me.TrackBar曝光)
        Me.GroupBox3.Controls.Add(Me.TrackBar亮度)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 147)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(210, 125)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Image Set"
        '
        'Button默认
        '
        Me.Button默认.Location = New System.Drawing.Point(113, 92)
        Me.Button默认.Name = "Button默认"
        Me.Button默认.Size = New System.Drawing.Size(91, 28)
        Me.Button默认.TabIndex = 7
        Me.Button默认.Text = "Default"
        Me.Button默认.UseVisualStyleBackColor = True
        '
        'CheckBox自动曝光
        '
        Me.CheckBox自动曝光.AutoSize = True
        Me.CheckBox自动曝光.Location = New System.Drawing.Point(12, 85)
        Me.CheckBox自动曝光.Name = "CheckBox自动曝光"
        Me.CheckBox自动曝光.Size = New System.Drawing.Size(66, 16)
        Me.CheckBox自动曝光.TabIndex = 6
        Me.CheckBox自动曝光.Text = "AutoExp"
        Me.CheckBox自动曝光.UseVisualStyleBackColor = True
        '
        'Label曝光
        '
        Me.Label曝光.AutoSize = True
        Me.Label曝光.Location = New System.Drawing.Point(184, 54)
        Me.Label曝光.Name = "Label曝光"
        Me.Label曝光.Size = New System.Drawing.Size(11, 12)
        Me.Label曝光.TabIndex = 5
        Me.Label曝光.Text = "0"
        '
        'Label亮度
        '
        Me.Label亮度.AutoSize = True
        Me.Label亮度.Location = New System.Drawing.Point(185, 24)
        Me.Label亮度.Name = "Label亮度"
        Me.Label亮度.Size = New System.Drawing.Size(11, 12)
        Me.Label亮度.TabIndex = 4
        Me.Label亮度.Text = "0"
        '
        'TrackBar曝光
        '
        Me.TrackBar曝光.BackColor = System.Drawing.SystemColors.Control
        Me.TrackBar曝光.Location = New System.Drawing.Point(53, 51)
        Me.TrackBar曝光.Name = "TrackBar曝光"
        Me.TrackBar曝光.Size = New System.Drawing.Size(125, 45)
        Me.TrackBar曝光.TabIndex = 3
        Me.TrackBar曝光.TickFrequency = 0
        '
        'TrackBar亮度
        '
        Me.TrackBar亮度.Location = New System.Drawing.Point(53, 21)
        Me.TrackBar亮度.Name = "TrackBar亮度"
        Me.TrackBar亮度.Size = New System.Drawing.Size(125, 45)
        Me.TrackBar亮度.TabIndex = 2
        Me.TrackBar亮度.TickFrequency = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 12)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Exp"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Bright"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.RadioButton缩放)
        Me.GroupBox12.Controls.Add(Me.RadioButton原比例)
        Me.GroupBox12.Location = New System.Drawing.Point(6, 467)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(210, 47)
        Me.GroupBox12.TabIndex = 6
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Print Set"
        '
        'RadioButton缩放
        '
        Me.RadioButton缩放.AutoSize = True
        Me.RadioButton缩放.Location = New System.Drawing.Point(124, 21)
        Me.RadioButton缩放.Name = "RadioButton缩放"
        Me.RadioButton缩放.Size = New System.Drawing.Size(83, 16)
        Me.RadioButton缩放.TabIndex = 1
        Me.RadioButton缩放.TabStop = True
        Me.RadioButton缩放.Text = "Zoom print"
        Me.RadioButton缩放.UseVisualStyleBackColor = True
        '
        'RadioButton原比例
        '
        Me.RadioButton原比例.AutoSize = True
        Me.RadioButton原比例.Checked = True
        Me.RadioButton原比例.Location = New System.Drawing.Point(16, 21)
        Me.RadioButton原比例.Name = "RadioButton原比例"
        Me.RadioButton原比例.Size = New System.Drawing.Size(107, 16)
        Me.RadioButton原比例.TabIndex = 0
        Me.RadioButton原比例.TabStop = True
        Me.RadioButton原比例.Text = "Original print"
        Me.RadioButton原比例.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBox颜色格式)
        Me.GroupBox2.Controls.Add(Me.ComboBox文件类型)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(210, 80)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Image Attribute"
        '
        'ComboBox颜色格式
        '
        Me.ComboBox颜色格式.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox颜色格式.FormattingEnabled = True
        Me.ComboBox颜色格式.Items.AddRange(New Object() {"Color", "Gray", "Binary"})
        Me.ComboBox颜色格式.Location = New System.Drawing.Point(77, 51)
        Me.ComboBox颜色格式.Name = "ComboBox颜色格式"
        Me.ComboBox颜色格式.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox颜色格式.TabIndex = 3
        '
        'ComboBox文件类型
        '
        Me.ComboBox文件类型.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox文件类型.FormattingEnabled = True
        Me.ComboBox文件类型.Items.AddRange(New Object() {"bmp", "jpg", "tif", "pdf", "png", "gif"})
        Me.ComboBox文件类型.Location = New System.Drawing.Point(76, 21)
        Me.ComboBox文件类型.Name = "ComboBox文件类型"
        Me.ComboBox文件类型.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox文件类型.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "ColorType"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "FileType"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Button配水印)
        Me.GroupBox8.Controls.Add(Me.CheckBox打水印)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 409)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(210, 52)
        Me.GroupBox8.TabIndex = 4
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "WaterMark"
        '
        'Button配水印
        '
        Me.Button配水印.Location = New System.Drawing.Point(120, 17)
        Me.Button配水印.Name = "Button配水印"
        Me.Button配水印.Size = New System.Drawing.Size(84, 28)
        Me.Button配水印.TabIndex = 1
        Me.Button配水印.Text = "Setting"
        Me.Button配水印.UseVisualStyleBackColor = True
        '
        'CheckBox打水印
        '
        Me.CheckBox打水印.AutoSize = True
        Me.CheckBox打水印.Location = New System.Drawing.Point(26, 24)
        Me.CheckBox打水印.Name = "CheckBox打水印"
        Me.CheckBox打水印.Size = New System.Drawing.Size(78, 16)
        Me.CheckBox打水印.TabIndex = 0
        Me.CheckBox打水印.Text = "WaterMark"
        Me.CheckBox打水印.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.Controls.Add(Me.GroupBox14)
        Me.Panel6.Controls.Add(Me.GroupBox15)
        Me.Panel6.Controls.Add(Me.Button主头拍照)
        Me.Panel6.Location = New System.Drawing.Point(0, 625)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1006, 52)
        Me.Panel6.TabIndex = 8
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.ButtonPDF)
        Me.GroupBox14.Controls.Add(Me.ButtonTIF)
        Me.GroupBox14.Location = New System.Drawing.Point(2, 0)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(169, 50)
        Me.GroupBox14.TabIndex = 15
        Me.GroupBox14.TabStop = False
        '
        'ButtonPDF
        '
        Me.ButtonPDF.Location = New System.Drawing.Point(11, 14)
        Me.ButtonPDF.Name = "ButtonPDF"
        Me.ButtonPDF.Size = New System.Drawing.Size(70, 35)
        Me.ButtonPDF.TabIndex = 13
        Me.ButtonPDF.Text = "Combine PDF"
        Me.ButtonPDF.UseVisualStyleBackColor = True
        '
        'ButtonTIF
        '
        Me.ButtonTIF.Location = New System.Drawing.Point(87, 14)
        Me.ButtonTIF.Name = "ButtonTIF"
        Me.ButtonTIF.Size = New System.Drawing.Size(70, 35)
        Me.ButtonTIF.TabIndex = 14
        Me.ButtonTIF.Text = "Combine TIFF"
        Me.ButtonTIF.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox15.Controls.Add(Me.Button1)
        Me.GroupBox15.Controls.Add(Me.ToolStrip1)
        Me.GroupBox15.Location = New System.Drawing.Point(175, 0)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(592, 50)
        Me.GroupBox15.TabIndex = 7
        Me.GroupBox15.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(40, 18)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "开始录制"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Timer智能连拍
        '
        Me.Timer智能连拍.Interval = 200
        '
        'Timer图像合并
        '
        Me.Timer图像合并.Interval = 10
        '
        'Timer2切换
        '
        Me.Timer2切换.Interval = 600
        '
        'Timer3切换
        '
        Me.Timer3切换.Interval = 600
        '
        'Timer2
        '
        Me.Timer2.Interval = 50
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'Timer3
        '
        Me.Timer3.Interval = 1000
        '
        'Scan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 682)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel8)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Scan"
        Me.Text = "Scan"
        Me.GroupBox5.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.TrackBar图像质量, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.TrackBar曝光, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar亮度, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
