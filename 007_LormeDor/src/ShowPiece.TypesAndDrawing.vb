' Handles drawing annotations over the main camera picture and showing the second camera's frames
' in PanelSecCam. Mouse down records the start point. Mouse move then either pans the picture by
' changing 图片起始X/图片起始Y or maps the points into picture coordinates through 坐标变换. In that second
' case it draws a shape preview into bm_缓存 or adds segments to LinePath. Timer画线 repeatedly paints
' LinePath into bm_缓存 or ygbmp and copies the result onto the form. Mouse up merges bm_缓存 into
' bm_paint, except for the highlighter, whose ygbmp is cleared later by Timer3. All these buffers
' are one third of the picture size, with width and height swapped when RoateCount is odd.
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Drawing2D
Partial Public Class ShowPiece
    Inherits System.Windows.Forms.Form

#Region "变量定义"
    Public Delegate Sub CamCallFunc(ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer)
    ''' <summary>
    ''' 副头适合大小 and 副头处理 read the frame size from these fields through mySecCam.
    ''' </summary>
    Public Structure secondCam
        Dim width As Integer
        Dim height As Integer
        Dim videoMode As Integer
    End Structure
    ''' <summary>
    ''' Timer2切换 reopens the main camera with id, videoMode, width and height from myMainCam.
    ''' </summary>
    Public Structure mainCam
        Dim width As Integer
        Dim height As Integer
        Dim maxWidth As Integer
        Dim maxHeight As Integer
        Dim minWidth As Integer
        Dim minHeight As Integer
        Dim id As Integer
        Dim videoMode As Integer
        Dim supportMode As Integer
        Dim isJiuPian As Boolean
        Dim isWaterMark As Boolean
    End Structure
    Public Structure configObject
        Dim 对比度值 As Integer
        Dim 亮度值 As Integer
        Dim 饱和度 As Integer
        Dim 曝光值 As Integer
        Dim 是否自动曝光 As Boolean
        Dim 是否自动对焦 As Boolean
        Dim 文件路径 As String
    End Structure
    ''' <summary>
    ''' Numbering starts at 1, so an mshape of 0 matches none of the shape branches below.
    ''' </summary>
    Public Enum shape
        直线 = 1
        虚线
        箭头
        任意线
        三角
        圆形
        矩形
        荧光笔
        橡皮刷
    End Enum
    Public Structure pObject
        Dim 线宽 As Byte
        Dim 线型 As Byte
        Dim 颜色 As Color
        Dim 透明度 As Integer
        Dim 形状 As Byte
        Dim chageBackColor As Boolean
    End Structure

#End Region


#Region "画图"

    ''' <summary>
    ''' For the highlighter, a new blank ygbmp is always allocated. For freehand, bm_缓存 is only
    ''' reallocated when its size differs from one third of the picture. With ImgWidth 1920,
    ''' ImgHeight 1080 and RoateCount 1, the buffer becomes CInt(1080/3) by CInt(1920/3), which is
    ''' 360 x 640. A RoateCount outside 0 to 3 leaves both bitmaps as they were.
    ''' </summary>
    Public Sub getShapeAndPen()
        mshape = CheckShape()
        If mshape = shape.荧光笔 Then
            If (RoateCount = 0) Or (RoateCount = 2) Then
                ygbmp = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))      '把ygbmp初始化为最大。因为只有荧光笔一个是要投影到主窗体里的
            ElseIf (RoateCount = 1) Or (RoateCount = 3) Then
                ygbmp = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))      '把ygbmp初始化为最大。因为只有荧光笔一个是要投影到主窗体里的
            End If
        End If
        If mshape = shape.任意线 Then
            If (RoateCount = 0) Or (RoateCount = 2) Then
                If (bm_缓存.Width <> CInt(ImgWidth / 3)) Or (bm_缓存.Height <> CInt(ImgHeight / 3)) Then
                    bm_缓存.Dispose()
                    bm_缓存 = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
                End If
            ElseIf (RoateCount = 1) Or (RoateCount = 3) Then
                If (bm_缓存.Width <> CInt(ImgHeight / 3)) Or (bm_缓存.Height <> CInt(ImgWidth / 3)) Then
                    bm_缓存.Dispose()
                    bm_缓存 = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
                End If
            End If
        End If
        ' 透明度 is the alpha value, so it must lie in 0 to 255 or Color.FromArgb throws. Any dash
        ' style or arrow cap that 处理鼠标移动 puts on myPen lasts only until this line builds a new
        ' pen.
        myPen = New Pen(Color.FromArgb(透明度, 颜色), 线宽)
        myPen.StartCap = Drawing2D.LineCap.Round
        myPen.EndCap = Drawing2D.LineCap.Round
        myPen.LineJoin = Drawing2D.LineJoin.Round
    End Sub

    Private Sub ShowPiece_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' shapeState becomes 1 only for freehand or highlighter, and only while PictureBox移动 has a
        ' transparent back colour. Panels are hidden for any mouse button, but only the left
        ' button starts a stroke or a pan.
        If ((PictureBox移动.BackColor = Color.Transparent) AndAlso (mshape = shape.任意线 Or mshape = shape.荧光笔)) Then
            shapeState = 1
        End If
        HideAllPanel()
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            上次坐标 = e.Location
            左键按下 = True
        End If
    End Sub

    ''' <summary>
    ''' Movement is ignored unless the left button is down and the main camera is open.
    ''' </summary>
    Private Sub ShowPiece_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (左键按下 And isOpenMainCam) Then
            处理鼠标移动(e)
        End If
    End Sub

    Private Sub ShowPiece_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' shapeState is cleared before the stroke is committed. 左键按下 is cleared only after the
            ' commit.
            shapeState = 0
            处理鼠标弹起(e)
            If mshape = shape.荧光笔 Then
                shapeState = 0
            End If
            左键按下 = False
        End If
    End Sub

    ''' <summary>
    ''' Turns a window point back into a pixel of the unrotated-size picture by undoing the pan
    ''' offset and the 放大倍数 percentage zoom. For example, with 放大倍数 200, 图片起始X -50 and x 150: 起始X is
    ''' 50, Width is 2*ImgWidth, and X1 is 100*ImgWidth/(2*ImgWidth), which is 50. Results are
    ''' clamped to the picture, and an odd 方向 swaps the width and height used. Width and Height are
    ''' divisors, so 放大倍数 must keep them non-zero. A 方向 outside 0 to 3 returns x and y unchanged.
    ''' </summary>
    Private Sub 坐标变换(ByRef x As Integer, ByRef y As Integer, ByVal 方向 As Integer)
        '返回的是原图上的坐标
        If ((方向 = 0) Or (方向 = 2)) Then
            Dim 起始X, 起始Y As Integer
            If 图片起始X < 0 Then
                起始X = -图片起始X
            Else
                起始X = -图片起始X * 放大倍数 / 100
            End If
            If 图片起始Y < 0 Then
                起始Y = -图片起始Y
            Else
                起始Y = -图片起始Y * 放大倍数 / 100
            End If
            Dim Width As Integer = ImgWidth * 放大倍数 / 100
            Dim Height As Integer = ImgHeight * 放大倍数 / 100
            Dim X1 As Integer = ((x - 起始X) * ImgWidth) / Width
            Dim Y1 As Integer = ((y - 起始Y) * ImgHeight) / Height
            If X1 < 0 Then X1 = 0
            If X1 > ImgWidth - 1 Then X1 = ImgWidth - 1
            If Y1 < 0 Then Y1 = 0
            If Y1 > ImgHeight - 1 Then Y1 = ImgHeight - 1
            x = X1
            y = Y1
        ElseIf ((方向 = 1) Or (方向 = 3)) Then
            Dim 起始X, 起始Y As Integer
            If 图片起始X < 0 Then
                起始X = -图片起始X
            Else
                起始X = -图片起始X * 放大倍数 / 100
            End If
            If 图片起始Y < 0 Then
                起始Y = -图片起始Y
            Else
                起始Y = -图片起始Y * 放大倍数 / 100
            End If
            Dim Width As Integer = ImgHeight * 放大倍数 / 100
            Dim Height As Integer = ImgWidth * 放大倍数 / 100
            Dim X1 As Integer = ((x - 起始X) * ImgHeight) / Width
            Dim Y1 As Integer = ((y - 起始Y) * ImgWidth) / Height
            If X1 < 0 Then X1 = 0
            If X1 > ImgHeight - 1 Then X1 = ImgHeight - 1
            If Y1 < 0 Then Y1 = 0
            If Y1 > ImgWidth - 1 Then Y1 = ImgWidth - 1
            x = X1
            y = Y1
        End If
    End Sub

    ''' <summary>
    ''' With no drawing mode active this pans the picture. Otherwise it maps both points to picture
    ''' pixels and divides them by 3, so that they land on the third-size buffers.
    ''' </summary>
    Private Sub 处理鼠标移动(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim X1, Y1 As Integer
        Dim X2, Y2 As Integer
        Dim p1, p2 As Point

        Dim 当前坐标 As Point = e.Location     '因为双击太快走不到这一步，所以就不会刷新上次坐标
        '1. 如果是没开始画图，则就是单击然后拖动,如果在开始后又点右键？
        If (绘图模式 = 0) And (ispaint = False) Then
            If 左键按下 Then
                ' Dragging right by 10 pixels lowers 图片起始X by 10. Each axis is clamped only on the
                ' side it is moving toward: below at 100 minus the form size, above at the picture
                ' size minus 100.
                If 当前坐标.X > 上次坐标.X Then
                    图片起始X = 图片起始X - (当前坐标.X - 上次坐标.X)
                    If 图片起始X < 100 - Me.Width Then
                        图片起始X = 100 - Me.Width
                    End If
                End If
                If 当前坐标.Y > 上次坐标.Y Then
                    图片起始Y = 图片起始Y - (当前坐标.Y - 上次坐标.Y)
                    If 图片起始Y < 100 - Me.Height Then
                        图片起始Y = 100 - Me.Height
                    End If
                End If
                If 当前坐标.X < 上次坐标.X Then
                    图片起始X = 图片起始X - (当前坐标.X - 上次坐标.X)
                    If 图片起始X > ImgWidth - 100 Then
                        图片起始X = ImgWidth - 100
                    End If
                End If
                If 当前坐标.Y < 上次坐标.Y Then
                    图片起始Y = 图片起始Y - (当前坐标.Y - 上次坐标.Y)
                    If 图片起始Y > ImgHeight - 100 Then
                        图片起始Y = ImgHeight - 100
                    End If
                End If
            End If
            上次坐标 = 当前坐标
        Else
            '2.如果不是，则还有是在画图，要先获得当前是在哪种模式下，还要判断左键是否按下. 对于文本模块怎么画，自己定义大小，能完全放到主窗体里。
            '1） 先将得到的坐标从窗体坐标变成图片坐标。

            X1 = 上次坐标.X
            Y1 = 上次坐标.Y
            坐标变换(X1, Y1, RoateCount)   '这个得到的bm_paing上的位置
            X2 = 当前坐标.X
            Y2 = 当前坐标.Y
            坐标变换(X2, Y2, RoateCount)

            p1 = New Point(X1 / 3, Y1 / 3)    '将绘制内容画在画缓存上
            p2 = New Point(X2 / 3, Y2 / 3) '  P2 MODE 1状况下是当前鼠标指针的坐标点，看不见
            ' Freehand adds one segment per move to LinePath. The first move after a press adds
            ' nothing, because pcount is still 1. Advancing 上次坐标 makes the next segment start
            ' where this one ended. The actual drawing happens in Timer画线.
            If (mshape = shape.任意线) And (左键按下) Then
                '1 根据类型画缓存
                pcount = pcount + 1
                If (pcount > 1) Then
                    LinePath.AddLine(p1, p2)
                End If
                上次坐标 = 当前坐标
            ElseIf (mshape = shape.直线) And (左键按下) Then
                ' Line, dash, arrow, triangle, rectangle and circle are rubber-band previews. 上次坐标
                ' is not advanced, so p1 stays at the press point, and each move starts from a
                ' blank buffer sized from 图片宽度 and 图片高度.
                shapeState = 0
                If bm_缓存 IsNot Nothing Then
                    bm_缓存.Dispose()
                End If
                bm_缓存 = New Bitmap(CInt(图片宽度 / 3), CInt(图片高度 / 3))
                Using g As Graphics = Graphics.FromImage(bm_缓存)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    '画直线是这个函数 DrawLine(ByVal Pen As Pen, ByVal pt1 As Point, ByVal pt2 As Point)

                    g.DrawLine(myPen, p1, p2)
                    g.Dispose()
                End Using
            ElseIf (mshape = shape.虚线) And (左键按下) Then
                shapeState = 0
                ' The dash style is set on the shared pen and stays on it for later shapes until
                ' the arrow branch sets Solid or getShapeAndPen builds a new pen.
                myPen.DashStyle = Drawing2D.DashStyle.Dash
                If bm_缓存 IsNot Nothing Then
                    bm_缓存.Dispose()
                End If
                bm_缓存 = New Bitmap(CInt(图片宽度 / 3), CInt(图片高度 / 3))
                Using g As Graphics = Graphics.FromImage(bm_缓存)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.DrawLine(myPen, p1, p2)
                    g.Dispose()
                End Using
            ElseIf (mshape = shape.箭头) And (左键按下) Then
                shapeState = 0
                myPen.DashStyle = Drawing2D.DashStyle.Solid
                ' The arrow cap also stays on myPen for any shape drawn afterwards with the same
                ' pen.
                myPen.CustomEndCap = New Drawing2D.AdjustableArrowCap(2, 2)
                If bm_缓存 IsNot Nothing Then
                    bm_缓存.Dispose()
                End If
                bm_缓存 = New Bitmap(CInt(图片宽度 / 3), CInt(图片高度 / 3))
                Using g As Graphics = Graphics.FromImage(bm_缓存)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.DrawLine(myPen, p1, p2)
                    g.Dispose()
                End Using
            ElseIf (mshape = shape.三角) And (左键按下) Then
                shapeState = 0
                If bm_缓存 IsNot Nothing Then
                    bm_缓存.Dispose()
                End If
                bm_缓存 = New Bitmap(CInt(图片宽度 / 3), CInt(图片高度 / 3))
                ' The apex sits midway along the press row, and the base lies on the current row.
                ' With p1 (10,10) and p2 (30,40), the points are (10,40), (20,10) and (30,40).
                Dim 三角点((3 - 1)) As Point
                三角点(0) = New Point(p1.X, p2.Y)
                三角点(1) = New Point(CInt((p2.X - p1.X) / 2) + p1.X, p1.Y)
                三角点(2) = New Point(p2.X, p2.Y)
                Using g As Graphics = Graphics.FromImage(bm_缓存)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.DrawPolygon(myPen, 三角点)
                    g.Dispose()
                End Using
            ElseIf (mshape = shape.矩形) And (左键按下) Then
                shapeState = 0
                If bm_缓存 IsNot Nothing Then
                    bm_缓存.Dispose()
                End If
                bm_缓存 = New Bitmap(CInt(图片宽度 / 3), CInt(图片高度 / 3))
                Using g As Graphics = Graphics.FromImage(bm_缓存)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    ' Four separate lines draw the rectangle, so it appears whichever corner the
                    ' drag heads toward. DrawRectangle would draw nothing for a negative width.
                    g.DrawLine(myPen, p1.X, p1.Y, p2.X, p1.Y)

                    g.DrawLine(myPen, p2.X, p1.Y, p2.X, p2.Y)
                    g.DrawLine(myPen, p2.X, p2.Y, p1.X, p2.Y)
                    g.DrawLine(myPen, p1.X, p2.Y, p1.X, p1.Y)
                    g.Dispose()
                End Using
            ElseIf (mshape = shape.圆形) And (左键按下) Then
                shapeState = 0
                Dim r As Integer         '半径
                If bm_缓存 IsNot Nothing Then
                    bm_缓存.Dispose()
                End If
                bm_缓存 = New Bitmap(CInt(图片宽度 / 3), CInt(图片高度 / 3))
                Using g As Graphics = Graphics.FromImage(bm_缓存)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    ' The circle is centred on the press point, with a radius equal to the larger
                    ' of the two offsets. With p1 (50,50) and p2 (60,80), r is 30, giving the box
                    ' (20,20,60,60).
                    If Math.Abs(p2.X - p1.X) >= Math.Abs(p2.Y - p1.Y) Then
                        r = Math.Abs(p2.X - p1.X)
                    Else
                        r = Math.Abs(p2.Y - p1.Y)
                    End If
                    g.DrawEllipse(myPen, p1.X - r, p1.Y - r, r * 2, r * 2)
                    g.Dispose()
                End Using
            ElseIf (mshape = shape.橡皮刷) And (左键按下) Then
                shapeState = 0
                Dim mysb As New SolidBrush(Color.Black)
                ' The eraser draws Maroon straight onto bm_paint and then makes Maroon
                ' transparent. Every Maroon pixel already in bm_paint is therefore cleared as
                ' well. The pen width is 线宽 undivided.
                Dim mypen2 As New Pen(Color.Maroon, 线宽)
                '画的时候就不用新的缓存了，直接画在bm_paint就行
                Using g As Graphics = Graphics.FromImage(bm_paint)
                    g.DrawLine(mypen2, p1, p2)
                    g.Dispose()
                End Using
                bm_paint.MakeTransparent(Color.Maroon)
                上次坐标 = 当前坐标
            ElseIf (mshape = shape.荧光笔) And (左键按下) Then
                pcount = pcount + 1
                If (pcount > 1) Then
                    LinePath.AddLine(p1, p2)
                End If
                上次坐标 = 当前坐标
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resetting pcount means the next stroke again skips its first segment. The preview is merged
    ''' onto bm_paint at the origin for every shape except the highlighter, whose strokes live only
    ''' in ygbmp.
    ''' </summary>
    Private Sub 处理鼠标弹起(ByVal e As System.Windows.Forms.MouseEventArgs)
        pcount = 0
        If ispaint = True Then
            If mshape <> shape.荧光笔 Then
                Using g As Graphics = Graphics.FromImage(bm_paint)       '  将画笔画的图放到bm_paint上
                    g.DrawImage(bm_缓存, 0, 0)
                    g.Dispose()
                End Using
            End If
            ' bm_缓存 is always replaced by a blank third-size buffer, so the next shape starts
            ' empty.
            bm_缓存.Dispose()
            If (RoateCount = 0) Or (RoateCount = 2) Then
                bm_缓存 = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
            ElseIf (RoateCount = 1) Or (RoateCount = 3) Then
                bm_缓存 = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
            End If
            If mshape = shape.荧光笔 Then
                ' Timer3 later clears ygbmp and then turns itself off.
                Timer3.Enabled = True    '  设置为一秒钟消失,保证只运行一次，有可能一秒 发生多次事件，最后一秒自己消失。 
            End If
        End If
        ' The path is reset even when ispaint is False, so no segments carry into the next stroke.
        Me.LinePath.Reset()
    End Sub

    ''' <summary>
    ''' Fits the second camera picture into PanelSecCam below a 35-pixel top strip. A picture
    ''' smaller than that area in both directions is shown at native size. Otherwise the aspect
    ''' ratios decide which side fills the area. For example, a 1280x720 frame in an 800x635 panel
    ''' gives 800x450, with sec_Top = (600-450)/2+35 = 110 and sec_Left = 0. An odd RoateCount2
    ''' swaps the camera's width and height first.
    ''' </summary>
    Private Sub 副头适合大小()
        '2. 打开摄像头后需要设置好合适的大小
        ' source Width  Height 得到的是图片原始大小， panel的控制框 carmApp_App.Size 得到的是想要显示窗口的大小
        '让图片宽度/图片高度 = 窗口宽度/窗口高度 则需要调整图片大小导致完全显示在窗口内。
        Dim 图片原始宽度 As Integer
        Dim 图片原始高度 As Integer

        '方法１．　根据图片的大小初始化窗口大小，保证第一次能显示见整个图片，并且图片不变形.但是窗口高度老是 出现滚动条
        '自己的想法 如果 未更改下 图片大小 和 窗口大小不一样 那么用户更改 窗口大小。原图片大小不变 。更改。回到第一状态,拉大后缩小 又出现滚动条。
        If ((RoateCount2 = 0) Or (RoateCount2 = 2)) Then
            图片原始宽度 = mySecCam.width
            图片原始高度 = mySecCam.height
            If (图片原始宽度 < PanelSecCam.Width) And (图片原始高度 < PanelSecCam.Height - 35) Then
                secShow_W = 图片原始宽度
                secShow_H = 图片原始高度
            Else
                ' A picture that is narrower than the area relative to its height is fitted to the
                ' height, and its width is scaled to match.
                If 图片原始宽度 / 图片原始高度 < PanelSecCam.Width / (PanelSecCam.Height - 35) Then    '高度大于比例 ，则高度适合 ，宽度按照比例缩放 
                    secShow_H = PanelSecCam.Height - 35
                    secShow_W = (PanelSecCam.Height - 35) * (图片原始宽度 / 图片原始高度)
                Else
                    secShow_W = PanelSecCam.Width
                    secShow_H = PanelSecCam.Width * (图片原始高度 / 图片原始宽度)
                End If
            End If
            sec_Top = CInt((PanelSecCam.Height - 35 - secShow_H) / 2) + 35
            sec_Left = (PanelSecCam.Width - secShow_W) / 2
        ElseIf ((RoateCount2 = 1) Or (RoateCount2 = 3)) Then
            图片原始宽度 = mySecCam.height
            图片原始高度 = mySecCam.width
            If (图片原始宽度 < PanelSecCam.Width) And (图片原始高度 < PanelSecCam.Height - 35) Then
                secShow_W = 图片原始宽度
                secShow_H = 图片原始高度
            Else
                If 图片原始宽度 / 图片原始高度 < PanelSecCam.Width / (PanelSecCam.Height - 35) Then    '高度大于比例 ，则高度适合 ，宽度按照比例缩放 
                    secShow_H = PanelSecCam.Height - 35
                    secShow_W = (PanelSecCam.Height - 35) * (图片原始宽度 / 图片原始高度)
                Else
                    secShow_W = PanelSecCam.Width
                    secShow_H = PanelSecCam.Width * (图片原始高度 / 图片原始宽度)
                End If
            End If
            sec_Top = CInt((PanelSecCam.Height - 35 - secShow_H) / 2) + 35
            sec_Left = (PanelSecCam.Width - secShow_W) / 2
        End If
    End Sub

    ''' <summary>
    ''' Shows one frame from the second camera. goflag2 is False while the frame is queued or drawn.
    ''' </summary>
    Private Sub 副头处理(ByVal imgptr As IntPtr, ByVal size As Integer)
        goflag2 = False

        ' A zero pointer skips the copy and repaints the previous S_bm. S_bm must therefore
        ' already hold a frame.
        If Not (imgptr = 0) Then     '如果是回调后 大小重新变化了，就应该重新初始化
            '先不要考虑变化的问题，变化才重新申请需要消耗比较大的cpu不可能每次一回调
            '4. 将图片放入画图缓存
            If (RoateCount2 = 0) Or (RoateCount2 = 2) Then
                ' S_bm takes a copy of the frame buffer. Odd RoateCount2 values swap width and
                ' height.
                S_bm = FrameBitmap(mySecCam.width, mySecCam.height, imgptr, S_bm)
            ElseIf (RoateCount2 = 1) Or (RoateCount2 = 3) Then
                S_bm = FrameBitmap(mySecCam.height, mySecCam.width, imgptr, S_bm)
            End If
        End If
        '5. 将图片画在窗体上, 不能用Invalidate(),只能用此画法,前面判定
        Dim g As Graphics = PanelSecCam.CreateGraphics   '不是第二个窗体当前画图的窗体
        ' Uses the rectangle computed by 副头适合大小, which must have run for the current panel size
        ' and rotation.
        g.DrawImage(S_bm, sec_Left, sec_Top, secShow_W, secShow_H)
        g.Dispose()
        goflag2 = True
    End Sub

#End Region


    ''' <summary>
    ''' Replacing ygbmp with a blank bitmap erases all highlighter strokes. Disabling the timer
    ''' makes each enable from 处理鼠标弹起 clear the strokes once.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        If (RoateCount = 0) Or (RoateCount = 2) Then
            ygbmp = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
        ElseIf (RoateCount = 1) Or (RoateCount = 3) Then
            ygbmp = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
        End If
        Timer3.Enabled = False
    End Sub

    ''' <summary>
    ''' Switches the camera over three ticks: the first tick closes it, the second reopens it with
    ''' the myMainCam settings, and the third stops the timer and resets changcount.
    ''' </summary>
    Private Sub Timer2切换_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2切换.Tick
        changcount = changcount + 1
        If (changcount = 1) Then
            Me.CloseCamera()
        ElseIf (changcount = 2) Then
            Try
                ' A return of 0 counts as success. Only then are the open flags set and
                ' SuitableSize run. A failure or exception still lets the third tick stop the
                ' timer.
                If OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height) = 0 Then
                    isOpenMainCam = True
                    FilePropertie.isOpen = True
                    Me.SuitableSize()
                Else
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        ElseIf (changcount = 3) Then
            Timer2切换.Enabled = False
            changcount = 0
        End If
        HideAllPanel()
    End Sub

    ''' <summary>
    ''' The timer is off while a frame is drawn and turned back on at the end, so ticks do not pile
    ''' up.
    ''' </summary>
    Private Sub Timer画线_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer画线.Tick
        Timer画线.Enabled = False

        Dim 起始X, 终点X As Integer
        Dim 起始Y, 终点Y As Integer
        '2. 开始画到缓存上, 根据图片的起始位置不同，有不同的画法。终点是不用考虑的
        '实现了画到内存图片的bm上
        If 图片起始X < 0 Then
            起始X = -图片起始X
            终点X = 0
        Else
            起始X = 0
            终点X = 图片起始X      '如果是大于0则传到主窗体的起始就是0
        End If
        If 图片起始Y < 0 Then
            起始Y = -图片起始Y
            终点Y = 0
        Else
            起始Y = 0
            终点Y = 图片起始Y
        End If
        ' The whole accumulated LinePath is redrawn each tick, so strokes build up in bm_缓存 until
        ' mouse up. The result is painted directly on the form, outside the Paint event.
        If (mshape = shape.任意线) And (左键按下) Then
            Using g As Graphics = Graphics.FromImage(bm_缓存)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.DrawPath(myPen, LinePath)
            End Using

            Dim g1 As Graphics = CreateGraphics()
            g1.DrawImage(bm_缓存, New Rectangle(起始X, 起始Y, 新宽度, 新高度), New System.Drawing.Rectangle(终点X / 3, 终点Y / 3, 图片宽度 / 3, 图片高度 / 3), GraphicsUnit.Pixel)
        ElseIf (mshape = shape.荧光笔) And (左键按下) Then
            ' Highlighter strokes go to ygbmp instead and are shown through the same source and
            ' destination rectangles.
            Using g As Graphics = Graphics.FromImage(ygbmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.DrawPath(myPen, LinePath)                  '用画笔经这条线画在ygbmp 上
            End Using
            Dim g1 As Graphics = CreateGraphics()
            g1.DrawImage(ygbmp, New Rectangle(起始X, 起始Y, 新宽度, 新高度), New System.Drawing.Rectangle(终点X / 3, 终点Y / 3, 图片宽度 / 3, 图片高度 / 3), GraphicsUnit.Pixel)
        End If
        Timer画线.Enabled = True

    End Sub

End Class
