' Drives a camera preview inside the form. It lists capture modes, opens preview streams whose
' main-camera frames arrive in 主头处理, and composes each frame with zoom, pan and quarter turns into
' the off-screen buffer bm_All before painting it onto the form. Zoom, fit and rotation methods
' only change shared state (放大倍数, 图片起始X/Y, RoateCount, 翻转角度), which the frame handler reads on the
' next frame. The drawing layers bm_paint, bm_缓存 and ygbmp are kept at one third of the frame size
' and are rebuilt by the handler when orientation or frame size changes, so CamControl_Load must
' run before the first frame. Photo, lock and save requests are flags the handler serves once,
' handing copies of the frame to new threads.
Imports System.Threading
Imports VB = Microsoft.VisualBasic

Partial Public Class ShowPiece
    Inherits System.Windows.Forms.Form

    '鼠标光标随线宽颜色性状变化**********************************************************
    Private Sub ChangCursor(ByVal mObject As pObject)
        ' Builds a cursor from the current pen only while painting is on: an outlined circle for
        ' the eraser shape and a filled plus sign for every other shape, both sized from the line
        ' width. When painting is off the cursor is left unchanged.
        If ispaint Then
            If mObject.形状 = shape.橡皮刷 Then
                Dim mIcon As IntPtr
                Dim mSize As System.Drawing.Size
                Dim mBitmap As Bitmap
                Dim sWidth As Integer
                Dim pendUsed As Pen
                Dim mColor As Color

                ' The eraser image is the line width plus 10 pixels square, and the circle is
                ' inset by 2 pixels so the 2-pixel pen stays inside the bitmap; for width 6 the
                ' bitmap is 16 by 16 and the ellipse 12 by 12 at (2,2).
                sWidth = mObject.线宽 + 10
                mBitmap = New Bitmap(sWidth, sWidth)
                Using mGraphcis = Drawing.Graphics.FromImage(mBitmap)

                    mColor = mObject.颜色
                    ' Pure white and pure black pen colours are drawn in a fixed ARGB colour
                    ' instead; any other colour is used as it is.
                    If mColor = Color.White Or mColor = Color.Black Then
                        mColor = Color.FromArgb(255, 48, 100, 100)
                    End If
                    pendUsed = New Pen(mColor, 2)
                    mGraphcis.DrawEllipse(pendUsed, 2, 2, sWidth - 4, sWidth - 4)

                    '释放资源
                    mGraphcis.Dispose()
                End Using

                '转换光标
                mIcon = mBitmap.GetHicon()
                ' GetHicon turns the bitmap into an icon handle, and the new cursor is built from
                ' that handle.
                Me.Cursor = New Cursor(mIcon)
            Else
                Dim mIcon As IntPtr
                Dim mSize As System.Drawing.Size
                Dim mBitmap As Bitmap
                Dim sWidth As Integer
                Dim pendUsed As Pen
                Dim mColor As Color

                ' The cross image is the line width plus 6 pixels square.
                sWidth = mObject.线宽 + 6
                mBitmap = New Bitmap(sWidth, sWidth)
                Using mGraphcis = Drawing.Graphics.FromImage(mBitmap)

                    mColor = mObject.颜色
                    If mColor = Color.White Or mColor = Color.Black Then
                        mColor = Color.FromArgb(255, 48, 100, 100)
                    End If
                    Dim mBrush = New SolidBrush(mColor)
                    ' Each bar is a quarter of the side thick and centred on the other axis: for
                    ' width 10 the side is 16 and each bar is 4 thick starting at 6, so the two
                    ' bars cross in the middle.
                    mGraphcis.FillRectangle(mBrush, New Rectangle(0, (sWidth - sWidth / 4) / 2, sWidth, sWidth / 4))
                    mGraphcis.FillRectangle(mBrush, New Rectangle((sWidth - sWidth / 4) / 2, 0, sWidth / 4, sWidth))

                    '释放资源
                    mGraphcis.Dispose()
                End Using
                '转换光标
                mIcon = mBitmap.GetHicon()
                Me.Cursor = New Cursor(mIcon)
            End If
        End If
    End Sub

    '摄像头*************************************************************
    Private Sub CamControl_Load()
        放大倍数 = 10
        '初始overlay缓冲区
        bm_All = New Bitmap(Me.Width, Me.Height)
        ' Starts zoom at 10 and creates the buffers the frame handler needs: bm_All at form size,
        ' recreated by the handler whenever the form size changes, and bm_paint and bm_缓存 at 240
        ' by 320, which the handler later replaces with layers one third of the frame size.
        gr_All = Graphics.FromImage(bm_All)
        gr_All.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

        bm_paint = New Bitmap(240, 320)
        gr_paint = Graphics.FromImage(bm_paint)
        gr_paint.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

        bm_缓存 = New Bitmap(240, 320)


        ' Orientation starts at state 0, the unrotated case used by all size and offset code.
        RoateCount = 0
    End Sub

    Private Function GetCamCount() As Integer
        Dim hxcount As Integer
        hxcount = CAM_GetDevCount()
        Return hxcount
    End Function

    ''' <summary>
    ''' CAM_EnumFormat fills formats with one triple per mode, read here as format code, width and
    ''' height, and returns the number of triples. Each run of equal codes adds its code once: codes
    ''' 1, 1, 2 give 3. A code that returns after a different one is added again, and code 0 is
    ''' never added because tempFor starts at 0.
    ''' </summary>
    Private Function GetCamFormat(ByVal id As Integer) As Integer
        Dim hxcount As Integer
        Dim formats() As Integer
        Dim names(1023) As Byte
        formats = New Integer(1023) {}
        hxcount = CAM_EnumFormat(id, formats, names)
        Dim i As Integer
        Dim tempFor As Integer = 0
        Dim supportedFormats As Integer = 0
        supportedFormats = 0
        For i = 0 To hxcount * 3 - 1 Step 3
            If formats(i) <> tempFor Then
                supportedFormats += formats(i)
                tempFor = formats(i)
            End If
        Next
        Return supportedFormats
    End Function

    ''' <summary>
    ''' Two passes over the same triples: the first counts the modes with the given format code to
    ''' size the array, the second copies their widths in enumeration order. With no match the array
    ''' has upper bound -1, which makes it empty.
    ''' </summary>
    Private Function GetCamPixWidths(ByVal id As Integer, ByVal format As Integer) As Integer()
        Dim hxcount As Integer
        Dim formats() As Integer
        Dim names(1023) As Byte
        formats = New Integer(1023) {}
        hxcount = CAM_EnumFormat(id, formats, names)
        Dim myformatcount As Integer = 0
        Dim i As Integer

        For i = 0 To hxcount * 3 - 1 Step 3
            If formats(i) = format Then
                myformatcount += 1
            End If
        Next

        Dim PixWidths(myformatcount - 1) As Integer
        Dim orderidx As Integer = 0
        For i = 0 To hxcount * 3 - 1 Step 3
            If formats(i) = format Then
                PixWidths(orderidx) = formats(i + 1)
                orderidx += 1
            End If
        Next

        Return PixWidths
    End Function

    ''' <summary>
    ''' Same walk as GetCamPixWidths but copies the third element of each triple, so index i in both
    ''' arrays describes the same mode.
    ''' </summary>
    Private Function GetCamPixHeights(ByVal id As Integer, ByVal format As Integer) As Integer()
        Dim hxcount As Integer
        Dim formats() As Integer
        Dim names(1023) As Byte
        formats = New Integer(1023) {}
        hxcount = CAM_EnumFormat(id, formats, names)
        Dim myformatcount As Integer = 0
        Dim i As Integer

        For i = 0 To hxcount * 3 - 1 Step 3
            If formats(i) = format Then
                myformatcount += 1
            End If
        Next

        Dim PixHeights(myformatcount - 1) As Integer
        Dim orderidx As Integer = 0
        For i = 0 To hxcount * 3 - 1 Step 3
            If formats(i) = format Then
                PixHeights(orderidx) = formats(i + 2)
                orderidx += 1
            End If
        Next
        Return PixHeights
    End Function

    Private Sub SuitableSize() '以合适大小显示（图片大于窗体时缩小，小于时保持）
        ' Fits the frame to the form, using swapped sides in states 1 and 3. A frame smaller than
        ' the form on both axes stays at 100 and is centred with negative offsets, which the frame
        ' handler treats as screen margins. Otherwise the limiting side is fitted: a 1280 by 720
        ' frame in an 800 by 600 form is relatively wider, so zoom becomes about 800*100/1280 = 62
        ' and Y = -(600 - 450)/2 = -75, a 75-pixel margin above.
        If RoateCount = 0 Or RoateCount = 2 Then
            If ImgWidth < Me.Width And ImgHeight < Me.Height Then
                放大倍数 = 100
                图片起始X = -(Me.Width - ImgWidth) / 2
                图片起始Y = -(Me.Height - ImgHeight) / 2
            ElseIf (ImgWidth / ImgHeight) < (Me.Width / Me.Height) Then
                放大倍数 = (Me.Height * 100) / ImgHeight
                图片起始X = -(Me.Width - Me.Height * (ImgWidth / ImgHeight)) / 2
                图片起始Y = 0
            Else
                放大倍数 = (Me.Width * 100) / ImgWidth
                图片起始X = 0
                图片起始Y = -(Me.Height - Me.Width * (ImgHeight / ImgWidth)) / 2
            End If
        ElseIf RoateCount = 1 Or RoateCount = 3 Then
            Dim hxW, hxH As Integer
            hxW = ImgHeight
            hxH = ImgWidth
            If hxW < Me.Width And hxH < Me.Height Then
                放大倍数 = 100
                图片起始X = -(Me.Width - hxW) / 2
                图片起始Y = -(Me.Height - hxH) / 2
            ElseIf (hxW / hxH) < (Me.Width / Me.Height) Then
                放大倍数 = (Me.Height * 100) / hxH
                图片起始X = -(Me.Width - Me.Height * (hxW / hxH)) / 2
                图片起始Y = 0
            Else
                放大倍数 = (Me.Width * 100) / hxW
                图片起始X = 0
                图片起始Y = -(Me.Height - Me.Width * (hxH / hxW)) / 2
            End If
        End If
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()
    End Sub

    ''' <summary>
    ''' Returns to 100 and centres the frame. A positive offset is a crop origin in the frame: 1280
    ''' by 720 in an 800 by 600 form gives X = 240 and Y = 60. The final division by 放大倍数/100
    ''' converts screen pixels to frame pixels and changes nothing at 100.
    ''' </summary>
    Private Sub RealitySize() '恢复实际大小
        '获取原来宽度
        Dim myW, myH As Integer
        myW = ImgWidth * 放大倍数 / 100
        myH = ImgHeight * 放大倍数 / 100

        放大倍数 = 100
        Dim xW, xH As Integer
        xW = ImgWidth * 放大倍数 / 100
        xH = ImgHeight * 放大倍数 / 100
        临时文字 = 100 & "%"
        临时文字时间 = GetTickCount()

        图片起始X = (xW - Me.Width) / 2
        图片起始Y = (xH - Me.Height) / 2
        图片起始X = (图片起始X * 100) / 放大倍数
        图片起始Y = (图片起始Y * 100) / 放大倍数
    End Sub

    ''' <summary>
    ''' Steps zoom down by 10 points, never below 10, measuring the frame in its current
    ''' orientation.
    ''' </summary>
    Private Sub ZoomOut()
        Dim myW, myH As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            myW = ImgWidth
            myH = ImgHeight
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            myW = ImgHeight
            myH = ImgWidth
        End If
        放大倍数 -= 10
        If 放大倍数 < 10 Then 放大倍数 = 10
        Dim xW, xH As Integer
        xW = myW * 放大倍数 / 100
        xH = myH * 放大倍数 / 100
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()

        ' Positive offsets are divided by the zoom because the handler uses them as the crop
        ' origin in frame pixels, while negative offsets stay in screen pixels as margins. With a
        ' 640-wide frame at 150 on an 800-wide form, xW is 960, X is (960 - 800)/2 = 80 screen
        ' pixels, then 80*100/150, about 53 frame pixels. An axis that fits keeps its negative
        ' margin even when the other axis overflows.
        If xW >= Me.Width Or xH >= Me.Height Then
            图片起始X = (xW - Me.Width) / 2
            图片起始Y = (xH - Me.Height) / 2
            If xW >= Me.Width Then 图片起始X = (图片起始X * 100) / 放大倍数
            If xH >= Me.Height Then 图片起始Y = (图片起始Y * 100) / 放大倍数
        Else
            图片起始X = (xW - Me.Width) / 2
            图片起始Y = (xH - Me.Height) / 2
        End If
    End Sub

    ''' <summary>
    ''' Mirror of ZoomOut: steps up by 10 points, capped at 400, with the same offset rules.
    ''' </summary>
    Private Sub ZoomIn()
        Dim myW, myH As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            myW = ImgWidth
            myH = ImgHeight
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            myW = ImgHeight
            myH = ImgWidth
        End If
        放大倍数 += 10
        If 放大倍数 > 400 Then 放大倍数 = 400
        Dim xW, xH As Integer
        xW = myW * 放大倍数 / 100
        xH = myH * 放大倍数 / 100
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()

        If xW >= Me.Width Or xH >= Me.Height Then
            图片起始X = (xW - Me.Width) / 2
            图片起始Y = (xH - Me.Height) / 2
            If xW >= Me.Width Then 图片起始X = (图片起始X * 100) / 放大倍数
            If xH >= Me.Height Then 图片起始Y = (图片起始Y * 100) / 放大倍数
        Else
            图片起始X = (xW - Me.Width) / 2
            图片起始Y = (xH - Me.Height) / 2
        End If
    End Sub
    ''' <summary>
    ''' Advances the quarter-turn counter, wrapping 3 back to 0, and sets 翻转角度 to 90 degrees per
    ''' step.
    ''' </summary>
    Private Sub RotateRight() '图片顺时针旋转
        RoateCount += 1
        If RoateCount > 3 Then RoateCount = 0
        If RoateCount = 0 Then
            翻转角度 = 0
        ElseIf RoateCount = 1 Then
            翻转角度 = 90
        ElseIf RoateCount = 2 Then
            翻转角度 = 180
        ElseIf RoateCount = 3 Then
            翻转角度 = 270
        End If


        ' imgW and imgH are the scaled sides in the new orientation, and the offsets move by half
        ' the difference of the swapped sides: a 640 by 480 frame at 100 turning to state 1 gives
        ' imgW 480 and imgH 640, so X drops by 320 and rises by 240, a net -80, and Y nets +80.
        Dim imgW, imgH As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            imgW = ImgWidth * 放大倍数 / 100
            imgH = ImgHeight * 放大倍数 / 100
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            imgW = ImgHeight * 放大倍数 / 100
            imgH = ImgWidth * 放大倍数 / 100
        End If

        Dim 顶点X, 顶点Y As Integer
        顶点X = 图片起始X - CInt(imgH / 2)
        顶点Y = 图片起始Y - CInt(imgW / 2)
        图片起始X = 顶点X + CInt(imgW / 2)
        图片起始Y = 顶点Y + CInt(imgH / 2)
    End Sub
    ''' <summary>
    ''' Turns the second camera's view: only RoateCount2 and 翻转角度2 change, and no offsets are
    ''' touched.
    ''' </summary>
    Private Sub RotateRight2() '图片顺时针旋转2
        RoateCount2 += 1
        If RoateCount2 > 3 Then RoateCount2 = 0
        If RoateCount2 = 0 Then
            翻转角度2 = 0
        ElseIf RoateCount2 = 1 Then
            翻转角度2 = 90
        ElseIf RoateCount2 = 2 Then
            翻转角度2 = 180
        ElseIf RoateCount2 = 3 Then
            翻转角度2 = 270
        End If
    End Sub
    ''' <summary>
    ''' Mirror of RotateRight: steps back, wrapping 0 to 3, then applies the same offset shift.
    ''' </summary>
    Private Sub RotateLeft() '图片逆时针旋转
        RoateCount -= 1
        If RoateCount < 0 Then RoateCount = 3
        If RoateCount = 0 Then
            翻转角度 = 0
        ElseIf RoateCount = 1 Then
            翻转角度 = 90
        ElseIf RoateCount = 2 Then
            翻转角度 = 180
        ElseIf RoateCount = 3 Then
            翻转角度 = 270
        End If
        Dim imgW, imgH As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            imgW = ImgWidth * 放大倍数 / 100
            imgH = ImgHeight * 放大倍数 / 100
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            imgW = ImgHeight * 放大倍数 / 100
            imgH = ImgWidth * 放大倍数 / 100
        End If

        Dim 顶点X, 顶点Y As Integer
        顶点X = 图片起始X - CInt(imgH / 2)
        顶点Y = 图片起始Y - CInt(imgW / 2)
        图片起始X = 顶点X + CInt(imgW / 2)
        图片起始Y = 顶点Y + CInt(imgH / 2)
    End Sub
    ''' <summary>
    ''' Mirror of RotateRight2 for the second camera, wrapping 0 to 3.
    ''' </summary>
    Private Sub RotateLeft2() '图片逆时针旋转2
        RoateCount2 -= 1
        If RoateCount2 < 0 Then RoateCount2 = 3
        If RoateCount2 = 0 Then
            翻转角度2 = 0
        ElseIf RoateCount2 = 1 Then
            翻转角度2 = 90
        ElseIf RoateCount2 = 2 Then
            翻转角度2 = 180
        ElseIf RoateCount2 = 3 Then
            翻转角度2 = 270
        End If
    End Sub
    ''' <summary>
    ''' Runs 拍照 on the form's thread through Invoke. The frame handler calls this from a new thread,
    ''' which waits until 拍照 returns.
    ''' </summary>
    Public Sub TakePhoto() '更新摇杆截图
        Me.Invoke(New System.EventHandler(AddressOf DoTakePhoto))
    End Sub
    Private Sub DoTakePhoto(ByVal sender As Object, ByVal e As System.EventArgs)
        拍照()
    End Sub
    Private Sub CloseCamera() '关闭摄像头
        CloseDeviceA()
    End Sub
    Private Sub CloseCamera2() '关闭摄像头
        CloseDeviceB()
    End Sub
    ''' <summary>
    ''' Only w and h are used here: the device and mode passed to previewDeviceA come from
    ''' myMainCam, not from id and format. ImgWidth and ImgHeight, set first, drive every size the
    ''' frame handler computes. The delegate is stored in the callback field, so it stays referenced
    ''' after this method returns.
    ''' </summary>
    Private Function OpenCamera(ByVal id As Integer, ByVal format As Integer, ByVal w As Integer, ByVal h As Integer) As Integer
        ImgWidth = w
        ImgHeight = h
        '启动摄像头的效果预览
        callback = New CamCallFunc(AddressOf callback_do)
        bufo = getbuf(ImgWidth * ImgHeight * 3 - 1)
        Dim streamhander As Integer = previewDeviceA(myMainCam.id, myMainCam.videoMode, ImgWidth, ImgHeight, callback) '最后一个参数为预览时回调函数的地址
        If Not Timer画线.Enabled Then
            Timer画线.Enabled = True
        End If
        Return streamhander
    End Function

    ''' <summary>
    ''' Unlike OpenCamera, this passes id and format as given and leaves ImgWidth and ImgHeight
    ''' alone, so the main frame handler's sizes are unaffected.
    ''' </summary>
    Private Function OpenCamera2(ByVal id As Integer, ByVal format As Integer, ByVal w As Integer, ByVal h As Integer) As Integer
        '启动摄像头的效果预览
        callback2 = New CamCallFunc(AddressOf callback_do2)
        bufo2 = getbuf2(w * h * 3)
        Dim streamhander As Integer = previewDeviceB(id, format, w, h, callback2) '最后一个参数为预览时回调函数的地址
        Return streamhander
    End Function

    '主头处理****************************************
    Private Sub 主头处理(ByVal imgptr As IntPtr, ByVal size As Integer, ByVal callnum As Integer)
        ' goflag is False while a frame is queued or being handled. Every exit, including the
        ' early ones and the catch, sets it back to True.
        goflag = False
        ' Handles one main-camera frame. After the early exits it fits the buffers to form size,
        ' orientation and frame size, draws the frame into bm_All with zoom and pan, lays the
        ' third-size layers over it, serves photo, lock and save requests, and paints bm_All onto
        ' the form. Any exception is shown in a message box and not raised further.
        Try
            ' In these two cases nothing is drawn for the frame.
            If 左键按下 And shapeState = 1 AndAlso callnum = 0 Then
                goflag = True
                Exit Sub
            End If
            If Me.WindowState = FormWindowState.Minimized Then
                goflag = True
                Exit Sub
            End If

            ' bm_All and gr_All are replaced together so gr_All never draws into a disposed
            ' bitmap; the new buffer starts empty.
            If Not (bm_All.Width = Me.Width) Or Not (bm_All.Height = Me.Height) Then '实时更新大小
                bm_All.Dispose()
                gr_All.Dispose()
                bm_All = New Bitmap(Me.Width, Me.Height)
                gr_All = Graphics.FromImage(bm_All)
                gr_All.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            End If


            ' On an orientation change, the old paint layer is turned by the pending isRoateL or
            ' isRoateR flag, copied to hxb and redrawn unscaled at the origin of new third-size
            ' layers; bm_缓存 and ygbmp start empty. Each flag is cleared once used, and RoateFlag
            ' records the handled state so this runs once per change.
            If RoateFlag <> RoateCount Then '旋转影响了缓存与纸盘大小
                If RoateCount = 0 Or RoateCount = 2 Then '宽大于高，或高大于宽
                    Dim xW As Integer = bm_paint.Width
                    Dim xH As Integer = bm_paint.Height
                    ' hxb has the old layer's sides swapped, which fits the layer after a quarter
                    ' turn.
                    Dim hxb As New Bitmap(xH, xW)
                    Dim gx As Graphics = Graphics.FromImage(hxb)
                    If isRoateL Then
                        bm_paint.RotateFlip(RotateFlipType.Rotate270FlipNone) '逆时针旋转90度
                        isRoateL = False
                    End If
                    If isRoateR Then
                        bm_paint.RotateFlip(RotateFlipType.Rotate90FlipNone) '顺时针旋转90度
                        isRoateR = False
                    End If
                    gx.DrawImage(bm_paint, 0, 0)
                    '释放资源
                    gx.Dispose()
                    bm_paint.Dispose()
                    gr_paint.Dispose()
                    ' Third size: a 640 by 480 frame gives 213 by 160, since CInt rounds 213.33 to
                    ' 213.
                    bm_缓存 = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
                    bm_paint = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
                    ygbmp = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
                    bm_paint.MakeTransparent()
                    gr_paint = Graphics.FromImage(bm_paint)
                    gr_paint.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
                    gr_paint.DrawImage(hxb, 0, 0)
                    hxb.Dispose()
                ElseIf RoateCount = 1 Or RoateCount = 3 Then
                    Dim xH As Integer = bm_paint.Width
                    Dim xW As Integer = bm_paint.Height
                    Dim hxb As New Bitmap(xW, xH)
                    Dim gx As Graphics = Graphics.FromImage(hxb)
                    If isRoateL Then
                        bm_paint.RotateFlip(RotateFlipType.Rotate270FlipNone) '逆时针旋转90度
                        isRoateL = False
                    End If
                    If isRoateR Then
                        bm_paint.RotateFlip(RotateFlipType.Rotate90FlipNone) '顺时针旋转90度
                        isRoateR = False
                    End If
                    gx.DrawImage(bm_paint, 0, 0)
                    '释放资源
                    gx.Dispose()
                    bm_paint.Dispose()
                    gr_paint.Dispose()

                    bm_缓存 = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
                    bm_paint = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
                    ygbmp = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
                    bm_paint.MakeTransparent()
                    gr_paint = Graphics.FromImage(bm_paint)
                    gr_paint.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
                    gr_paint.DrawImage(hxb, 0, 0)
                    hxb.Dispose()
                End If
                RoateFlag = RoateCount
            End If
            ' A frame-size change without a turn, including the 240 by 320 start, stretches the
            ' old paint layer to the new third size; bm_缓存 is kept and ygbmp is recreated empty.
            If RoateCount = 0 Or RoateCount = 2 Then
                If Not (bm_paint.Width = CInt(ImgWidth / 3)) Or Not (bm_paint.Height = CInt(ImgHeight / 3)) Then
                    Dim hxb As New Bitmap(bm_paint.Width, bm_paint.Height)
                    Dim g As Graphics = Graphics.FromImage(hxb)
                    g.DrawImage(bm_paint, 0, 0)
                    '释放资源
                    g.Dispose()
                    bm_paint.Dispose()
                    gr_paint.Dispose()
                    bm_paint = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
                    bm_paint.MakeTransparent()
                    gr_paint = Graphics.FromImage(bm_paint)
                    gr_paint.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
                    ygbmp = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
                    gr_paint.DrawImage(hxb, 0, 0, bm_paint.Width, bm_paint.Height)
                    hxb.Dispose()
                End If
            ElseIf (RoateCount = 1 Or RoateCount = 3) Then
                If Not (bm_paint.Width = CInt(ImgHeight / 3)) Or Not (bm_paint.Height = CInt(ImgWidth / 3)) Then
                    Dim hxb As New Bitmap(bm_paint.Width, bm_paint.Height)
                    Dim g As Graphics = Graphics.FromImage(hxb)
                    g.DrawImage(bm_paint, 0, 0)
                    '释放资源
                    g.Dispose()
                    bm_paint.Dispose()
                    gr_paint.Dispose()
                    bm_paint = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
                    bm_paint.MakeTransparent()
                    gr_paint = Graphics.FromImage(bm_paint)
                    gr_paint.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
                    ygbmp = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
                    gr_paint.DrawImage(hxb, 0, 0, bm_paint.Width, bm_paint.Height)
                    hxb.Dispose()
                End If
            End If

            ' A negative offset becomes a screen margin and a positive one a crop origin: X = -75
            ' draws at screen column 75 with no crop, while X = 53 starts reading the frame at
            ' column 53.
            Dim mybiasX, mybiasY, cropY, cropX As Integer
            If 图片起始X < 0 Then
                mybiasX = -图片起始X
                cropX = 0
            Else
                mybiasX = 0
                cropX = 图片起始X
            End If
            If 图片起始Y < 0 Then
                mybiasY = -图片起始Y
                cropY = 0
            Else
                mybiasY = 0
                cropY = 图片起始Y
            End If

            ' 图片宽度 and 图片高度 are the frame sides in the current orientation and 新宽度 and 新高度 their
            ' scaled sizes; the source rectangle always spans a whole frame from the crop origin.
            If RoateCount = 0 Or RoateCount = 2 Then
                图片宽度 = ImgWidth
                图片高度 = ImgHeight
                新宽度 = ImgWidth * 放大倍数 / 100
                新高度 = ImgHeight * 放大倍数 / 100
            ElseIf RoateCount = 1 Or RoateCount = 3 Then
                图片宽度 = ImgHeight
                图片高度 = ImgWidth
                新宽度 = ImgHeight * 放大倍数 / 100
                新高度 = ImgWidth * 放大倍数 / 100
            End If

            ' bm holds a copy of the camera buffer at imgptr, read with a stride of three bytes
            ' per pixel; in states 1 and 3 the frame is read with width and height swapped.
            ' Anything that must outlive this callback is taken with Clone.
            If Not isLockVideo Then
                If (imgptr <> IntPtr.Zero) Then
                    If shapeState = 0 Then gr_All.Clear(Color.FromArgb(50, 50, 50))
                    If RoateCount = 0 Or RoateCount = 2 Then
                        If shapeState = 0 Then bm = FrameBitmap(ImgWidth, ImgHeight, imgptr, bm)
                    ElseIf (RoateCount = 1 Or RoateCount = 3) Then
                        If shapeState = 0 Then bm = FrameBitmap(ImgHeight, ImgWidth, imgptr, bm)
                    End If

                    ' A photo request clones this frame and starts a thread that reaches 拍照
                    ' through TakePhoto; clearing the flag means one request yields one photo.
                    If isGetBmp Then
                        GetBmp = bm.Clone
                        isGetBmp = False
                        Dim p1 As New Thread(New ThreadStart(AddressOf TakePhoto))
                        p1.Start()
                    End If
                    ' A lock request keeps a clone in GetBmp and sets isLockVideo, so from here
                    ' on, this call included, GetBmp is drawn in place of the live frame.
                    If lockGetBm Then
                        GetBmp = bm.Clone
                        lockGetBm = False
                        isLockVideo = True
                    End If

                    ' A failure drawing the frame is swallowed so the layers below are still
                    ' drawn.
                    Try
                        If shapeState = 0 Then gr_All.DrawImage(bm, New Rectangle(mybiasX, mybiasY, 新宽度, 新高度), New Rectangle(cropX, cropY, 图片宽度, 图片高度), GraphicsUnit.Pixel)
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' While locked, GetBmp is drawn with the same zoom and crop a live frame would get.
            If isLockVideo Then  '锁定视频*****************************
                If shapeState = 0 Then gr_All.Clear(Color.FromArgb(50, 50, 50))
                If shapeState = 0 Then gr_All.DrawImage(GetBmp, New Rectangle(mybiasX, mybiasY, 新宽度, 新高度), New Rectangle(cropX, cropY, 图片宽度, 图片高度), GraphicsUnit.Pixel)
            End If
            If shapeState = 0 Then  '图片显示*******************************
                Try
                    ' The layers are one third of the frame size, so the crop origin and size are
                    ' divided by 3 while the target rectangle stays the same, stretching the layer
                    ' over the frame: a crop X of 90 reads from layer column 30.
                    gr_All.DrawImage(bm_paint, New Rectangle(mybiasX, mybiasY, 新宽度, 新高度), New Rectangle(cropX / 3, cropY / 3, 图片宽度 / 3, 图片高度 / 3), GraphicsUnit.Pixel)

                    gr_All.DrawImage(bm_缓存, New Rectangle(mybiasX, mybiasY, 新宽度, 新高度), New Rectangle(cropX / 3, cropY / 3, 图片宽度 / 3, 图片高度 / 3), GraphicsUnit.Pixel)

                Catch ex As Exception
                End Try
                ' ygbmp is drawn outside the inner Try, so its errors reach the outer message box.
                gr_All.DrawImage(ygbmp, New Rectangle(mybiasX, mybiasY, 新宽度, 新高度), New Rectangle(cropX / 3, cropY / 3, 图片宽度 / 3, 图片高度 / 3), GraphicsUnit.Pixel)
            End If
            ' Saving stretches the paint layer to the frame size, lays it over the current frame
            ' in a new bitmap, stores that in GetBmp and starts 存档 on a new thread. While video is
            ' locked, later frames draw this composite; bm_缓存 and ygbmp are not part of it.
            If isSaveBmp Then  '保存为********************************
                Dim bmcopy As New Bitmap(bm.Width, bm.Height)
                Dim gcopy As Graphics = Graphics.FromImage(bmcopy)
                gcopy.DrawImage(bm_paint, New Rectangle(0, 0, bmcopy.Width, bmcopy.Height), New Rectangle(0, 0, bm_paint.Width, bm_paint.Height), GraphicsUnit.Pixel)
                gcopy.Dispose()

                Dim bmcopy2 As New Bitmap(bm.Width, bm.Height)
                Dim gcopy2 As Graphics = Graphics.FromImage(bmcopy2)
                gcopy2.DrawImage(bm, 0, 0)
                gcopy2.DrawImage(bmcopy, 0, 0)
                GetBmp = bmcopy2

                gcopy2.Dispose()
                isSaveBmp = False
                Dim hxP2 As New Thread(New ThreadStart(AddressOf 存档))
                hxP2.Start()
                bmcopy.Dispose()
            End If
            ' bm_All is painted onto the form through a Graphics made for this call alone; other
            ' shape states skip this step.
            If shapeState = 0 Then
                Dim gf As Graphics = Me.CreateGraphics
                gf.DrawImage(bm_All, 0, 0, bm_All.Width, bm_All.Height)
                gf.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        goflag = True
    End Sub

End Class
