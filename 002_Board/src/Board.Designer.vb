<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Board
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Board))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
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
        Me.PictureBox锁屏 = New System.Windows.Forms.PictureBox
        Me.PictureBox退出 = New System.Windows.Forms.PictureBox
        Me.Panel颜色 = New System.Windows.Forms.Panel
        Me.MColor8 = New mColor.mColor
        Me.MColor7 = New mColor.mColor
        Me.MColor6 = New mColor.mColor
        Me.MColor5 = New mColor.mColor
        Me.MColor4 = New mColor.mColor
        Me.MColor3 = New mColor.mColor
        Me.MColor2 = New mColor.mColor
        Me.MColor1 = New mColor.mColor
        Me.Panel透明度 = New System.Windows.Forms.Panel
        Me.Panel_Tran = New System.Windows.Forms.Panel
        Me.Label_Tran = New System.Windows.Forms.Label
        Me.VTrackBar1 = New mTrack.vTrackBar
        Me.Panel图形 = New System.Windows.Forms.Panel
        Me.PictureBox矩形 = New System.Windows.Forms.PictureBox
        Me.PictureBox圆形 = New System.Windows.Forms.PictureBox
        Me.PictureBox三角 = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel线宽 = New System.Windows.Forms.Panel
        Me.LineWidth6 = New LineWidth.LineWidth
        Me.LineWidth5 = New LineWidth.LineWidth
        Me.LineWidth4 = New LineWidth.LineWidth
        Me.LineWidth3 = New LineWidth.LineWidth
        Me.LineWidth2 = New LineWidth.LineWidth
        Me.LineWidth1 = New LineWidth.LineWidth
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel线型 = New System.Windows.Forms.Panel
        Me.LineType4 = New LineType.LineType
        Me.LineType3 = New LineType.LineType
        Me.LineType2 = New LineType.LineType
        Me.LineType1 = New LineType.LineType
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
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
        CType(Me.PictureBox锁屏, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox退出, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel颜色.SuspendLayout()
        Me.Panel透明度.SuspendLayout()
        Me.Panel_Tran.SuspendLayout()
        Me.Panel图形.SuspendLayout()
        CType(Me.PictureBox矩形, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox圆形, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox三角, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel线宽.SuspendLayout()
        Me.Panel线型.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "拍照.png")
        Me.ImageList1.Images.SetKeyName(1, "区间拍照.png")
        Me.ImageList1.Images.SetKeyName(2, "全屏.png")
        Me.ImageList1.Images.SetKeyName(3, "适合大小.png")
        Me.ImageList1.Images.SetKeyName(4, "缩小.png")
        '
        'PictureBox保存
        '
        Me.PictureBox保存.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox保存.BackgroundImage = My.Resources.Resources.Save_Normal
        Me.PictureBox保存.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox保存.Location = New System.Drawing.Point(39, 244)
        Me.PictureBox保存.Name = "PictureBox保存"
        Me.PictureBox保存.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox保存.TabIndex = 0
        Me.PictureBox保存.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox保存, "保存")
        '
        'PictureBox图形
        '
        Me.PictureBox图形.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox图形.BackgroundImage = My.Resources.Resources.Shape_Normal
        Me.PictureBox图形.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox图形.Location = New System.Drawing.Point(6, 244)
        Me.PictureBox图形.Name = "PictureBox图形"
        Me.PictureBox图形.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox图形.TabIndex = 0
        Me.PictureBox图形.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox图形, "形状")
        '
        'PictureBox透明度
        '
        Me.PictureBox透明度.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox透明度.BackgroundImage = My.Resources.Resources.Transparent_Normal
        Me.PictureBox透明度.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox透明度.Location = New System.Drawing.Point(39, 212)
        Me.PictureBox透明度.Name = "PictureBox透明度"
        Me.PictureBox透明度.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox透明度.TabIndex = 0
        Me.PictureBox透明度.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox透明度, "透明度")
        '
        'PictureBox线型
        '
        Me.PictureBox线型.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox线型.BackgroundImage = My.Resources.Resources.LineType_Normal
        Me.PictureBox线型.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox线型.Location = New System.Drawing.Point(39, 180)
        Me.PictureBox线型.Name = "PictureBox线型"
        Me.PictureBox线型.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox线型.TabIndex = 0
        Me.PictureBox线型.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox线型, "线型")
        '
        'PictureBox颜色
        '
        Me.PictureBox颜色.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox颜色.BackgroundImage = My.Resources.Resources.Color_Normal
        Me.PictureBox颜色.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox颜色.Location = New System.Drawing.Point(6, 212)
        Me.PictureBox颜色.Name = "PictureBox颜色"
        Me.PictureBox颜色.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox颜色.TabIndex = 0
        Me.PictureBox颜色.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox颜色, "颜色")
        '
        'PictureBox线宽
        '
        Me.PictureBox线宽.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox线宽.BackgroundImage = My.Resources.Resources.LineWidth_Normal
        Me.PictureBox线宽.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox线宽.Location = New System.Drawing.Point(6, 180)
        Me.PictureBox线宽.Name = "PictureBox线宽"
        Me.PictureBox线宽.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox线宽.TabIndex = 0
        Me.PictureBox线宽.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox线宽, "线宽")
        '
        'PictureBox删除
        '
        Me.PictureBox删除.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox删除.BackgroundImage = My.Resources.Resources.Delete_Normal
        Me.PictureBox删除.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox删除.Location = New System.Drawing.Point(39, 148)
        Me.PictureBox删除.Name = "PictureBox删除"
        Me.PictureBox删除.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox删除.TabIndex = 0
        Me.PictureBox删除.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox删除, "删除")
        '
        'PictureBox橡皮刷
        '
        Me.PictureBox橡皮刷.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox橡皮刷.BackgroundImage = My.Resources.Resources.Eraser_Normal
        Me.PictureBox橡皮刷.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox橡皮刷.Location = New System.Drawing.Point(6, 148)
        Me.PictureBox橡皮刷.Name = "PictureBox橡皮刷"
        Me.PictureBox橡皮刷.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox橡皮刷.TabIndex = 0
        Me.PictureBox橡皮刷.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox橡皮刷, "橡皮刷")
        '
        'PictureBox荧光笔
        '
        Me.PictureBox荧光笔.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox荧光笔.BackgroundImage = My.Resources.Resources.Flash_Normal
        Me.PictureBox荧光笔.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox荧光笔.Location = New System.Drawing.Point(39, 116)
        Me.PictureBox荧光笔.Name = "PictureBox荧光笔"
        Me.PictureBox荧光笔.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox荧光笔.TabIndex = 0
        Me.PictureBox荧光笔.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox荧光笔, "荧光笔")
        '
        'PictureBox画笔3
        '
        Me.PictureBox画笔3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox画笔3.BackgroundImage = My.Resources.Resources.PenCurve_Normal_0
        Me.PictureBox画笔3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox画笔3.Location = New System.Drawing.Point(6, 116)
        Me.PictureBox画笔3.Name = "PictureBox画笔3"
        Me.PictureBox画笔3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox画笔3.TabIndex = 0
        Me.PictureBox画笔3.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox画笔3, "画笔")
        '
        'PictureBox画笔2
        '
        Me.PictureBox画笔2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox画笔2.BackgroundImage = My.Resources.Resources.PenDash_Normal_0
        Me.PictureBox画笔2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox画笔2.Location = New System.Drawing.Point(39, 84)
        Me.PictureBox画笔2.Name = "PictureBox画笔2"
        Me.PictureBox画笔2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox画笔2.TabIndex = 0
        Me.PictureBox画笔2.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox画笔2, "画笔")
        '
        'PictureBox画笔1
        '
        Me.PictureBox画笔1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox画笔1.BackgroundImage = My.Resources.Resources.PenLine_Normal_0
        Me.PictureBox画笔1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox画笔1.Location = New System.Drawing.Point(6, 84)
        Me.PictureBox画笔1.Name = "PictureBox画笔1"
        Me.PictureBox画笔1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox画笔1.TabIndex = 0
        Me.PictureBox画笔1.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox画笔1, "画笔")
        '
        'PictureBox锁屏
        '
        Me.PictureBox锁屏.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox锁屏.BackgroundImage = My.Resources.Resources.Canvas_Normal
        Me.PictureBox锁屏.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox锁屏.Location = New System.Drawing.Point(39, 52)
        Me.PictureBox锁屏.Name = "PictureBox锁屏"
        Me.PictureBox锁屏.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox锁屏.TabIndex = 0
        Me.PictureBox锁屏.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox锁屏, "锁屏")
        '
        'PictureBox退出
        '
        Me.PictureBox退出.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox退出.BackgroundImage = My.Resources.Resources.ShutDown_Normal
        Me.PictureBox退出.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox退出.Location = New System.Drawing.Point(6, 52)
        Me.PictureBox退出.Name = "PictureBox退出"
        Me.PictureBox退出.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox退出.TabIndex = 0
        Me.PictureBox退出.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox退出, "退出")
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
        Me.Panel颜色.Location = New System.Drawing.Point(167, 227)
        Me.Panel颜色.Name = "Panel颜色"
        Me.Panel颜色.Size = New System.Drawing.Size(200, 100)
        Me.Panel颜色.TabIndex = 8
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
        'Panel透明度
        '
        Me.Panel透明度.BackColor = System.Drawing.Color.LightGray
        Me.Panel透明度.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel透明度.Controls.Add(Me.Panel_Tran)
        Me.Panel透明度.Controls.Add(Me.VTrackBar1)
        Me.Panel透明度.Location = New System.Drawing.Point(166, 180)
        Me.Panel透明度.Name = "Panel透明度"
        Me.Panel透明度.Size = New System.Drawing.Size(124, 150)
        Me.Panel透明度.TabIndex = 12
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
        'Panel图形
        '
        Me.Panel图形.BackColor = System.Drawing.Color.LightGray
        Me.Panel图形.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel图形.Controls.Add(Me.PictureBox矩形)
        Me.Panel图形.Controls.Add(Me.PictureBox圆形)
        Me.Panel图形.Controls.Add(Me.PictureBox三角)
        Me.Panel图形.Location = New System.Drawing.Point(167, 287)
        Me.Panel图形.Name = "Panel图形"
        Me.Panel图形.Size = New System.Drawing.Size(122, 48)
        Me.Panel图形.TabIndex = 11
        '
        'PictureBox矩形
        '
        Me.PictureBox矩形.BackgroundImage = My.Resources.Resources.Rectangle_Normal
        Me.PictureBox矩形.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox矩形.Location = New System.Drawing.Point(79, 8)
        Me.PictureBox矩形.Name = "PictureBox矩形"
        Me.PictureBox矩形.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox矩形.TabIndex = 0
        Me.PictureBox矩形.TabStop = False
        '
        'PictureBox圆形
        '
        Me.PictureBox圆形.BackgroundImage = My.Resources.Resources.Circle_Normal
        Me.PictureBox圆形.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox圆形.Location = New System.Drawing.Point(46, 8)
        Me.PictureBox圆形.Name = "PictureBox圆形"
        Me.PictureBox圆形.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox圆形.TabIndex = 0
        Me.PictureBox圆形.TabStop = False
        '
        'PictureBox三角
        '
        Me.PictureBox三角.BackgroundImage = My.Resources.Resources.Triangle_Normal
        Me.PictureBox三角.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox三角.Location = New System.Drawing.Point(13, 8)
        Me.PictureBox三角.Name = "PictureBox三角"
        Me.PictureBox三角.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox三角.TabIndex = 0
        Me.PictureBox三角.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(171, 44)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 100)
        Me.Panel2.TabIndex = 13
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
        Me.Panel线宽.Location = New System.Drawing.Point(167, 128)
        Me.Panel线宽.Name = "Panel线宽"
        Me.Panel线宽.Size = New System.Drawing.Size(215, 211)
        Me.Panel线宽.TabIndex = 10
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
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "拍照.png")
        Me.ImageList2.Images.SetKeyName(1, "区间拍照.png")
        Me.ImageList2.Images.SetKeyName(2, "全屏.png")
        Me.ImageList2.Images.SetKeyName(3, "适合大小.png")
        Me.ImageList2.Images.SetKeyName(4, "缩小.png")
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
        Me.Panel线型.Location = New System.Drawing.Point(167, 180)
        Me.Panel线型.Name = "Panel线型"
        Me.Panel线型.Size = New System.Drawing.Size(215, 144)
        Me.Panel线型.TabIndex = 9
        '
        'LineType4
        '
        Me.LineType4.BackColor = System.Drawing.Color.Transparent
        Me.LineType4.Location = New System.Drawing.Point(13, 104)
        Me.LineType4.Name = "LineType4"
        Me.LineType4.Size = New System.Drawing.Size(189, 32)
        Me.LineType4.TabIndex = 1
        '
        'LineType3
        '
        Me.LineType3.BackColor = System.Drawing.Color.Transparent
        Me.LineType3.Location = New System.Drawing.Point(13, 72)
        Me.LineType3.Name = "LineType3"
        Me.LineType3.Size = New System.Drawing.Size(189, 32)
        Me.LineType3.TabIndex = 1
        '
        'LineType2
        '
        Me.LineType2.BackColor = System.Drawing.Color.Transparent
        Me.LineType2.Location = New System.Drawing.Point(13, 40)
        Me.LineType2.Name = "LineType2"
        Me.LineType2.Size = New System.Drawing.Size(189, 32)
        Me.LineType2.TabIndex = 1
        '
        'LineType1
        '
        Me.LineType1.BackColor = System.Drawing.Color.Transparent
        Me.LineType1.Location = New System.Drawing.Point(13, 8)
        Me.LineType1.Name = "LineType1"
        Me.LineType1.Size = New System.Drawing.Size(189, 32)
        Me.LineType1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImage = My.Resources.Resources.board_back
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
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
        Me.Panel1.Controls.Add(Me.PictureBox锁屏)
        Me.Panel1.Controls.Add(Me.PictureBox退出)
        Me.Panel1.Location = New System.Drawing.Point(90, 44)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(75, 281)
        Me.Panel1.TabIndex = 7
        '
        'Timer1
        '
        Me.Timer1.Interval = 80
        '
        'Board
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 382)
        Me.Controls.Add(Me.Panel颜色)
        Me.Controls.Add(Me.Panel透明度)
        Me.Controls.Add(Me.Panel图形)
        Me.Controls.Add(Me.Panel线宽)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel线型)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Board"
        Me.Text = "Board"
        Me.TransparencyKey = System.Drawing.SystemColors.Control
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
        CType(Me.PictureBox锁屏, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox退出, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel颜色.ResumeLayout(False)
        Me.Panel透明度.ResumeLayout(False)
        Me.Panel_Tran.ResumeLayout(False)
        Me.Panel_Tran.PerformLayout()
        Me.Panel图形.ResumeLayout(False)
        CType(Me.PictureBox矩形, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox圆形, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox三角, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel线宽.ResumeLayout(False)
        Me.Panel线型.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MColor8 As mColor.mColor
    Friend WithEvents MColor7 As mColor.mColor
    Friend WithEvents MColor6 As mColor.mColor
    Friend WithEvents MColor5 As mColor.mColor
    Friend WithEvents MColor4 As mColor.mColor
    Friend WithEvents MColor3 As mColor.mColor
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox保存 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox图形 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox透明度 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox线型 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox颜色 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox线宽 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox删除 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox橡皮刷 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox荧光笔 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox画笔3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox画笔2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox画笔1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox锁屏 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox退出 As System.Windows.Forms.PictureBox
    Friend WithEvents MColor2 As mColor.mColor
    Friend WithEvents Panel颜色 As System.Windows.Forms.Panel
    Friend WithEvents MColor1 As mColor.mColor
    Friend WithEvents LineWidth6 As LineWidth.LineWidth
    Friend WithEvents Panel透明度 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Tran As System.Windows.Forms.Panel
    Friend WithEvents Label_Tran As System.Windows.Forms.Label
    Friend WithEvents VTrackBar1 As mTrack.vTrackBar
    Friend WithEvents Panel图形 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox矩形 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox圆形 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox三角 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel线宽 As System.Windows.Forms.Panel
    Friend WithEvents LineWidth5 As LineWidth.LineWidth
    Friend WithEvents LineWidth4 As LineWidth.LineWidth
    Friend WithEvents LineWidth3 As LineWidth.LineWidth
    Friend WithEvents LineWidth2 As LineWidth.LineWidth
    Friend WithEvents LineWidth1 As LineWidth.LineWidth
    Friend WithEvents LineType1 As LineType.LineType
    Friend WithEvents LineType2 As LineType.LineType
    Friend WithEvents LineType3 As LineType.LineType
    Friend WithEvents LineType4 As LineType.LineType
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Panel线型 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
