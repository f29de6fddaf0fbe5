' Shows a live camera picture on PanelCam and lets the user zoom, turn, pan and draw on it. Device
' polling fills ComboBox1, and ComboBox1/ComboBox2 pick a format and resolution into mMainCam.
' Timer切换 closes and reopens the camera with those settings, and SuitableSize fits the picture.
' 主头处理 takes a frame pointer, copies the frame into bm and places it by 放大倍数, RoateCount and
' 图片起始X/Y, which every zoom, turn and pan routine rewrites. It then lays the drawing layers
' seeBmp, glitterBmp and bufBmp over the frame and paints the result. A double-click sets
' isGetBmp, so the next frame is copied and handed to pane VideoFormID, and then the camera is
' closed.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Threading

Partial Public Class ImageVSImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature of the frame callback; OpenCamera keeps an instance in callback and passes it to
    ''' previewDeviceA.
    ''' </summary>
    Public Delegate Sub CamCallFunc(ByVal ptr As System.IntPtr, ByVal ww As Integer, ByVal hh As Integer)

    ''' <summary>
    ''' Groups a picture's displayed size and offset with its source bitmap and a derived bitmap
    ''' (pBmp).
    ''' </summary>
    Public Structure ImageObject    '当前图片对象
        Public showWidth As Integer
        Public showHeight As Integer
        Public mTop As Integer
        Public mLeft As Integer
        Public BMP As System.Drawing.Bitmap
        Public F_x As Integer   '截图起始点
        Public B_y As Integer
        Public isMouseIn As Boolean
        Public pBmp As Bitmap   '裁剪或标亮后的图片
    End Structure

    ''' <summary>
    ''' Holds the chosen camera's settings: ComboBox1 fills id, supportMode and videoMode, ComboBox2
    ''' fills width and height, and Timer切换 passes them to OpenCamera.
    ''' </summary>
    Private Structure mainCam
        Public width As Integer
        Public height As Integer
        Public videoMode As Integer
        Public supportMode As Integer   '支持的视频格式 0无效 1:YUV(176_144 pix),2:MPEG4(352_288 pix),
        '3:YUV(352_288 pix), 4:MPEG4,(640_480 pix),5: YUV(640_480 pix),6: YUV(1280_960 pix) ,7 : MPEG4
        Public id As Integer    '摄像头id
    End Structure

    ''' <summary>
    ''' Groups pen settings: width, style, colour, transparency and a shape code.
    ''' </summary>
    Structure pObject
        Public 线宽 As Byte
        Public 线型 As Byte
        Public 颜色 As Color
        Public 透明度 As Integer
        Public 形状 As Byte
        Public chageBackColor As Boolean
    End Structure

    ''' <summary>
    ''' Tool codes read by painting_move and painting_up. 任意线 and 荧光笔 grow LinePath, 橡皮刷 erases, and
    ''' the rest are previewed in bufBmp.
    ''' </summary>
    Enum shape As Integer
        直线 = 2
        虚线 = 3
        箭头 = 4
        任意线 = 1
        三角 = 5
        圆形 = 6
        矩形 = 7
        荧光笔 = 8
        橡皮刷 = 9
    End Enum

    ''' <summary>
    ''' Adds 10 to the percentage, capped at 400, and recentres. A positive start is later used as a
    ''' source-pixel offset, so it is divided by 放大倍数/100. Example: a 640x480 frame going from 100
    ''' to 110 % shows as 704x528; on a 600x400 panel 图片起始X = (704-600)/2 = 52, then 52*100/110 ≈
    ''' 47.
    ''' </summary>
    Private Sub ZoomIn()
        Dim tmpWidth, tmpHeight As Integer
        Dim tmpW, tmpH As Integer
        ' At 90 or 270 degrees the displayed picture is ImgHeight wide, so the two sides are
        ' swapped.
        If RoateCount = 0 Or RoateCount = 2 Then
            tmpW = ImgWidth
            tmpH = ImgHeight
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            tmpW = ImgHeight
            tmpH = ImgWidth
        End If
        放大倍数 += 10
        If 放大倍数 > 400 Then 放大倍数 = 400
        tmpWidth = (tmpW * 放大倍数 / 100)
        tmpHeight = (tmpH * 放大倍数 / 100)
        临时文字 = 放大倍数 & "%" '临时文字时间放大100%
        临时文字时间 = GetTickCount()
        ' Each axis is converted to source pixels only when the picture is at least as large as
        ' the panel on that axis. A smaller axis keeps its negative value, which 主头处理 uses as a
        ' screen margin.
        If tmpWidth >= PanelCam.Width Or tmpHeight >= PanelCam.Height Then
            图片起始X = (tmpWidth - Me.PanelCam.Width) / 2
            图片起始Y = (tmpHeight - Me.PanelCam.Height) / 2
            If tmpWidth >= PanelCam.Width Then
                图片起始X = 图片起始X * 100 / 放大倍数
            End If
            If tmpHeight >= PanelCam.Height Then
                图片起始Y = 图片起始Y * 100 / 放大倍数
            End If
        Else
            图片起始X = (tmpWidth - Me.PanelCam.Width) / 2
            图片起始Y = (tmpHeight - Me.PanelCam.Height) / 2
        End If
    End Sub '放大
    ''' <summary>
    ''' Example: at 20 % a 640x480 frame goes to 10 % and shows as 64x48. On a 600x400 panel 图片起始X =
    ''' (64-600)/2 = -268, which stays a screen margin because the picture is smaller than the
    ''' panel.
    ''' </summary>
    Private Sub ZoomOut()
        Dim tmpWidth, tmpHeight As Integer
        Dim tmpW, tmpH As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            tmpW = ImgWidth
            tmpH = ImgHeight
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            tmpW = ImgHeight
            tmpH = ImgWidth
        End If
        ' Mirror of ZoomIn: magnification drops by 10, never below 10.
        放大倍数 -= 10
        If 放大倍数 < 10 Then 放大倍数 = 10
        tmpWidth = (tmpW * 放大倍数 / 100)
        tmpHeight = (tmpH * 放大倍数 / 100)
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()
        图片起始X = (tmpWidth - Me.PanelCam.Width) / 2
        图片起始Y = (tmpHeight - Me.PanelCam.Height) / 2
        If tmpWidth >= PanelCam.Width Then 图片起始X = 图片起始X * 100 / 放大倍数
        If tmpHeight >= PanelCam.Height Then 图片起始Y = 图片起始Y * 100 / 放大倍数
    End Sub '缩小
    ''' <summary>
    ''' Steps RoateCount through 0..3 and sets 翻转角度 to 0, 90, 180 or 270.
    ''' </summary>
    Private Sub RotateRight()
        RoateCount += 1
        If RoateCount > 3 Then
            RoateCount = 0
        End If
        If RoateCount = 0 Then
            翻转角度 = 0
        ElseIf RoateCount = 1 Then
            翻转角度 = 90
        ElseIf RoateCount = 2 Then
            翻转角度 = 180
        ElseIf RoateCount = 3 Then
            翻转角度 = 270
        End If

        ' tmpwidth/tmpheight are the displayed size after the turn.
        Dim tmpwidth, tmpheight As Integer
        Dim tmpX, tmpY As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            tmpWidth = (ImgWidth * 放大倍数 / 100)
            tmpHeight = (ImgHeight * 放大倍数 / 100)
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            tmpWidth = (ImgHeight * 放大倍数 / 100)
            tmpHeight = (ImgWidth * 放大倍数 / 100)
        End If
        ' Net effect: 图片起始X moves by (tmpWidth - tmpHeight)/2 and 图片起始Y by the opposite amount.
        ' Example: 640x480 at 100 % turned to 90 degrees gives 480x640, so X shifts by -80 and Y
        ' by +80. With a negative start (a margin), the picture's centre stays at the same panel
        ' position while its sides swap.
        tmpX = 图片起始X - CInt(tmpHeight / 2)
        tmpY = 图片起始Y - CInt(tmpWidth / 2)
        图片起始X = tmpX + CInt(tmpWidth / 2)
        图片起始Y = tmpY + CInt(tmpHeight / 2)
    End Sub '右转

    Private Sub RotateLeft()

        ' This counts down through 3..0 and wraps, mirroring RotateRight.
        RoateCount -= 1
        If RoateCount < 0 Then
            RoateCount = 3
        End If
        If RoateCount = 0 Then
            翻转角度 = 0
        ElseIf RoateCount = 1 Then
            翻转角度 = 90
        ElseIf RoateCount = 2 Then
            翻转角度 = 180
        ElseIf RoateCount = 3 Then
            翻转角度 = 270
        End If

        ' The shift depends only on the new RoateCount, so turning left to 270 degrees moves the
        ' start exactly as turning right to 90 does.
        Dim tmpwidth, tmpheight As Integer
        Dim tmpX, tmpY As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            tmpWidth = (ImgWidth * 放大倍数 / 100)
            tmpHeight = (ImgHeight * 放大倍数 / 100)
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            tmpWidth = (ImgHeight * 放大倍数 / 100)
            tmpHeight = (ImgWidth * 放大倍数 / 100)
        End If
        tmpX = 图片起始X - CInt(tmpHeight / 2)
        tmpY = 图片起始Y - CInt(tmpWidth / 2)
        图片起始X = tmpX + CInt(tmpWidth / 2)
        图片起始Y = tmpY + CInt(tmpHeight / 2)

    End Sub '左转
    ''' <summary>
    ''' Control.Invoke blocks the calling thread until 拍照 has run on the thread that owns the form.
    ''' </summary>
    Public Sub TakePhoto()
        Me.Invoke(New EventHandler(AddressOf 拍照))
    End Sub
    ''' <summary>
    ''' Hides the preview and hands the captured frame to pane VideoFormID before the camera is
    ''' closed. Timer_check is stopped as well, so device polling no longer refills ComboBox1
    ''' afterwards.
    ''' </summary>
    Private Sub 拍照()
        PanelCam.Visible = False
        ImgForm(VideoFormID).SetBmp(GetBmp)
        If isOpenMainCam Then
            Timer_check.Enabled = False
            CloseCamera()
            isOpenMainCam = False
        End If
    End Sub

    Private Sub CloseCamera()
        CloseDeviceA()
    End Sub
    ''' <summary>
    ''' ImgWidth/ImgHeight are set first because the frame routines and the zoom math all read them.
    ''' Timer切换 treats a return of 0 as a camera that opened.
    ''' </summary>
    Private Function OpenCamera(ByVal id As Integer, ByVal format As Integer, ByVal w As Integer, ByVal h As Integer) As Integer
        ImgWidth = w
        ImgHeight = h
        callback = New CamCallFunc(AddressOf callback_do)
        ' Example: 640x480 asks getbuf for 640*480*3 - 1 = 921599.
        frameBuffer = getbuf(ImgWidth * ImgHeight * 3 - 1)
        Return previewDeviceA(mMainCam.id, mMainCam.videoMode, ImgWidth, ImgHeight, callback)
    End Function

    ''' <summary>
    ''' Starts with a panel-sized back buffer; 主头处理 replaces it whenever PanelCam's size changes.
    ''' </summary>
    Private Sub CamControl_Load()
        放大倍数 = 10
        bm_All = New Bitmap(PanelCam.Width, PanelCam.Height)
        gr_All = Graphics.FromImage(bm_All)
        RoateCount = 0
    End Sub

    ''' <summary>
    ''' Sum of the distinct format codes the device reports (1 MJPG, 2 YUY2, 4 RGB24), so 3 means
    ''' MJPG and YUY2.
    ''' </summary>
    Private Function GetCamFormat(ByVal id As Integer) As Integer
        ' The arrays hold at most 341 complete triples.
        Dim formats(1023) As Integer
        Dim names(1023) As Byte
        Dim entryCount As Integer = CAM_EnumFormat(id, formats, names)
        Dim lastFormat As Integer = 0
        Dim formatSum As Integer = 0
        ' A code is added only when it differs from the previous entry, so grouped entries count
        ' once. Example: MJPG, MJPG, YUY2 gives 1 + 2 = 3.
        For i As Integer = 0 To entryCount * 3 - 1 Step 3
            If formats(i) <> lastFormat Then
                formatSum += formats(i)
                lastFormat = formats(i)
            End If
        Next
        Return formatSum
    End Function

    Private Function GetCamPixWidths(ByVal id As Integer, ByVal format As Integer) As Integer()
        Return GetCamPix(id, format, 1)
    End Function

    Private Function GetCamPixHeights(ByVal id As Integer, ByVal format As Integer) As Integer()
        Return GetCamPix(id, format, 2)
    End Function

    ''' <summary>
    ''' CAM_EnumFormat gives triples (format, width, height); this returns the width (offset 1) or
    ''' height (offset 2) of every entry in the given format, in the device's order.
    ''' </summary>
    Private Function GetCamPix(ByVal id As Integer, ByVal format As Integer, ByVal offset As Integer) As Integer()
        Dim formats(1023) As Integer
        Dim names(1023) As Byte
        Dim entryCount As Integer = CAM_EnumFormat(id, formats, names)
        Dim pix As New List(Of Integer)
        ' Example: triples (1,640,480), (2,320,240), (1,1280,720) with format 1 give widths
        ' {640,1280} and heights {480,720}. Both lists use the same filter, so their indexes line
        ' up, which ComboBox2 relies on.
        For i As Integer = 0 To entryCount * 3 - 1 Step 3
            If formats(i) = format Then pix.Add(formats(i + offset))
        Next
        Return pix.ToArray()
    End Function

    ''' <summary>
    ''' Fits the frame into PanelCam without enlarging it. 放大倍数 is a percentage and a negative
    ''' start is the margin that centres the picture in the panel.
    ''' </summary>
    Private Sub SuitableSize()
        Dim tmpW As Integer = ImgWidth
        Dim tmpH As Integer = ImgHeight
        If RoateCount = 1 Or RoateCount = 3 Then
            tmpW = ImgHeight
            tmpH = ImgWidth
        End If
        ' A frame smaller than the panel on both sides stays at 100 %. Otherwise the side that
        ' hits the panel first sets the scale. Example: 1280x960 on an 800x500 panel has ratio
        ' 1.33 < 1.6, so height limits: 放大倍数 = 500*100/960 ≈ 52, 图片起始X = -(800 - 666.7)/2 ≈ -67,
        ' 图片起始Y = 0.
        If tmpW < PanelCam.Width And tmpH < PanelCam.Height Then
            放大倍数 = 100
            图片起始X = -(PanelCam.Width - tmpW) / 2
            图片起始Y = -(PanelCam.Height - tmpH) / 2
        ElseIf tmpW / tmpH < PanelCam.Width / PanelCam.Height Then
            放大倍数 = (PanelCam.Height * 100) / tmpH
            图片起始X = -(PanelCam.Width - PanelCam.Height * (tmpW / tmpH)) / 2
            图片起始Y = 0
        Else
            放大倍数 = (PanelCam.Width * 100) / tmpW
            图片起始X = 0
            图片起始Y = -(PanelCam.Height - PanelCam.Width * (tmpH / tmpW)) / 2
        End If
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()
    End Sub

    ''' <summary>
    ''' Shows the frame at 100 %, centred on the panel.
    ''' </summary>
    Private Sub RealitySize()
        放大倍数 = 100
        临时文字 = 100 & "%"
        临时文字时间 = GetTickCount()
        ' Example: 640x480 on an 800x600 panel gives -80 and -60, a centred margin. A frame larger
        ' than the panel gives a positive offset into the source, which at 100 % equals screen
        ' pixels.
        If RoateCount = 1 Or RoateCount = 3 Then
            图片起始X = (ImgHeight - PanelCam.Width) / 2
            图片起始Y = (ImgWidth - PanelCam.Height) / 2
        Else
            图片起始X = (ImgWidth - PanelCam.Width) / 2
            图片起始Y = (ImgHeight - PanelCam.Height) / 2
        End If
    End Sub

    ''' <summary>
    ''' Builds one displayed frame in bm_All and paints it on PanelCam.
    ''' </summary>
    Private Sub 主头处理(ByVal imgptr As System.IntPtr, ByVal size As Integer, ByVal callnum As Integer)

        ' goflag is False while a frame is being built and is set True on each of the three return
        ' paths.
        goflag = False
        ptr = imgptr
        ' During a freehand or highlighter stroke (shapeState 1), a frame with callnum 0 is
        ' skipped. The panel keeps what Timer画线 draws.
        If 左键按下 And shapeState = 1 Then
            If callnum = 0 Then
                goflag = True
                Return
            End If
        End If
        If Me.WindowState = FormWindowState.Minimized Then
            goflag = True
            Return
        End If
        ' Keeps the back buffer the panel's size; the old bitmap and its Graphics are disposed
        ' before being replaced.
        If (Not bm_All.Width = Me.PanelCam.Width) Or (Not bm_All.Height = Me.PanelCam.Height) Then
            bm_All.Dispose()
            gr_All.Dispose()
            bm_All = New Bitmap(PanelCam.Width, PanelCam.Height)
            gr_All = Graphics.FromImage(bm_All)
        End If
        ' A negative start is a screen margin (destination offset) and a positive one is an offset
        ' into the frame (source offset). Example: -80 draws at panel x 80 from frame x 0, while
        ' 47 draws at panel x 0 from frame x 47.
        Dim basicNumX As Integer
        Dim videoX As Integer
        If 图片起始X < 0 Then
            basicNumX = 0 - 图片起始X
            videoX = 0
        Else
            basicNumX = 0
            videoX = 图片起始X
        End If
        Dim basicNumY As Integer
        Dim videoY As Integer
        If 图片起始Y < 0 Then
            basicNumY = 0 - 图片起始Y
            videoY = 0
        Else
            basicNumY = 0
            videoY = 图片起始Y
        End If
        ' w/h are the displayed size, and 图片宽度/图片高度 the source size after the rotation swap.
        ' Example: 640x480 at 50 % gives w 320, h 240.
        Dim w As Integer '根据摄像头图片方向得出w和h
        Dim h As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            图片宽度 = ImgWidth
            图片高度 = ImgHeight
            w = (ImgWidth * 放大倍数 / 100)
            h = (ImgHeight * 放大倍数 / 100)
        ElseIf RoateCount = 1 Or RoateCount = 3 Then
            图片宽度 = ImgHeight
            图片高度 = ImgWidth
            w = (ImgHeight * 放大倍数 / 100)
            h = (ImgWidth * 放大倍数 / 100)
        End If
        If ptr <> IntPtr.Zero Then


            ' Clears the back buffer to dark grey, so the area outside the picture shows that
            ' colour.
            gr_All.Clear(Color.FromArgb(50, 50, 50))

            ' Each frame is copied out of the camera buffer; the previous copy is freed.
            If bm IsNot Nothing Then bm.Dispose()
            If RoateCount = 0 Or RoateCount = 2 Then
                bm = FrameBitmap(ImgWidth, ImgHeight, ptr)
            ElseIf RoateCount = 1 Or RoateCount = 3 Then
                ' At 90 or 270 degrees the same buffer is read as ImgHeight wide by ImgWidth high.
                bm = FrameBitmap(ImgHeight, ImgWidth, ptr)
            End If
            ' The frame is copied because bm is replaced by the next frame. TakePhoto uses Invoke
            ' to run 拍照 on the form's thread, so it is started on its own thread here.
            If isGetBmp Then
                GetBmp = New Drawing.Bitmap(bm.Width, bm.Height)
                Dim gra As Drawing.Graphics = Drawing.Graphics.FromImage(GetBmp)
                gra.DrawImage(bm, 0, 0)
                gra.Dispose()
                isGetBmp = False
                Dim t As New System.Threading.Thread(AddressOf TakePhoto)
                t.Start()
            End If

            ' DrawImage scales the source rectangle into w x h, which is where 放大倍数 takes effect.
            If bm IsNot Nothing Then
                gr_All.DrawImage(bm, New Rectangle(basicNumX, basicNumY, w, h), New Rectangle(videoX, videoY, 图片宽度, 图片高度), System.Drawing.GraphicsUnit.Pixel)
            End If
        End If
        ' Layers are stacked in this order, so the bufBmp shape preview lies on top. They are
        ' stretched to the panel and use panel coordinates, so they do not follow pan or zoom.
        If seeBmp IsNot Nothing Then
            gr_All.DrawImage(seeBmp, 0, 0, PanelCam.Width, PanelCam.Height)
        End If
        If glitterBmp IsNot Nothing Then
            gr_All.DrawImage(glitterBmp, 0, 0, PanelCam.Width, PanelCam.Height)
        End If
        If bufBmp IsNot Nothing Then
            gr_All.DrawImage(bufBmp, 0, 0, PanelCam.Width, PanelCam.Height)
        End If
        ' The zoom percentage set in ZoomIn stays on screen for 3000 ms.
        If GetTickCount - 临时文字时间 < 3000 Then
            ' The label's top-left corner sits at the panel centre.
            Dim f As Font = New Font("黑体", 48)
            Dim b As New SolidBrush(Color.Red)
            Dim ss As New PointF(PanelCam.Width / 2, PanelCam.Height / 2)
            gr_All.DrawString(临时文字, f, b, ss)
        End If

        ' The finished buffer goes to the panel in one DrawImage, so a half-built frame is never
        ' shown.
        Using g As Graphics = PanelCam.CreateGraphics
            g.DrawImage(bm_All, 0, 0, bm_All.Width, bm_All.Height)
        End Using
        goflag = True

    End Sub
    ''' <summary>
    ''' Only sets a request; the next frame in 主头处理 copies the picture and starts TakePhoto.
    ''' </summary>
    Private Sub PanelCam_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelCam.MouseDoubleClick
        If isOpenMainCam Then
            isGetBmp = True
        End If
    End Sub
    ''' <summary>
    ''' A left drag pans the video when not painting, and draws when painting.
    ''' </summary>
    Private Sub PanelCam_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelCam.MouseMove

        If isOpenMainCam Then
            ' 上次坐标 is moved to the cursor after each step, so dx/dy is the change since the
            ' previous move event.
            If e.Button = Windows.Forms.MouseButtons.Left And 左键按下 And Not mIsPaint Then
                ' In linked mode this view and the first PaneCount comparison forms move by the
                ' same delta. ImgForm must hold at least PaneCount entries.
                If isAllMove Then
                    Dim dx As Integer = e.X - 上次坐标.X
                    Dim dy As Integer = e.Y - 上次坐标.Y
                    视频联动移动(dx, dy)
                    Dim i As Integer
                    For i = 0 To PaneCount - 1
                        ImgForm(i).Linkage(dx, dy)
                    Next
                    上次坐标 = e.Location
                Else
                    处理鼠标移动(e) '主界面显示一部分联动
                End If
            End If
            ' Highlighter strokes go to glitterBmp. Other tools go to seeBmp, which is created
            ' panel-sized on first use.
            If 左键按下 And mIsPaint Then
                If mshape = shape.荧光笔 Then
                    painting_move(e, glitterBmp)
                Else
                    If seeBmp Is Nothing Then
                        seeBmp = New Bitmap(PanelCam.Width, PanelCam.Height, PixelFormat.Format32bppPArgb)
                    End If
                    painting_move(e, seeBmp)
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' 左键按下 is cleared first, so a Timer画线 tick that is still pending draws nothing. LinePath is
    ''' reset only after painting_up has drawn it into the layer.
    ''' </summary>
    Private Sub PanelCam_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelCam.MouseUp
        左键按下 = False
        If isOpenMainCam Then
            If mIsPaint Then
                painting_up(seeBmp)
            End If
        End If
        LinePath.Reset()
        Timer画线.Enabled = False
    End Sub

    ''' <summary>
    ''' A left press starts a pan of the video, or a stroke with the current tool while painting.
    ''' Freehand and highlighter strokes pause the frames (shapeState 1) and are drawn by Timer画线.
    ''' </summary>
    Private Sub PanelCam_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelCam.MouseDown
        ' 上次坐标, startPoint and endPoint all start at the press point. Shapes measure from
        ' startPoint, while strokes and pans measure from 上次坐标.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            左键按下 = True
            上次坐标 = e.Location
            startPoint = e.Location
            endPoint = e.Location
            HidePanel()
            ' Lpen is rebuilt on each press from the current tool settings. Example: 透明度 40 gives
            ' alpha 255*40/100 = 102.
            If mIsPaint Then
                mshape = CheckShape()
                ' 透明度 is a percentage, as in the panes.
                Lpen = New Pen(Color.FromArgb(255 * 透明度 / 100, 颜色), 线宽)
                If mshape = shape.虚线 Then Lpen.DashStyle = Drawing2D.DashStyle.Dash
                If mshape = shape.箭头 Then Lpen.CustomEndCap = New Drawing2D.AdjustableArrowCap(2, 2)
                ' shapeState 1 makes 主头处理 skip frames, so the live stroke drawn by Timer画线 is not
                ' painted over.
                If mshape = shape.任意线 Or mshape = shape.荧光笔 Then
                    LinePath.Reset()
                    shapeState = 1
                    Timer画线.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Freehand and highlighter add the segment to LinePath; the eraser clears target along it;
    ''' lines and shapes are previewed in bufBmp from the press point. Coordinates are PanelCam's.
    ''' </summary>
    Private Sub painting_move(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal target As Bitmap)
        ' 上次坐标 is advanced at the end, so each freehand or eraser segment continues from the
        ' previous point.
        endPoint = e.Location
        If mshape = shape.任意线 Or mshape = shape.荧光笔 Then
            LinePath.AddLine(上次坐标, endPoint)
        ElseIf mshape = shape.橡皮刷 Then
            ' SourceCopy writes the transparent colour into the pixels instead of blending it,
            ' which would leave them unchanged.
            Using g As Graphics = Graphics.FromImage(target)
                g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                g.DrawLine(New Pen(Color.Transparent, 线宽), 上次坐标, endPoint)
            End Using
        Else
            ' A fresh bufBmp on each move drops the previous preview, so only the shape for the
            ' current cursor position shows.
            bufBmp = New Bitmap(PanelCam.Width, PanelCam.Height, PixelFormat.Format32bppPArgb)
            Using g As Graphics = Graphics.FromImage(bufBmp)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                Select Case mshape
                    Case shape.直线, shape.虚线, shape.箭头
                        g.DrawLine(Lpen, startPoint, endPoint)
                    Case shape.三角
                        ' Vertices run from (start.X, end.Y) through the top midpoint to endPoint.
                        ' Example: a drag from (100,100) to (200,180) gives (100,180), (150,100),
                        ' (200,180).
                        g.DrawPolygon(Lpen, New Point() {New Point(startPoint.X, endPoint.Y), New Point((startPoint.X + endPoint.X) \ 2, startPoint.Y), endPoint})
                    Case shape.圆形
                        ' The press point is the centre, the larger offset the radius.
                        Dim r As Integer = Math.Max(Math.Abs(endPoint.X - startPoint.X), Math.Abs(endPoint.Y - startPoint.Y))
                        g.DrawEllipse(Lpen, startPoint.X - r, startPoint.Y - r, r * 2, r * 2)
                    Case shape.矩形
                        ' Min and Abs give a positive size for a drag in any direction. Example:
                        ' (200,180) to (100,100) gives a rectangle at 100,100 of size 100x80.
                        g.DrawRectangle(Lpen, Math.Min(startPoint.X, endPoint.X), Math.Min(startPoint.Y, endPoint.Y), Math.Abs(endPoint.X - startPoint.X), Math.Abs(endPoint.Y - startPoint.Y))
                End Select
            End Using
        End If
        上次坐标 = endPoint
    End Sub

    ''' <summary>
    ''' Commits the stroke: the rest of a freehand or highlighter path, or the previewed shape into
    ''' target; bufBmp starts empty again.
    ''' </summary>
    Private Sub painting_up(ByVal target As Bitmap)
        ' Highlighter always commits to glitterBmp, whatever target is. The path is drawn only for
        ' the two stroke tools, and the bufBmp preview is copied in for the shapes.
        Using g As Graphics = Graphics.FromImage(If(mshape = shape.荧光笔, glitterBmp, target))
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If mshape = shape.任意线 Or mshape = shape.荧光笔 Then g.DrawPath(Lpen, LinePath)
            g.DrawImage(bufBmp, 0, 0, bufBmp.Width, bufBmp.Height)
        End Using
        ' An empty bufBmp removes the preview from 主头处理's stack, and shapeState 0 lets frames
        ' through again.
        bufBmp = New Bitmap(PanelCam.Width, PanelCam.Height, PixelFormat.Format32bppPArgb)
        shapeState = 0
    End Sub

    ''' <summary>
    ''' While frames are paused for a freehand or highlighter stroke, draws LinePath into its layer
    ''' and shows that layer over the last frame.
    ''' </summary>
    Private Sub Timer画线_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer画线.Tick
        ' The whole LinePath is redrawn on each tick, straight onto PanelCam over the last frame,
        ' because frames are paused.
        If 左键按下 Then
            Dim layer As Bitmap = If(mshape = shape.荧光笔, glitterBmp, seeBmp)
            Using g As Graphics = Graphics.FromImage(layer)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.DrawPath(Lpen, LinePath)
            End Using
            PanelCam.CreateGraphics.DrawImage(layer, 0, 0, layer.Width, layer.Height)
        End If
    End Sub

    ''' <summary>
    ''' Pans only in 绘图模式 0. Dragging right or down lowers the start, so the picture follows the
    ''' cursor.
    ''' </summary>
    Private Sub 处理鼠标移动(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim p As Point = e.Location
        If 绘图模式 = 0 Then
            If 左键按下 Then
                If p.X > 上次坐标.X Then
                    图片起始X = 图片起始X - (p.X - 上次坐标.X)
                    ' Each bound is checked only in the direction of motion. The lower bound 80 -
                    ' PanelCam.Width leaves 80 panel pixels of picture, and ImgWidth - 80 leaves
                    ' 80 frame pixels. Example: on an 800-wide panel, X = -700 dragged right by 50
                    ' gives -750, which is clamped to -720.
                    If 图片起始X < 80 - PanelCam.Width Then
                        图片起始X = 80 - PanelCam.Width
                    End If
                End If
                If p.Y > 上次坐标.Y Then
                    图片起始Y = 图片起始Y - (p.Y - 上次坐标.Y)
                    If 图片起始Y < 80 - PanelCam.Height Then
                        图片起始Y = 80 - PanelCam.Height
                    End If
                End If
                If p.X < 上次坐标.X Then
                    图片起始X = 图片起始X - (p.X - 上次坐标.X)
                    If 图片起始X > ImgWidth - 80 Then
                        图片起始X = ImgWidth - 80
                    End If
                End If
                If p.Y < 上次坐标.Y Then
                    图片起始Y = 图片起始Y - (p.Y - 上次坐标.Y)
                    If 图片起始Y > ImgHeight - 80 Then
                        图片起始Y = ImgHeight - 80
                    End If
                End If
            End If
        End If
        上次坐标 = p
    End Sub
    ''' <summary>
    ''' Linked pan by a delta computed by the caller. All four bounds of 处理鼠标移动 are applied on every
    ''' call.
    ''' </summary>
    Private Sub 视频联动移动(ByVal x As Integer, ByVal y As Integer)
        图片起始X -= x
        图片起始Y -= y
        If 图片起始X < 80 - PanelCam.Width Then
            图片起始X = 80 - PanelCam.Width
        End If
        If 图片起始Y < 80 - PanelCam.Height Then
            图片起始Y = 80 - PanelCam.Height
        End If
        If 图片起始X > ImgWidth - 80 Then
            图片起始X = ImgWidth - 80
        End If
        If 图片起始Y > ImgHeight - 80 Then
            图片起始Y = ImgHeight - 80
        End If
    End Sub
    Private Sub ImageVSImage_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Example: Delta 120 with 3 scroll lines gives 360/150 = 2.4, so wheel is 2. A forward
        ' turn zooms out and a backward turn zooms in.
        Dim wheel As Integer = e.Delta * SystemInformation.MouseWheelScrollLines / 150
        If wheel > 0 Then

            Dim i As Integer
            ' In linked mode every pane zooms, and the video zooms too if it is open.
            If isAllMove Then
                For i = 0 To PaneCount - 1
                    ImgForm(i).缩小()
                Next
                If isOpenMainCam Then
                    ZoomOut()
                End If
            Else
                If isOpenMainCam Then
                    ' Without linking, the video zooms only while the cursor's screen position is
                    ' inside pane VideoFormID's Left/Top/Width/Height.
                    If Cursor.Position.X > ImgForm(VideoFormID).Left And Cursor.Position.X < ImgForm(VideoFormID).Left + ImgForm(VideoFormID).Width And Cursor.Position.Y > ImgForm(VideoFormID).Top And Cursor.Position.Y < ImgForm(VideoFormID).Top + ImgForm(VideoFormID).Height Then
                        ZoomOut()
                    End If
                End If
            End If
        Else

            Dim i As Integer
            If isAllMove Then
                For i = 0 To PaneCount - 1
                    ImgForm(i).放大()
                Next
                If isOpenMainCam Then
                    ZoomIn()
                End If
            Else
                If isOpenMainCam Then
                    If Cursor.Position.X > ImgForm(VideoFormID).Left And Cursor.Position.X < ImgForm(VideoFormID).Left + ImgForm(VideoFormID).Width And Cursor.Position.Y > ImgForm(VideoFormID).Top And Cursor.Position.Y < ImgForm(VideoFormID).Top + ImgForm(VideoFormID).Height Then
                        ZoomIn()
                    End If
                End If
            End If

        End If
    End Sub

    Private Sub PanelCam_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelCam.Resize
        If isOpenMainCam Then
            SuitableSize()
        End If
    End Sub

    ''' <summary>
    ''' Switches linked mode on or off, swaps the button image and tells each of the first PaneCount
    ''' panes.
    ''' </summary>
    Private Sub PictureBox联动_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox联动.Click
        Dim i As Integer
        If isAllMove = False Then
            isAllMove = True
            Me.PictureBox联动.BackgroundImage = My.Resources.bound_down
            For i = 0 To PaneCount - 1
                ImgForm(i).SetIsLinkage(True)
            Next
        Else
            isAllMove = False
            Me.PictureBox联动.BackgroundImage = My.Resources.bound_up
            For i = 0 To PaneCount - 1
                ImgForm(i).SetIsLinkage(False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps the format sum to a videoMode and a format code. Any odd sum (MJPG present) picks 1; 2
    ''' and 6 pick YUY2 (2); 4 picks RGB24. A sum outside 1..7 leaves videoMode as it was and lists
    ''' format 1.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim i As Integer
        mMainCam.id = ComboBox1.SelectedIndex
        mMainCam.supportMode = GetCamFormat(mMainCam.id)
        Dim videoFormat As Integer = 1  '视频格式
        Select Case mMainCam.supportMode
            Case 1
                mMainCam.videoMode = 1
                videoFormat = 1
            Case 2
                mMainCam.videoMode = 0
                videoFormat = 2
            Case 3
                mMainCam.videoMode = 1
                videoFormat = 1
            Case 4
                mMainCam.videoMode = 0
                videoFormat = 4
            Case 5
                mMainCam.videoMode = 1
                videoFormat = 1
            Case 6
                mMainCam.videoMode = 0
                videoFormat = 2
            Case 7
                mMainCam.videoMode = 1
                videoFormat = 1
        End Select

        mImgWidth = GetCamPixWidths(mMainCam.id, videoFormat) '得分辨率
        mImgHeight = GetCamPixHeights(mMainCam.id, videoFormat)
        ComboBox2.Items.Clear()
        '最大分辨率
        Dim w As Integer = mImgWidth(0)
        Dim index As Integer = 0
        For i = 0 To mImgWidth.Length - 1
            If w < mImgWidth(i) Then
                w = mImgWidth(i)
                index = i
            End If
            ComboBox2.Items.Add(mImgWidth(i) & "*" & mImgHeight(i))
        Next
        mMainCam.width = mImgWidth(index)
        mMainCam.height = mImgHeight(index)

        ' Setting SelectedIndex fires ComboBox2_SelectedIndexChanged, which stores the same size
        ' again.
        ComboBox2.SelectedIndex = index
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' ComboBox2 indexes line up with mImgWidth/mImgHeight because ComboBox1 filled all three
        ' in one loop.
        mMainCam.width = mImgWidth(Me.ComboBox2.SelectedIndex)
        mMainCam.height = mImgHeight(Me.ComboBox2.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Applies the chosen camera and size only if a camera is already open, by starting Timer切换;
    ''' Panel1 is hidden in both cases.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If isOpenMainCam Then
            Timer切换.Enabled = True
            Me.Panel1.Visible = False
        Else
            Me.Panel1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Spreads the switch over three ticks: close on the first, open on the second, stop and reset
    ''' on the third, so one timer interval separates close and open. After a failed open or an
    ''' exception, the next tick still reaches 3 and stops the timer.
    ''' </summary>
    Private Sub Timer切换_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer切换.Tick
        changcount += 1
        If changcount = 1 Then
            CloseCamera()
        End If
        If changcount = 2 Then

            Try
                Dim isok As Integer
                isok = OpenCamera(mMainCam.id, mMainCam.videoMode, mMainCam.width, mMainCam.height)
                If isok = 0 Then '不为0,是主头读取失败,或没有主头
                    isOpenMainCam = True
                    CAM_CtlSetA(4, 0, 1) '自动白平衡
                    ' Refits the picture to the new frame size.
                    SuitableSize()
                Else
                    isOpenMainCam = False
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If
        If changcount = 3 Then
            Me.Timer切换.Enabled = False
            changcount = 0
        End If
    End Sub

    ''' <summary>
    ''' Polls the cameras. When their number changes, ComboBox1 is refilled with their names and the
    ''' first is chosen (which sets its format and size); with none left an open camera is closed.
    ''' </summary>
    Private Sub Timer_check_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_check.Tick
        ' The list is rebuilt only when the device count changes.
        DevCount = CAM_GetDevCount()
        If DevCount <> lastDevCount Then
            lastDevCount = DevCount
            ComboBox1.Items.Clear()
            Dim CameraName(2048) As Byte
            For i As Integer = 0 To DevCount - 1
                CAMAPI_CameraName(i, CameraName, 2048)
                ' Names are decoded as GB2312 and the trailing zero bytes of the buffer are
                ' trimmed.
                ComboBox1.Items.Add(System.Text.Encoding.GetEncoding("gb2312").GetString(CameraName).TrimEnd(Chr(0)))
            Next
            If DevCount > 0 Then
                ' The list was just cleared, so setting index 0 always fires
                ' ComboBox1_SelectedIndexChanged.
                ComboBox1.SelectedIndex = 0
            ElseIf isOpenMainCam Then
                CloseCamera()
                isOpenMainCam = False
                PanelCam.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pictures are saved in MyIMG beside the program, or in the folder stored under
    ''' HKEY_CURRENT_USER\ljbpathconfig, value savepath (shared with the board).
    ''' </summary>
    Private Sub GetSavePath()
        ' The first run stores the default path in the registry, and later runs read the stored
        ' one.
        SavePath = My.Application.Info.DirectoryPath & "\MyIMG"
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("ljbpathconfig")
        If key.GetValue("savepath") Is Nothing Then
            key.SetValue("savepath", SavePath)
        Else
            SavePath = key.GetValue("savepath").ToString()
        End If
        ' CreateDirectory does nothing when the folder already exists.
        System.IO.Directory.CreateDirectory(SavePath)
    End Sub

End Class
