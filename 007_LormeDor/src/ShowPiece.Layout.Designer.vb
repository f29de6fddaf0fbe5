Partial Class ShowPiece
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox移动 = New System.Windows.Forms.PictureBox
        Me.PictureBox保存 = New System.Windows.Forms.PictureBox
        Me.PictureBox图形 = New System.Windows.Forms.PictureBox
        Me.PictureBox透明度 = New System.Windows.Forms.PictureBox
        Me.PictureBox线型 = New System.Windows.Forms.PictureBox
        Me.PictureBox颜色 = New System.Windows.Forms.PictureBox
        Me.PictureBox线宽 = New System.Windows.Forms.PictureBox
        Me.PictureBox删除 = New System.Windows.Forms.PictureBox
        Me.PictureBox橡皮刷 = New System.Windows.Forms.PictureBox
        Me.PictureBox荧光笔 = New System.Windows.Forms.PictureBox
        Me.PictureBox画笔3 = New System.Windows.Forms.PictureBox
        Me.PictureBox画笔2 = New System.Windows.Forms.PictureBox
        Me.PictureBox画笔1 = New System.Windows.Forms.PictureBox
        Me.Panel分辨率 = New System.Windows.Forms.Panel
        Me.Label分辨率 = New System.Windows.Forms.Label
        Me.PictureBox退出 = New System.Windows.Forms.PictureBox
        Me.PictureBox全屏 = New System.Windows.Forms.PictureBox
        Me.PictureBox最小化 = New System.Windows.Forms.PictureBox
        Me.PictureBox录像 = New System.Windows.Forms.PictureBox
        Me.PictureBox拍照 = New System.Windows.Forms.PictureBox
        Me.PictureBox图像比较 = New System.Windows.Forms.PictureBox
        Me.PictureBox右旋 = New System.Windows.Forms.PictureBox
        Me.PictureBox左旋 = New System.Windows.Forms.PictureBox
        Me.PictureBox高质 = New System.Windows.Forms.PictureBox
        Me.PictureBox高速 = New System.Windows.Forms.PictureBox
        Me.PictureBox适合屏幕 = New System.Windows.Forms.PictureBox
        Me.PictureBox实际像素 = New System.Windows.Forms.PictureBox
        Me.PictureBox缩小 = New System.Windows.Forms.PictureBox
        Me.PictureBox放大 = New System.Windows.Forms.PictureBox
        Me.PictureBox开启辅助 = New System.Windows.Forms.PictureBox
        Me.PictureBox设置 = New System.Windows.Forms.PictureBox
        Me.Label_Tran = New System.Windows.Forms.Label
        Me.Panel_Tran = New System.Windows.Forms.Panel
        Me.Panel透明度 = New System.Windows.Forms.Panel
        Me.VTrackBar1 = New mTrack.vTrackBar
        Me.Panel图形 = New System.Windows.Forms.Panel
        Me.PictureBox矩形 = New System.Windows.Forms.PictureBox
        Me.PictureBox圆形 = New System.Windows.Forms.PictureBox
        Me.PictureBox三角 = New System.Windows.Forms.PictureBox
        Me.Panel颜色 = New System.Windows.Forms.Panel
        Me.MColor8 = New mColor.mColor
        Me.MColor7 = New mColor.mColor
        Me.MColor6 = New mColor.mColor
        Me.MColor5 = New mColor.mColor
        Me.MColor4 = New mColor.mColor
        Me.MColor3 = New mColor.mColor
        Me.MColor2 = New mColor.mColor
        Me.MColor1 = New mColor.mColor
        Me.Panel线宽 = New System.Windows.Forms.Panel
        Me.LineWidth6 = New LineWidth.LineWidth
        Me.LineWidth5 = New LineWidth.LineWidth
        Me.LineWidth4 = New LineWidth.LineWidth
        Me.LineWidth3 = New LineWidth.LineWidth
        Me.LineWidth2 = New LineWidth.LineWidth
        Me.LineWidth1 = New LineWidth.LineWidth
        Me.Panel线型 = New System.Windows.Forms.Panel
        Me.LineType4 = New LineType.LineType
        Me.LineType3 = New LineType.LineType
        Me.LineType2 = New LineType.LineType
        Me.LineType1 = New LineType.LineType
        Me.Panel开启辅助 = New System.Windows.Forms.Panel
        Me.Panel_dpi = New System.Windows.Forms.Panel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel设置 = New System.Windows.Forms.Panel
        Me.ImageText产品信息 = New ImageText.ImageText
        Me.ImageText冻结视频 = New ImageText.ImageText
        Me.ImageText设备列表 = New ImageText.ImageText
        Me.ImageText自定目录 = New ImageText.ImageText
        Me.ImageText对焦 = New ImageText.ImageText
        Me.ImageText曝光 = New ImageText.ImageText
        Me.PictureBox对焦默认 = New System.Windows.Forms.PictureBox
        Me.PictureBox曝光默认 = New System.Windows.Forms.PictureBox
        Me.PictureBox饱和默认 = New System.Windows.Forms.PictureBox
        Me.PictureBox对比默认 = New System.Windows.Forms.PictureBox
        Me.PictureBox亮度默认 = New System.Windows.Forms.PictureBox
        Me.HTrackBar对焦 = New hTrackBar.hTrackBar
        Me.Label对焦 = New System.Windows.Forms.Label
        Me.HTrackBar曝光 = New hTrackBar.hTrackBar
        Me.Label曝光 = New System.Windows.Forms.Label
        Me.HTrackBar饱和度 = New hTrackBar.hTrackBar
        Me.Label饱和度 = New System.Windows.Forms.Label
        Me.HTrackBar对比度 = New hTrackBar.hTrackBar
        Me.Label对比度 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.HTrackBar亮度 = New hTrackBar.hTrackBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label亮度 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel_Btools = New System.Windows.Forms.Panel
        Me.Panel设备列表 = New System.Windows.Forms.Panel
        Me.PanelSecCam = New System.Windows.Forms.Panel
        Me.PanelSecCamTitle = New System.Windows.Forms.Panel
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TimerClose = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClose2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2切换 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer画线 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox移动, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox保存, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox图形, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox透明度, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox线型, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox颜色, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox线宽, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox删除, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox橡皮刷, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox荧光笔, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox画笔3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox画笔2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox画笔1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel分辨率.SuspendLayout()
        CType(Me.PictureBox退出, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox全屏, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox最小化, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox录像, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox拍照, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox图像比较, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox右旋, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox左旋, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox高质, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox高速, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox适合屏幕, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox实际像素, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox缩小, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox放大, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox开启辅助, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox设置, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Tran.SuspendLayout()
        Me.Panel透明度.SuspendLayout()
        Me.Panel图形.SuspendLayout()
        CType(Me.PictureBox矩形, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox圆形, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox三角, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel颜色.SuspendLayout()
        Me.Panel线宽.SuspendLayout()
        Me.Panel线型.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel设置.SuspendLayout()
        CType(Me.PictureBox对焦默认, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox曝光默认, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox饱和默认, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox对比默认, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox亮度默认, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Btools.SuspendLayout()
        Me.PanelSecCam.SuspendLayout()
        Me.PanelSecCamTitle.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'PictureBox移动
        Me.PictureBox移动.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox移动.BackgroundImage = My.Resources.Resources.Move_Normal
        Me.PictureBox移动.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox移动.Location = New System.Drawing.Point(22, 12)
        Me.PictureBox移动.Name = "PictureBox移动"
        Me.PictureBox移动.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox移动.TabIndex = 1
        Me.PictureBox移动.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox移动, "移动")
        'PictureBox保存
        Me.PictureBox保存.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox保存.BackgroundImage = My.Resources.Resources.Save_Normal
        Me.PictureBox保存.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox保存.Location = New System.Drawing.Point(39, 205)
        Me.PictureBox保存.Name = "PictureBox保存"
        Me.PictureBox保存.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox保存.TabIndex = 0
        Me.PictureBox保存.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox保存, "保存")
        'PictureBox图形
        Me.PictureBox图形.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox图形.BackgroundImage = My.Resources.Resources.Shape_Normal
        Me.PictureBox图形.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox图形.Location = New System.Drawing.Point(6, 205)
        Me.PictureBox图形.Name = "PictureBox图形"
        Me.PictureBox图形.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox图形.TabIndex = 0
        Me.PictureBox图形.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox图形, "形状")
        'PictureBox透明度
        Me.PictureBox透明度.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox透明度.BackgroundImage = My.Resources.Resources.Transparent_Normal
        Me.PictureBox透明度.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox透明度.Location = New System.Drawing.Point(39, 173)
        Me.PictureBox透明度.Name = "PictureBox透明度"
        Me.PictureBox透明度.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox透明度.TabIndex = 0
        Me.PictureBox透明度.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox透明度, "透明度")
        'PictureBox线型
        Me.PictureBox线型.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox线型.BackgroundImage = My.Resources.Resources.LineType_Normal
        Me.PictureBox线型.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox线型.Location = New System.Drawing.Point(39, 141)
        Me.PictureBox线型.Name = "PictureBox线型"
        Me.PictureBox线型.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox线型.TabIndex = 0
        Me.PictureBox线型.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox线型, "线型")
        'PictureBox颜色
        Me.PictureBox颜色.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox颜色.BackgroundImage = My.Resources.Resources.Color_Normal
        Me.PictureBox颜色.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox颜色.Location = New System.Drawing.Point(6, 173)
        Me.PictureBox颜色.Name = "PictureBox颜色"
        Me.PictureBox颜色.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox颜色.TabIndex = 0
        Me.PictureBox颜色.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox颜色, "颜色")
        'PictureBox线宽
        Me.PictureBox线宽.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox线宽.BackgroundImage = My.Resources.Resources.LineWidth_Normal
        Me.PictureBox线宽.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox线宽.Location = New System.Drawing.Point(6, 141)
        Me.PictureBox线宽.Name = "PictureBox线宽"
        Me.PictureBox线宽.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox线宽.TabIndex = 0
        Me.PictureBox线宽.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox线宽, "线宽")
        'PictureBox删除
        Me.PictureBox删除.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox删除.BackgroundImage = My.Resources.Resources.Delete_Normal
        Me.PictureBox删除.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox删除.Location = New System.Drawing.Point(39, 109)
        Me.PictureBox删除.Name = "PictureBox删除"
        Me.PictureBox删除.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox删除.TabIndex = 0
        Me.PictureBox删除.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox删除, "删除")
        'PictureBox橡皮刷
        Me.PictureBox橡皮刷.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox橡皮刷.BackgroundImage = My.Resources.Resources.Eraser_Normal
        Me.PictureBox橡皮刷.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox橡皮刷.Location = New System.Drawing.Point(6, 109)
        Me.PictureBox橡皮刷.Name = "PictureBox橡皮刷"
        Me.PictureBox橡皮刷.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox橡皮刷.TabIndex = 0
        Me.PictureBox橡皮刷.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox橡皮刷, "橡皮刷")
        'PictureBox荧光笔
        Me.PictureBox荧光笔.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox荧光笔.BackgroundImage = My.Resources.Resources.Flash_Normal
        Me.PictureBox荧光笔.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox荧光笔.Location = New System.Drawing.Point(39, 77)
        Me.PictureBox荧光笔.Name = "PictureBox荧光笔"
        Me.PictureBox荧光笔.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox荧光笔.TabIndex = 0
        Me.PictureBox荧光笔.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox荧光笔, "荧光笔")
        'PictureBox画笔3
        Me.PictureBox画笔3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox画笔3.BackgroundImage = My.Resources.Resources.PenCurve_Normal_0
        Me.PictureBox画笔3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox画笔3.Location = New System.Drawing.Point(6, 77)
        Me.PictureBox画笔3.Name = "PictureBox画笔3"
        Me.PictureBox画笔3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox画笔3.TabIndex = 0
        Me.PictureBox画笔3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox画笔3, "画笔")
        'PictureBox画笔2
        Me.PictureBox画笔2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox画笔2.BackgroundImage = My.Resources.Resources.PenDash_Normal_0
        Me.PictureBox画笔2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox画笔2.Location = New System.Drawing.Point(39, 45)
        Me.PictureBox画笔2.Name = "PictureBox画笔2"
        Me.PictureBox画笔2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox画笔2.TabIndex = 0
        Me.PictureBox画笔2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox画笔2, "画笔")
        'PictureBox画笔1
        Me.PictureBox画笔1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox画笔1.BackgroundImage = My.Resources.Resources.PenLine_Normal_0
        Me.PictureBox画笔1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox画笔1.Location = New System.Drawing.Point(6, 45)
        Me.PictureBox画笔1.Name = "PictureBox画笔1"
        Me.PictureBox画笔1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox画笔1.TabIndex = 0
        Me.PictureBox画笔1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox画笔1, "画笔")
        'Panel分辨率
        Me.Panel分辨率.BackColor = System.Drawing.Color.Transparent
        Me.Panel分辨率.Controls.Add(Me.Label分辨率)
        Me.Panel分辨率.Location = New System.Drawing.Point(296, 4)
        Me.Panel分辨率.Name = "Panel分辨率"
        Me.Panel分辨率.Size = New System.Drawing.Size(89, 32)
        Me.Panel分辨率.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Panel分辨率, "分辨率列表")
        'Label分辨率
        Me.Label分辨率.AutoSize = True
        Me.Label分辨率.BackColor = System.Drawing.Color.Transparent
        Me.Label分辨率.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label分辨率.Location = New System.Drawing.Point(5, 9)
        Me.Label分辨率.Name = "Label分辨率"
        Me.Label分辨率.Size = New System.Drawing.Size(79, 14)
        Me.Label分辨率.TabIndex = 1
        Me.Label分辨率.Text = "2592*1944"
        Me.Label分辨率.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label分辨率, "分辨率列表")
        'PictureBox退出
        Me.PictureBox退出.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox退出.BackgroundImage = My.Resources.Resources.ShutDown_Normal
        Me.PictureBox退出.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox退出.Location = New System.Drawing.Point(733, 4)
        Me.PictureBox退出.Name = "PictureBox退出"
        Me.PictureBox退出.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox退出.TabIndex = 0
        Me.PictureBox退出.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox退出, "退出程序")
        'PictureBox全屏
        Me.PictureBox全屏.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox全屏.BackgroundImage = My.Resources.Resources.FitScreen_Normal
        Me.PictureBox全屏.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox全屏.Location = New System.Drawing.Point(688, 4)
        Me.PictureBox全屏.Name = "PictureBox全屏"
        Me.PictureBox全屏.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox全屏.TabIndex = 0
        Me.PictureBox全屏.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox全屏, "铺满屏幕")
        'PictureBox最小化
        Me.PictureBox最小化.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox最小化.BackgroundImage = My.Resources.Resources.Minimize_Normal
        Me.PictureBox最小化.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox最小化.Location = New System.Drawing.Point(651, 4)
        Me.PictureBox最小化.Name = "PictureBox最小化"
        Me.PictureBox最小化.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox最小化.TabIndex = 0
        Me.PictureBox最小化.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox最小化, "最小化窗口")
        'PictureBox录像
        Me.PictureBox录像.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox录像.BackgroundImage = My.Resources.Resources.Record_Normal
        Me.PictureBox录像.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox录像.Location = New System.Drawing.Point(605, 4)
        Me.PictureBox录像.Name = "PictureBox录像"
        Me.PictureBox录像.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox录像.TabIndex = 0
        Me.PictureBox录像.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox录像, "屏幕录像")
        'PictureBox拍照
        Me.PictureBox拍照.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox拍照.BackgroundImage = My.Resources.Resources.Shoot_Normal
        Me.PictureBox拍照.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox拍照.Location = New System.Drawing.Point(569, 4)
        Me.PictureBox拍照.Name = "PictureBox拍照"
        Me.PictureBox拍照.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox拍照.TabIndex = 0
        Me.PictureBox拍照.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox拍照, "拍照")
        'PictureBox图像比较
        Me.PictureBox图像比较.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox图像比较.BackgroundImage = My.Resources.Resources.ImageCmp_Normal
        Me.PictureBox图像比较.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox图像比较.Location = New System.Drawing.Point(522, 4)
        Me.PictureBox图像比较.Name = "PictureBox图像比较"
        Me.PictureBox图像比较.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox图像比较.TabIndex = 0
        Me.PictureBox图像比较.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox图像比较, "图像比较")
        'PictureBox右旋
        Me.PictureBox右旋.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox右旋.BackgroundImage = My.Resources.Resources.RightRotate_Normal
        Me.PictureBox右旋.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox右旋.Location = New System.Drawing.Point(475, 4)
        Me.PictureBox右旋.Name = "PictureBox右旋"
        Me.PictureBox右旋.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox右旋.TabIndex = 0
        Me.PictureBox右旋.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox右旋, "右旋")
        'PictureBox左旋
        Me.PictureBox左旋.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox左旋.BackgroundImage = My.Resources.Resources.LeftRotate_Normal
        Me.PictureBox左旋.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox左旋.Location = New System.Drawing.Point(440, 4)
        Me.PictureBox左旋.Name = "PictureBox左旋"
        Me.PictureBox左旋.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox左旋.TabIndex = 0
        Me.PictureBox左旋.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox左旋, "左旋")
        'PictureBox高质
        Me.PictureBox高质.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox高质.BackgroundImage = My.Resources.Resources.HighQuality_Normal
        Me.PictureBox高质.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox高质.Location = New System.Drawing.Point(387, 4)
        Me.PictureBox高质.Name = "PictureBox高质"
        Me.PictureBox高质.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox高质.TabIndex = 0
        Me.PictureBox高质.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox高质, "高质")
        'PictureBox高速
        Me.PictureBox高速.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox高速.BackgroundImage = My.Resources.Resources.HighSpeed_Normal
        Me.PictureBox高速.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox高速.Location = New System.Drawing.Point(262, 4)
        Me.PictureBox高速.Name = "PictureBox高速"
        Me.PictureBox高速.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox高速.TabIndex = 0
        Me.PictureBox高速.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox高速, "高速")
        'PictureBox适合屏幕
        Me.PictureBox适合屏幕.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox适合屏幕.BackgroundImage = My.Resources.Resources.FitBest_Normal
        Me.PictureBox适合屏幕.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox适合屏幕.Location = New System.Drawing.Point(208, 4)
        Me.PictureBox适合屏幕.Name = "PictureBox适合屏幕"
        Me.PictureBox适合屏幕.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox适合屏幕.TabIndex = 0
        Me.PictureBox适合屏幕.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox适合屏幕, "适合屏幕")
        'PictureBox实际像素
        Me.PictureBox实际像素.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox实际像素.BackgroundImage = My.Resources.Resources.FitFull_Normal
        Me.PictureBox实际像素.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox实际像素.Location = New System.Drawing.Point(174, 4)
        Me.PictureBox实际像素.Name = "PictureBox实际像素"
        Me.PictureBox实际像素.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox实际像素.TabIndex = 0
        Me.PictureBox实际像素.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox实际像素, "1:1显示")
        'PictureBox缩小
        Me.PictureBox缩小.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox缩小.BackgroundImage = My.Resources.Resources.Zoomout_Normal
        Me.PictureBox缩小.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox缩小.Location = New System.Drawing.Point(133, 4)
        Me.PictureBox缩小.Name = "PictureBox缩小"
        Me.PictureBox缩小.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox缩小.TabIndex = 0
        Me.PictureBox缩小.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox缩小, "缩小")
        'PictureBox放大
        Me.PictureBox放大.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox放大.BackgroundImage = My.Resources.Resources.ZoomIn_Normal
        Me.PictureBox放大.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox放大.Location = New System.Drawing.Point(100, 4)
        Me.PictureBox放大.Name = "PictureBox放大"
        Me.PictureBox放大.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox放大.TabIndex = 0
        Me.PictureBox放大.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox放大, "放大")
        'PictureBox开启辅助
        Me.PictureBox开启辅助.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox开启辅助.BackgroundImage = My.Resources.Resources.Assist_Normal
        Me.PictureBox开启辅助.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox开启辅助.Location = New System.Drawing.Point(55, 4)
        Me.PictureBox开启辅助.Name = "PictureBox开启辅助"
        Me.PictureBox开启辅助.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox开启辅助.TabIndex = 0
        Me.PictureBox开启辅助.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox开启辅助, "开启辅助")
        'PictureBox设置
        Me.PictureBox设置.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox设置.BackgroundImage = My.Resources.Resources.Setting_Normal
        Me.PictureBox设置.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox设置.Location = New System.Drawing.Point(4, 4)
        Me.PictureBox设置.Name = "PictureBox设置"
        Me.PictureBox设置.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox设置.TabIndex = 0
        Me.PictureBox设置.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox设置, "设置")
        'Label_Tran
        Me.Label_Tran.AutoSize = True
        Me.Label_Tran.BackColor = System.Drawing.Color.Transparent
        Me.Label_Tran.ForeColor = System.Drawing.Color.White
        Me.Label_Tran.Location = New System.Drawing.Point(10, 34)
        Me.Label_Tran.Name = "Label_Tran"
        Me.Label_Tran.Size = New System.Drawing.Size(29, 12)
        Me.Label_Tran.TabIndex = 2
        Me.Label_Tran.Text = "100%"
        'Panel_Tran
        Me.Panel_Tran.BackColor = System.Drawing.Color.Black
        Me.Panel_Tran.Controls.Add(Me.Label_Tran)
        Me.Panel_Tran.Location = New System.Drawing.Point(12, 33)
        Me.Panel_Tran.Name = "Panel_Tran"
        Me.Panel_Tran.Size = New System.Drawing.Size(48, 79)
        Me.Panel_Tran.TabIndex = 3
        'Panel透明度
        Me.Panel透明度.BackColor = System.Drawing.Color.LightGray
        Me.Panel透明度.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel透明度.Controls.Add(Me.Panel_Tran)
        Me.Panel透明度.Controls.Add(Me.VTrackBar1)
        Me.Panel透明度.Location = New System.Drawing.Point(88, 121)
        Me.Panel透明度.Name = "Panel透明度"
        Me.Panel透明度.Size = New System.Drawing.Size(124, 150)
        Me.Panel透明度.TabIndex = 11
        Me.Panel透明度.Visible = False
        'VTrackBar1
        Me.VTrackBar1.Location = New System.Drawing.Point(70, 9)
        Me.VTrackBar1.Name = "VTrackBar1"
        Me.VTrackBar1.Size = New System.Drawing.Size(42, 127)
        Me.VTrackBar1.TabIndex = 0
        'Panel图形
        Me.Panel图形.BackColor = System.Drawing.Color.LightGray
        Me.Panel图形.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel图形.Controls.Add(Me.PictureBox矩形)
        Me.Panel图形.Controls.Add(Me.PictureBox圆形)
        Me.Panel图形.Controls.Add(Me.PictureBox三角)
        Me.Panel图形.Location = New System.Drawing.Point(89, 228)
        Me.Panel图形.Name = "Panel图形"
        Me.Panel图形.Size = New System.Drawing.Size(122, 48)
        Me.Panel图形.TabIndex = 10
        Me.Panel图形.Visible = False
        'PictureBox矩形
        Me.PictureBox矩形.BackgroundImage = My.Resources.Resources.Rectangle_Normal
        Me.PictureBox矩形.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox矩形.Location = New System.Drawing.Point(79, 8)
        Me.PictureBox矩形.Name = "PictureBox矩形"
        Me.PictureBox矩形.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox矩形.TabIndex = 0
        Me.PictureBox矩形.TabStop = False
        'PictureBox圆形
        Me.PictureBox圆形.BackgroundImage = My.Resources.Resources.Circle_Normal
        Me.PictureBox圆形.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox圆形.Location = New System.Drawing.Point(46, 8)
        Me.PictureBox圆形.Name = "PictureBox圆形"
        Me.PictureBox圆形.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox圆形.TabIndex = 0
        Me.PictureBox圆形.TabStop = False
        'PictureBox三角
        Me.PictureBox三角.BackgroundImage = My.Resources.Resources.Triangle_Normal
        Me.PictureBox三角.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox三角.Location = New System.Drawing.Point(13, 8)
        Me.PictureBox三角.Name = "PictureBox三角"
        Me.PictureBox三角.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox三角.TabIndex = 0
        Me.PictureBox三角.TabStop = False
        'Panel颜色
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
        Me.Panel颜色.Location = New System.Drawing.Point(89, 168)
        Me.Panel颜色.Name = "Panel颜色"
        Me.Panel颜色.Size = New System.Drawing.Size(200, 100)
        Me.Panel颜色.TabIndex = 7
        Me.Panel颜色.Visible = False
        'MColor8
        Me.MColor8.BackColor = System.Drawing.Color.Black
        Me.MColor8.Location = New System.Drawing.Point(149, 56)
        Me.MColor8.Name = "MColor8"
        Me.MColor8.Size = New System.Drawing.Size(34, 34)
        Me.MColor8.TabIndex = 0
        'MColor7
        Me.MColor7.BackColor = System.Drawing.Color.Red
        Me.MColor7.Location = New System.Drawing.Point(104, 56)
        Me.MColor7.Name = "MColor7"
        Me.MColor7.Size = New System.Drawing.Size(34, 34)
        Me.MColor7.TabIndex = 0
        'MColor6
        Me.MColor6.BackColor = System.Drawing.Color.LimeGreen
        Me.MColor6.Location = New System.Drawing.Point(59, 56)
        Me.MColor6.Name = "MColor6"
        Me.MColor6.Size = New System.Drawing.Size(34, 34)
        Me.MColor6.TabIndex = 0
        'MColor5
        Me.MColor5.BackColor = System.Drawing.Color.Blue
        Me.MColor5.Location = New System.Drawing.Point(14, 56)
        Me.MColor5.Name = "MColor5"
        Me.MColor5.Size = New System.Drawing.Size(34, 34)
        Me.MColor5.TabIndex = 0
        'MColor4
        Me.MColor4.BackColor = System.Drawing.Color.Cyan
        Me.MColor4.Location = New System.Drawing.Point(149, 10)
        Me.MColor4.Name = "MColor4"
        Me.MColor4.Size = New System.Drawing.Size(34, 34)
        Me.MColor4.TabIndex = 0
        'MColor3
        Me.MColor3.BackColor = System.Drawing.Color.Magenta
        Me.MColor3.Location = New System.Drawing.Point(104, 10)
        Me.MColor3.Name = "MColor3"
        Me.MColor3.Size = New System.Drawing.Size(34, 34)
        Me.MColor3.TabIndex = 0
        'MColor2
        Me.MColor2.BackColor = System.Drawing.Color.Yellow
        Me.MColor2.Location = New System.Drawing.Point(59, 10)
        Me.MColor2.Name = "MColor2"
        Me.MColor2.Size = New System.Drawing.Size(34, 34)
        Me.MColor2.TabIndex = 0
        'MColor1
        Me.MColor1.BackColor = System.Drawing.Color.White
        Me.MColor1.Location = New System.Drawing.Point(14, 10)
        Me.MColor1.Name = "MColor1"
        Me.MColor1.Size = New System.Drawing.Size(34, 34)
        Me.MColor1.TabIndex = 0
        'Panel线宽
        Me.Panel线宽.BackColor = System.Drawing.Color.LightGray
        Me.Panel线宽.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel线宽.Controls.Add(Me.LineWidth6)
        Me.Panel线宽.Controls.Add(Me.LineWidth5)
        Me.Panel线宽.Controls.Add(Me.LineWidth4)
        Me.Panel线宽.Controls.Add(Me.LineWidth3)
        Me.Panel线宽.Controls.Add(Me.LineWidth2)
        Me.Panel线宽.Controls.Add(Me.LineWidth1)
        Me.Panel线宽.Location = New System.Drawing.Point(89, 69)
        Me.Panel线宽.Name = "Panel线宽"
        Me.Panel线宽.Size = New System.Drawing.Size(215, 211)
        Me.Panel线宽.TabIndex = 9
        Me.Panel线宽.Visible = False
        'LineWidth6
        Me.LineWidth6.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth6.Location = New System.Drawing.Point(8, 170)
        Me.LineWidth6.Name = "LineWidth6"
        Me.LineWidth6.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth6.TabIndex = 0
        'LineWidth5
        Me.LineWidth5.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth5.Location = New System.Drawing.Point(8, 138)
        Me.LineWidth5.Name = "LineWidth5"
        Me.LineWidth5.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth5.TabIndex = 0
        'LineWidth4
        Me.LineWidth4.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth4.Location = New System.Drawing.Point(8, 106)
        Me.LineWidth4.Name = "LineWidth4"
        Me.LineWidth4.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth4.TabIndex = 0
        'LineWidth3
        Me.LineWidth3.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth3.Location = New System.Drawing.Point(8, 74)
        Me.LineWidth3.Name = "LineWidth3"
        Me.LineWidth3.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth3.TabIndex = 0
        'LineWidth2
        Me.LineWidth2.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth2.Location = New System.Drawing.Point(8, 42)
        Me.LineWidth2.Name = "LineWidth2"
        Me.LineWidth2.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth2.TabIndex = 0
        'LineWidth1
        Me.LineWidth1.BackColor = System.Drawing.Color.Transparent
        Me.LineWidth1.Location = New System.Drawing.Point(8, 10)
        Me.LineWidth1.Name = "LineWidth1"
        Me.LineWidth1.Size = New System.Drawing.Size(197, 32)
        Me.LineWidth1.TabIndex = 0
        'Panel线型
        Me.Panel线型.BackColor = System.Drawing.Color.LightGray
        Me.Panel线型.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel线型.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel线型.Controls.Add(Me.LineType4)
        Me.Panel线型.Controls.Add(Me.LineType3)
        Me.Panel线型.Controls.Add(Me.LineType2)
        Me.Panel线型.Controls.Add(Me.LineType1)
        Me.Panel线型.Location = New System.Drawing.Point(89, 121)
        Me.Panel线型.Name = "Panel线型"
        Me.Panel线型.Size = New System.Drawing.Size(215, 144)
        Me.Panel线型.TabIndex = 8
        Me.Panel线型.Visible = False
        'LineType4
        Me.LineType4.BackColor = System.Drawing.Color.Transparent
        Me.LineType4.Location = New System.Drawing.Point(13, 104)
        Me.LineType4.Name = "LineType4"
        Me.LineType4.Size = New System.Drawing.Size(189, 32)
        Me.LineType4.TabIndex = 1
        'LineType3
        Me.LineType3.BackColor = System.Drawing.Color.Transparent
        Me.LineType3.Location = New System.Drawing.Point(13, 72)
        Me.LineType3.Name = "LineType3"
        Me.LineType3.Size = New System.Drawing.Size(189, 32)
        Me.LineType3.TabIndex = 1
        'LineType2
        Me.LineType2.BackColor = System.Drawing.Color.Transparent
        Me.LineType2.Location = New System.Drawing.Point(13, 40)
        Me.LineType2.Name = "LineType2"
        Me.LineType2.Size = New System.Drawing.Size(189, 32)
        Me.LineType2.TabIndex = 1
        'LineType1
        Me.LineType1.BackColor = System.Drawing.Color.Transparent
        Me.LineType1.Location = New System.Drawing.Point(13, 8)
        Me.LineType1.Name = "LineType1"
        Me.LineType1.Size = New System.Drawing.Size(189, 32)
        Me.LineType1.TabIndex = 1
        'Panel开启辅助
        Me.Panel开启辅助.BackColor = System.Drawing.Color.LightGray
        Me.Panel开启辅助.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel开启辅助.Location = New System.Drawing.Point(12, 400)
        Me.Panel开启辅助.Name = "Panel开启辅助"
        Me.Panel开启辅助.Size = New System.Drawing.Size(261, 89)
        Me.Panel开启辅助.TabIndex = 15
        Me.Panel开启辅助.Visible = False
        'Panel_dpi
        Me.Panel_dpi.BackColor = System.Drawing.Color.LightGray
        Me.Panel_dpi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_dpi.Location = New System.Drawing.Point(726, 400)
        Me.Panel_dpi.Name = "Panel_dpi"
        Me.Panel_dpi.Size = New System.Drawing.Size(303, 100)
        Me.Panel_dpi.TabIndex = 16
        Me.Panel_dpi.Visible = False
        'Timer1
        Me.Timer1.Interval = 500
        'Panel1
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BackgroundImage = My.Resources.Resources.BoardBk
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.PictureBox移动)
        Me.Panel1.Controls.Add(Me.PictureBox保存)
        Me.Panel1.Controls.Add(Me.PictureBox图形)
        Me.Panel1.Controls.Add(Me.PictureBox透明度)
        Me.Panel1.Controls.Add(Me.PictureBox线型)
        Me.Panel1.Controls.Add(Me.PictureBox颜色)
        Me.Panel1.Controls.Add(Me.PictureBox线宽)
        Me.Panel1.Controls.Add(Me.PictureBox删除)
        Me.Panel1.Controls.Add(Me.PictureBox橡皮刷)
        Me.Panel1.Controls.Add(Me.PictureBox荧光笔)
        Me.Panel1.Controls.Add(Me.PictureBox画笔3)
        Me.Panel1.Controls.Add(Me.PictureBox画笔2)
        Me.Panel1.Controls.Add(Me.PictureBox画笔1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(75, 249)
        Me.Panel1.TabIndex = 6
        'Panel设置
        Me.Panel设置.BackgroundImage = My.Resources.Resources.SettingBk1
        Me.Panel设置.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel设置.Controls.Add(Me.ImageText产品信息)
        Me.Panel设置.Controls.Add(Me.ImageText冻结视频)
        Me.Panel设置.Controls.Add(Me.ImageText设备列表)
        Me.Panel设置.Controls.Add(Me.ImageText自定目录)
        Me.Panel设置.Controls.Add(Me.ImageText对焦)
        Me.Panel设置.Controls.Add(Me.ImageText曝光)
        Me.Panel设置.Controls.Add(Me.PictureBox对焦默认)
        Me.Panel设置.Controls.Add(Me.PictureBox曝光默认)
        Me.Panel设置.Controls.Add(Me.PictureBox饱和默认)
        Me.Panel设置.Controls.Add(Me.PictureBox对比默认)
        Me.Panel设置.Controls.Add(Me.PictureBox亮度默认)
        Me.Panel设置.Controls.Add(Me.HTrackBar对焦)
        Me.Panel设置.Controls.Add(Me.Label对焦)
        Me.Panel设置.Controls.Add(Me.HTrackBar曝光)
        Me.Panel设置.Controls.Add(Me.Label曝光)
        Me.Panel设置.Controls.Add(Me.HTrackBar饱和度)
        Me.Panel设置.Controls.Add(Me.Label饱和度)
        Me.Panel设置.Controls.Add(Me.HTrackBar对比度)
        Me.Panel设置.Controls.Add(Me.Label对比度)
        Me.Panel设置.Controls.Add(Me.Label3)
        Me.Panel设置.Controls.Add(Me.HTrackBar亮度)
        Me.Panel设置.Controls.Add(Me.Label2)
        Me.Panel设置.Controls.Add(Me.Label亮度)
        Me.Panel设置.Controls.Add(Me.Label1)
        Me.Panel设置.Location = New System.Drawing.Point(310, 107)
        Me.Panel设置.Name = "Panel设置"
        Me.Panel设置.Size = New System.Drawing.Size(390, 400)
        Me.Panel设置.TabIndex = 14
        Me.Panel设置.Visible = False
        'ImageText产品信息
        Me.ImageText产品信息.BackColor = System.Drawing.Color.LightGray
        Me.ImageText产品信息.Location = New System.Drawing.Point(212, 362)
        Me.ImageText产品信息.Name = "ImageText产品信息"
        Me.ImageText产品信息.Size = New System.Drawing.Size(144, 32)
        Me.ImageText产品信息.TabIndex = 3
        'ImageText冻结视频
        Me.ImageText冻结视频.BackColor = System.Drawing.Color.LightGray
        Me.ImageText冻结视频.Location = New System.Drawing.Point(13, 362)
        Me.ImageText冻结视频.Name = "ImageText冻结视频"
        Me.ImageText冻结视频.Size = New System.Drawing.Size(144, 32)
        Me.ImageText冻结视频.TabIndex = 3
        'ImageText设备列表
        Me.ImageText设备列表.BackColor = System.Drawing.Color.LightGray
        Me.ImageText设备列表.Location = New System.Drawing.Point(212, 324)
        Me.ImageText设备列表.Name = "ImageText设备列表"
        Me.ImageText设备列表.Size = New System.Drawing.Size(144, 32)
        Me.ImageText设备列表.TabIndex = 3
        'ImageText自定目录
        Me.ImageText自定目录.BackColor = System.Drawing.Color.LightGray
        Me.ImageText自定目录.Location = New System.Drawing.Point(13, 324)
        Me.ImageText自定目录.Name = "ImageText自定目录"
        Me.ImageText自定目录.Size = New System.Drawing.Size(144, 32)
        Me.ImageText自定目录.TabIndex = 3
        'ImageText对焦
        Me.ImageText对焦.BackColor = System.Drawing.Color.LightGray
        Me.ImageText对焦.Location = New System.Drawing.Point(13, 233)
        Me.ImageText对焦.Name = "ImageText对焦"
        Me.ImageText对焦.Size = New System.Drawing.Size(144, 32)
        Me.ImageText对焦.TabIndex = 3
        'ImageText曝光
        Me.ImageText曝光.BackColor = System.Drawing.Color.LightGray
        Me.ImageText曝光.Location = New System.Drawing.Point(13, 149)
        Me.ImageText曝光.Name = "ImageText曝光"
        Me.ImageText曝光.Size = New System.Drawing.Size(144, 32)
        Me.ImageText曝光.TabIndex = 3
        'PictureBox对焦默认
        Me.PictureBox对焦默认.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox对焦默认.BackgroundImage = My.Resources.Resources.DefaultValue_Normal
        Me.PictureBox对焦默认.Location = New System.Drawing.Point(325, 269)
        Me.PictureBox对焦默认.Name = "PictureBox对焦默认"
        Me.PictureBox对焦默认.Size = New System.Drawing.Size(60, 40)
        Me.PictureBox对焦默认.TabIndex = 2
        Me.PictureBox对焦默认.TabStop = False
        'PictureBox曝光默认
        Me.PictureBox曝光默认.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox曝光默认.BackgroundImage = My.Resources.Resources.DefaultValue_Normal
        Me.PictureBox曝光默认.Location = New System.Drawing.Point(325, 188)
        Me.PictureBox曝光默认.Name = "PictureBox曝光默认"
        Me.PictureBox曝光默认.Size = New System.Drawing.Size(60, 40)
        Me.PictureBox曝光默认.TabIndex = 2
        Me.PictureBox曝光默认.TabStop = False
        'PictureBox饱和默认
        Me.PictureBox饱和默认.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox饱和默认.BackgroundImage = My.Resources.Resources.DefaultValue_Normal
        Me.PictureBox饱和默认.Location = New System.Drawing.Point(325, 102)
        Me.PictureBox饱和默认.Name = "PictureBox饱和默认"
        Me.PictureBox饱和默认.Size = New System.Drawing.Size(60, 40)
        Me.PictureBox饱和默认.TabIndex = 2
        Me.PictureBox饱和默认.TabStop = False
        'PictureBox对比默认
        Me.PictureBox对比默认.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox对比默认.BackgroundImage = My.Resources.Resources.DefaultValue_Normal
        Me.PictureBox对比默认.Location = New System.Drawing.Point(325, 57)
        Me.PictureBox对比默认.Name = "PictureBox对比默认"
        Me.PictureBox对比默认.Size = New System.Drawing.Size(60, 40)
        Me.PictureBox对比默认.TabIndex = 2
        Me.PictureBox对比默认.TabStop = False
        'PictureBox亮度默认
        Me.PictureBox亮度默认.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox亮度默认.BackgroundImage = My.Resources.Resources.DefaultValue_Normal
        Me.PictureBox亮度默认.Location = New System.Drawing.Point(325, 12)
        Me.PictureBox亮度默认.Name = "PictureBox亮度默认"
        Me.PictureBox亮度默认.Size = New System.Drawing.Size(60, 40)
        Me.PictureBox亮度默认.TabIndex = 2
        Me.PictureBox亮度默认.TabStop = False
        'HTrackBar对焦
        Me.HTrackBar对焦.BackColor = System.Drawing.Color.LightGray
        Me.HTrackBar对焦.Location = New System.Drawing.Point(69, 268)
        Me.HTrackBar对焦.Name = "HTrackBar对焦"
        Me.HTrackBar对焦.Size = New System.Drawing.Size(210, 42)
        Me.HTrackBar对焦.TabIndex = 1
        'Label对焦
        Me.Label对焦.AutoSize = True
        Me.Label对焦.BackColor = System.Drawing.Color.Transparent
        Me.Label对焦.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label对焦.Location = New System.Drawing.Point(297, 282)
        Me.Label对焦.Name = "Label对焦"
        Me.Label对焦.Size = New System.Drawing.Size(14, 14)
        Me.Label对焦.TabIndex = 0
        Me.Label对焦.Text = "0"
        'HTrackBar曝光
        Me.HTrackBar曝光.BackColor = System.Drawing.Color.LightGray
        Me.HTrackBar曝光.Location = New System.Drawing.Point(69, 187)
        Me.HTrackBar曝光.Name = "HTrackBar曝光"
        Me.HTrackBar曝光.Size = New System.Drawing.Size(210, 42)
        Me.HTrackBar曝光.TabIndex = 1
        'Label曝光
        Me.Label曝光.AutoSize = True
        Me.Label曝光.BackColor = System.Drawing.Color.Transparent
        Me.Label曝光.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label曝光.Location = New System.Drawing.Point(297, 201)
        Me.Label曝光.Name = "Label曝光"
        Me.Label曝光.Size = New System.Drawing.Size(14, 14)
        Me.Label曝光.TabIndex = 0
        Me.Label曝光.Text = "0"
        'HTrackBar饱和度
        Me.HTrackBar饱和度.BackColor = System.Drawing.Color.LightGray
        Me.HTrackBar饱和度.Location = New System.Drawing.Point(69, 101)
        Me.HTrackBar饱和度.Name = "HTrackBar饱和度"
        Me.HTrackBar饱和度.Size = New System.Drawing.Size(210, 42)
        Me.HTrackBar饱和度.TabIndex = 1
        'Label饱和度
        Me.Label饱和度.AutoSize = True
        Me.Label饱和度.BackColor = System.Drawing.Color.Transparent
        Me.Label饱和度.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label饱和度.Location = New System.Drawing.Point(297, 115)
        Me.Label饱和度.Name = "Label饱和度"
        Me.Label饱和度.Size = New System.Drawing.Size(14, 14)
        Me.Label饱和度.TabIndex = 0
        Me.Label饱和度.Text = "0"
        'HTrackBar对比度
        Me.HTrackBar对比度.BackColor = System.Drawing.Color.LightGray
        Me.HTrackBar对比度.Location = New System.Drawing.Point(69, 56)
        Me.HTrackBar对比度.Name = "HTrackBar对比度"
        Me.HTrackBar对比度.Size = New System.Drawing.Size(210, 42)
        Me.HTrackBar对比度.TabIndex = 1
        'Label对比度
        Me.Label对比度.AutoSize = True
        Me.Label对比度.BackColor = System.Drawing.Color.Transparent
        Me.Label对比度.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label对比度.Location = New System.Drawing.Point(297, 70)
        Me.Label对比度.Name = "Label对比度"
        Me.Label对比度.Size = New System.Drawing.Size(14, 14)
        Me.Label对比度.TabIndex = 0
        Me.Label对比度.Text = "0"
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 14)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "饱和度"
        'HTrackBar亮度
        Me.HTrackBar亮度.BackColor = System.Drawing.Color.LightGray
        Me.HTrackBar亮度.Location = New System.Drawing.Point(69, 11)
        Me.HTrackBar亮度.Name = "HTrackBar亮度"
        Me.HTrackBar亮度.Size = New System.Drawing.Size(210, 42)
        Me.HTrackBar亮度.TabIndex = 1
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 14)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "对比度"
        'Label亮度
        Me.Label亮度.AutoSize = True
        Me.Label亮度.BackColor = System.Drawing.Color.Transparent
        Me.Label亮度.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label亮度.Location = New System.Drawing.Point(297, 25)
        Me.Label亮度.Name = "Label亮度"
        Me.Label亮度.Size = New System.Drawing.Size(14, 14)
        Me.Label亮度.TabIndex = 0
        Me.Label亮度.Text = "0"
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "亮度"
        'Panel_Btools
        Me.Panel_Btools.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_Btools.BackgroundImage = My.Resources.Resources.VideoCtrlBk
        Me.Panel_Btools.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel_Btools.Controls.Add(Me.Panel分辨率)
        Me.Panel_Btools.Controls.Add(Me.PictureBox退出)
        Me.Panel_Btools.Controls.Add(Me.PictureBox全屏)
        Me.Panel_Btools.Controls.Add(Me.PictureBox最小化)
        Me.Panel_Btools.Controls.Add(Me.PictureBox录像)
        Me.Panel_Btools.Controls.Add(Me.PictureBox拍照)
        Me.Panel_Btools.Controls.Add(Me.PictureBox图像比较)
        Me.Panel_Btools.Controls.Add(Me.PictureBox右旋)
        Me.Panel_Btools.Controls.Add(Me.PictureBox左旋)
        Me.Panel_Btools.Controls.Add(Me.PictureBox高质)
        Me.Panel_Btools.Controls.Add(Me.PictureBox高速)
        Me.Panel_Btools.Controls.Add(Me.PictureBox适合屏幕)
        Me.Panel_Btools.Controls.Add(Me.PictureBox实际像素)
        Me.Panel_Btools.Controls.Add(Me.PictureBox缩小)
        Me.Panel_Btools.Controls.Add(Me.PictureBox放大)
        Me.Panel_Btools.Controls.Add(Me.PictureBox开启辅助)
        Me.Panel_Btools.Controls.Add(Me.PictureBox设置)
        Me.Panel_Btools.Location = New System.Drawing.Point(75, 513)
        Me.Panel_Btools.Name = "Panel_Btools"
        Me.Panel_Btools.Size = New System.Drawing.Size(772, 40)
        Me.Panel_Btools.TabIndex = 13
        'Panel设备列表
        Me.Panel设备列表.BackColor = System.Drawing.Color.LightGray
        Me.Panel设备列表.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel设备列表.Location = New System.Drawing.Point(12, 305)
        Me.Panel设备列表.Name = "Panel设备列表"
        Me.Panel设备列表.Size = New System.Drawing.Size(261, 89)
        Me.Panel设备列表.TabIndex = 15
        Me.Panel设备列表.Visible = False
        'PanelSecCam
        Me.PanelSecCam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelSecCam.Controls.Add(Me.PanelSecCamTitle)
        Me.PanelSecCam.Location = New System.Drawing.Point(719, 63)
        Me.PanelSecCam.Name = "PanelSecCam"
        Me.PanelSecCam.Size = New System.Drawing.Size(320, 275)
        Me.PanelSecCam.TabIndex = 17
        Me.PanelSecCam.Visible = False
        'PanelSecCamTitle
        Me.PanelSecCamTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelSecCamTitle.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.PanelSecCamTitle.Controls.Add(Me.PictureBox4)
        Me.PanelSecCamTitle.Controls.Add(Me.PictureBox3)
        Me.PanelSecCamTitle.Controls.Add(Me.PictureBox2)
        Me.PanelSecCamTitle.Controls.Add(Me.PictureBox1)
        Me.PanelSecCamTitle.Location = New System.Drawing.Point(0, 0)
        Me.PanelSecCamTitle.Name = "PanelSecCamTitle"
        Me.PanelSecCamTitle.Size = New System.Drawing.Size(318, 35)
        Me.PanelSecCamTitle.TabIndex = 0
        'PictureBox4
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackgroundImage = My.Resources.Resources.RoteR
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.Location = New System.Drawing.Point(286, 1)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox4.TabIndex = 0
        Me.PictureBox4.TabStop = False
        'PictureBox3
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackgroundImage = My.Resources.Resources.RoteL
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Location = New System.Drawing.Point(253, 1)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.TabIndex = 0
        Me.PictureBox3.TabStop = False
        'PictureBox2
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = My.Resources.Resources.chang
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(220, 1)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        'PictureBox1
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.Close_A
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(2, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.Label4.Location = New System.Drawing.Point(108, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Label4"
        Me.Label4.Visible = False
        'TimerClose2
        Me.TimerClose2.Interval = 500
        'Timer2切换
        Me.Timer2切换.Interval = 600
        'Timer3
        Me.Timer3.Interval = 3000
        'ShowPiece
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1051, 565)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PanelSecCam)
        Me.Controls.Add(Me.Panel_dpi)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel线型)
        Me.Controls.Add(Me.Panel线宽)
        Me.Controls.Add(Me.Panel颜色)
        Me.Controls.Add(Me.Panel图形)
        Me.Controls.Add(Me.Panel透明度)
        Me.Controls.Add(Me.Panel设备列表)
        Me.Controls.Add(Me.Panel开启辅助)
        Me.Controls.Add(Me.Panel设置)
        Me.Controls.Add(Me.Panel_Btools)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ShowPiece"
        Me.Text = "ShowPiece"
        CType(Me.PictureBox移动, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox保存, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox图形, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox透明度, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox线型, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox颜色, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox线宽, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox删除, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox橡皮刷, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox荧光笔, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox画笔3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox画笔2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox画笔1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel分辨率.ResumeLayout(False)
        Me.Panel分辨率.PerformLayout()
        CType(Me.PictureBox退出, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox全屏, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox最小化, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox录像, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox拍照, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox图像比较, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox右旋, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox左旋, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox高质, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox高速, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox适合屏幕, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox实际像素, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox缩小, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox放大, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox开启辅助, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox设置, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Tran.ResumeLayout(False)
        Me.Panel_Tran.PerformLayout()
        Me.Panel透明度.ResumeLayout(False)
        Me.Panel图形.ResumeLayout(False)
        CType(Me.PictureBox矩形, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox圆形, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox三角, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel颜色.ResumeLayout(False)
        Me.Panel线宽.ResumeLayout(False)
        Me.Panel线型.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel设置.ResumeLayout(False)
        Me.Panel设置.PerformLayout()
        CType(Me.PictureBox对焦默认, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox曝光默认, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox饱和默认, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox对比默认, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox亮度默认, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Btools.ResumeLayout(False)
        Me.PanelSecCam.ResumeLayout(False)
        Me.PanelSecCamTitle.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
