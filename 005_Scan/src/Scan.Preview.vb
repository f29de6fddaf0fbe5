' Drives the live preview for a main and a second camera and the mouse and button handling around
' it. 主头处理 rebuilds a panel-sized back buffer for each frame, draws the frame shifted and scaled
' by 图片起始X/Y and 放大倍数, and, while isGetBmp is set, copies the frame into GetBmp before calling 拍照
' or starting a CutBitmap thread. Mouse handlers on Panel11 either pan by changing 图片起始X/Y or, in
' crop mode, map panel points to image pixels through 坐标变换 into cropCorners and a quarter-scale
' overlay in bm_缓存. The continuous-shoot timer and the frame handler take turns through
' startWiseShoot: the timer checks mainBuf and sets it, and the next frame refills mainBuf and
' clears it. Buttons and radio buttons only set flags and Config fields that the frame handlers
' read on later frames.
Imports System.Threading
Imports System.Drawing.Imaging
Partial Public Class Scan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per main-camera frame. goflag is False from the callback's copy into the buffer
    ''' until the frame is handled, and every exit path sets it back to True, including the early
    ''' return when minimized.
    ''' </summary>
    Private Sub 主头处理(ByVal imgptr As IntPtr, ByVal size As Integer)
        goflag = False
        framePtr = imgptr
        If Me.WindowState = FormWindowState.Minimized Then
            goflag = True
            Exit Sub
        End If
        '=====处理图片进行显示
        If (bm_All.Width <> Panel11.Width) Or (bm_All.Height <> Panel11.Height) Then
            ' gr_All draws into bm_All, so both are rebuilt together and only when the panel size
            ' no longer matches, which keeps one buffer pair alive at a time.
            bm_All.Dispose()
            gr_All.Dispose()
            bm_All = New Bitmap(Panel11.Width, Panel11.Height)
            gr_All = System.Drawing.Graphics.FromImage(bm_All)
        End If
        '=====设置整体显示的位置及大小====

        Dim destX, srcX As Integer
        ' A negative 图片起始X shifts the image right inside the panel, so destX becomes the panel X
        ' where drawing starts. A positive value crops instead, so srcX becomes the first image
        ' column. Example: -50 draws at panel x 50 from column 0, while 120 draws at x 0 from
        ' column 120.
        If 图片起始X < 0 Then
            destX = -图片起始X
            srcX = 0
        Else
            destX = 0
            srcX = 图片起始X
        End If

        Dim destY, srcY As Integer
        ' Same split for the vertical offset. destY is the panel Y and srcY is the first
        ' image row.
        If 图片起始Y < 0 Then
            destY = -图片起始Y
            srcY = 0
        Else
            destY = 0
            srcY = 图片起始Y
        End If

        Dim 显示宽度, 显示高度 As Integer
        ' Quarter turns 1 and 3 swap the sides, so 图片宽度/图片高度 describe the frame as drawn. The
        ' display size is that size times 放大倍数 percent, rounded to an Integer: 2000x1500 at 50
        ' gives 1000x750, or 750x1000 at RoateCount 1. Any other RoateCount leaves both display
        ' sizes at 0.
        If RoateCount = 0 Or RoateCount = 2 Then
            图片宽度 = ImgWidth
            图片高度 = ImgHeight
            显示宽度 = ImgWidth * 放大倍数 / 100
            显示高度 = ImgHeight * 放大倍数 / 100
        ElseIf RoateCount = 1 Or RoateCount = 3 Then
            图片宽度 = ImgHeight
            图片高度 = ImgWidth
            显示宽度 = ImgHeight * 放大倍数 / 100
            显示高度 = ImgWidth * 放大倍数 / 100
        End If
        ' All work that needs pixels is skipped for a zero pointer, but the timed text and the
        ' panel blit below still run, so the panel is repainted from the back buffer.
        If framePtr <> 0 Then

            ' Clearing first stops areas outside a shifted or shrunk image from keeping pixels of
            ' the previous frame.
            gr_All.Clear(Color.FromArgb(250, 250, 250))

            ' jiupian receives the raw buffer before FrameBitmap copies it, so bm and every
            ' capture below come from the buffer as jiupian leaves it.
            If Config.是否纠偏 Then
                jiupian(framePtr, 图片宽度, 图片高度)
            End If
            If bm IsNot Nothing Then bm.Dispose()
            If (RoateCount = 0 Or RoateCount = 2) Then
                ' FrameBitmap copies the camera buffer (stride width*3), so the picture does not
                ' change when the next frame overwrites the buffer.
                bm = FrameBitmap(ImgWidth, ImgHeight, framePtr)
            ElseIf (RoateCount = 1 Or RoateCount = 3) Then
                bm = FrameBitmap(ImgHeight, ImgWidth, framePtr)
            End If
            ' isGetBmp is only cleared inside this block, so a request made while isJoinTakePhoto
            ' is set waits for a frame after the second-camera handler clears that flag.
            If isGetBmp And Not isJoinTakePhoto Then
                If Config.是否纠偏 Then
                    ' GetBmp is drawn as a copy of bm because bm is disposed at the start of the
                    ' next frame.
                    GetBmp = New Bitmap(bm.Width, bm.Height)
                    Dim Graph2 As Graphics = Graphics.FromImage(GetBmp)
                    Graph2.DrawImage(bm, 0, 0)
                    Graph2.Dispose()
                    ' mainBuf is refilled from the frame only for a non-zero colour format index;
                    ' with index 0 it keeps whatever it held before.
                    If (Me.ComboBox颜色格式.SelectedIndex <> 0) Then
                        Call getbuf(mainBuf, framePtr, ImgWidth, ImgHeight)
                    End If
                    If Not isCut Then
                        拍照()
                    End If

                ElseIf myMainCam.maxWidth = 3264 Then
                    If ComboBox主头分辨率.SelectedIndex = 0 Then
                        Dim dd As Integer = 0
                        If (RoateCount = 0 Or RoateCount = 2) Then
                            dd = 0
                        ElseIf (RoateCount = 1 Or RoateCount = 3) Then
                            dd = 1
                        End If
                        ' insertBuf is allocated once and reused by later captures. dd tells
                        ' insert_800to1000 whether the sides are swapped (1 for RoateCount 1 or
                        ' 3), matching the swapped sizes passed to FrameBitmap below.
                        If insertBuf Is Nothing Then ReDim insertBuf(3672 * 2856 * 3)
                        insert_800to1000(framePtr, insertBuf, 图片宽度, 图片高度, dd)
                        If (RoateCount = 0 Or RoateCount = 2) Then
                            GetBmp = FrameBitmap(3672, 2856, getptr(insertBuf))
                        End If
                        If (RoateCount = 1 Or RoateCount = 3) Then
                            GetBmp = FrameBitmap(2856, 3672, getptr(insertBuf))
                        End If
                    Else
                        If (RoateCount = 0 Or RoateCount = 2) Then
                            GetBmp = FrameBitmap(ImgWidth, ImgHeight, framePtr)
                        ElseIf (RoateCount = 1 Or RoateCount = 3) Then
                            GetBmp = FrameBitmap(ImgHeight, ImgWidth, framePtr)
                        End If
                        If (Me.ComboBox颜色格式.SelectedIndex <> 0) Then
                            Call getbuf(mainBuf, framePtr, ImgWidth, ImgHeight)
                        End If
                    End If
                    ' In crop mode 拍照 is skipped in every branch; the isCut block below handles
                    ' that case.
                    If Not isCut Then
                        拍照()
                    End If

                Else
                    GetBmp = New Bitmap(bm.Width, bm.Height)
                    Dim Graph2 As Graphics = Graphics.FromImage(GetBmp)
                    Graph2.DrawImage(bm, 0, 0)
                    Graph2.Dispose()
                    If (Me.ComboBox颜色格式.SelectedIndex <> 0) Then
                        Call getbuf(mainBuf, framePtr, ImgWidth, ImgHeight)
                    End If
                    If Not isCut Then
                        拍照()
                    End If
                End If
                ' Clearing here makes one request give one capture, whichever branch ran.
                isGetBmp = False

                ' In crop mode GetBmp is copied again from bm and the rest of the work goes to
                ' CutBitmap on a new thread, so the frame handler returns without waiting for it.
                If isCut Then
                    GetBmp = New Bitmap(bm.Width, bm.Height)
                    Dim Graph2 As Graphics = Graphics.FromImage(GetBmp)
                    Graph2.DrawImage(bm, 0, 0)
                    Graph2.Dispose()
                    If (Me.ComboBox颜色格式.SelectedIndex <> 0) Then
                        Call getbuf(mainBuf, framePtr, ImgWidth, ImgHeight)
                    End If
                    Dim t As New Thread(AddressOf CutBitmap)
                    t.Start()
                End If
            End If


            ' The continuous-shoot timer sets startWiseShoot after each check. This copies the
            ' current frame into a fresh mainBuf and clears the flag, so the timer's next check
            ' sees a new frame.
            If startWiseShoot Then
                ReDim mainBuf(ImgHeight * ImgWidth * 3)
                Call getbuf(mainBuf, framePtr, ImgWidth, ImgHeight)
                startWiseShoot = False
            End If

            If bm IsNot Nothing Then
                ' The source rectangle starts at srcX/srcY and has the full frame size, stretched
                ' onto the display size. Example: 图片起始X -50, zoom 50, 2000-wide frame draws
                ' columns 0 to 1999 into panel x 50 to 1050.
                gr_All.DrawImage(bm, New Rectangle(destX, destY, 显示宽度, 显示高度), New Rectangle(srcX, srcY, 图片宽度, 图片高度), GraphicsUnit.Pixel)
            End If

            If Not isCut Then
                If Config.是否纠偏 Then
                    ' Twenty points (return_val 0 to 39) are turned in place from image pixels
                    ' into panel coordinates before getCutParameter receives the array. Group i is
                    ' then drawn as a closed four-corner outline from return_val((i-1)*8) to
                    ' ((i-1)*8+7), so five groups use all 40 converted values.
                    For i As Integer = 0 To 19
                        坐标变换2(return_val(i * 2), return_val(i * 2 + 1), 0)
                    Next
                    Dim p As New Pen(Color.FromArgb(255, Color.Green), 2)
                    If bm_缓存 IsNot Nothing Then
                        bm_缓存.Dispose()
                    End If
                    bm_缓存 = New Bitmap(Panel11.Width, Panel11.Height)
                    Using g As Graphics = Graphics.FromImage(bm_缓存)
                        Dim n As Integer
                        If Config.是否多图裁剪 = False Then
                            n = 1
                        Else
                            n = 5
                        End If
                        For i As Integer = 1 To n
                            getCutParameter(return_val, i)
                            ' x_max, x_min, y_max and y_min are read right after getCutParameter
                            ' for group i; a group whose span is 100 or less on either axis is not
                            ' drawn.
                            If (x_max - x_min > 100 And y_max - y_min > 100) Then
                                g.DrawLine(p, return_val((i - 1) * 8 + 0), return_val((i - 1) * 8 + 1), return_val((i - 1) * 8 + 2), return_val((i - 1) * 8 + 3))
                                g.DrawLine(p, return_val((i - 1) * 8 + 2), return_val((i - 1) * 8 + 3), return_val((i - 1) * 8 + 4), return_val((i - 1) * 8 + 5))
                                g.DrawLine(p, return_val((i - 1) * 8 + 4), return_val((i - 1) * 8 + 5), return_val((i - 1) * 8 + 6), return_val((i - 1) * 8 + 7))
                                g.DrawLine(p, return_val((i - 1) * 8 + 6), return_val((i - 1) * 8 + 7), return_val((i - 1) * 8 + 0), return_val((i - 1) * 8 + 1))
                            End If
                        Next
                        g.Dispose()
                    End Using
                    ' The outline bitmap is panel-sized and already in panel coordinates, so it is
                    ' drawn unscaled at the origin.
                    gr_All.DrawImage(bm_缓存, 0, 0)
                End If
            End If
        End If

        If (isCut) Then
            ' In crop mode bm_缓存 holds the selection at quarter scale, so the source offsets and
            ' sizes are divided by 4 and stretched onto the same display rectangle as the frame.
            ' Example: srcX 120 becomes 30, which lines the overlay up with column 120 of the
            ' image.
            gr_All.DrawImage(bm_缓存, New Rectangle(destX, destY, 显示宽度, 显示高度), New Rectangle(srcX / 4, srcY / 4, 图片宽度 / 4, 图片高度 / 4), GraphicsUnit.Pixel)
        End If
        ' 临时文字 stays on screen for 3000 ms of GetTickCount after 临时文字时间. Its top-left corner is
        ' placed at the panel centre.
        If (GetTickCount - 临时文字时间) < 3000 Then
            Dim f As New Font("SimHei", 48)
            Dim s As New SolidBrush(Color.Red)
            Dim myF1 As New PointF(Panel11.Width / 2, Panel11.Height / 2)
            gr_All.DrawString(临时文字, f, s, myF1)
        End If
        ' Everything is composed in bm_All first and copied to the panel in one draw, so the panel
        ' never shows a half-drawn frame.
        Using g As Graphics = Panel11.CreateGraphics()
            g.DrawImage(bm_All, 0, 0, bm_All.Width, bm_All.Height)
        End Using
        goflag = True

    End Sub
    '=======鼠标移动到显示控件上显示十字交叉手型
    Private Sub Panel11_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel11.MouseEnter
        ' The crop cursor is set only in crop mode, while MouseLeave always restores the default.
        If isCut Then
            Me.Cursor = myCursor
        End If
    End Sub

    Private Sub Panel11_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel11.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Panel11_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel11.MouseDoubleClick


    End Sub

    Private Sub Panel11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel11.MouseDown
        Panel11.Focus()
        If e.Button = MouseButtons.Left Then
            上次坐标 = e.Location
            左键按下 = True
            ' A new blank quarter-size bitmap removes the previous selection rectangle until the
            ' next move draws one.
            If isCut Then
                bm_缓存 = New Bitmap(CInt(图片宽度 / 4), CInt(图片高度 / 4))
            End If
        End If
    End Sub

    Private Sub Panel11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel11.MouseMove

        ' 左键按下 is set only by a left press inside the panel, so a drag that begins elsewhere is
        ' ignored.
        If e.Button = MouseButtons.Left And 左键按下 Then
            Call 处理鼠标移动(e)
        End If

    End Sub

    Private Sub Panel11_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel11.MouseUp
        If e.Button = MouseButtons.Left Then
            左键按下 = False

        End If
    End Sub
    ''' <summary>
    ''' Maps a panel point to an image pixel. sourceX/sourceY is the panel position of image pixel
    ''' 0: unscaled for a negative offset (as destX), scaled by 放大倍数 for a positive one. Results are
    ''' clamped to the frame; other 方向 values leave x and y unchanged.
    ''' </summary>
    Private Sub 坐标变换(ByRef x As Integer, ByRef y As Integer, ByVal 方向 As Integer)
        If (方向 = 0 Or 方向 = 2) Then
            Dim sourceX, sourceY As Integer
            If 图片起始X < 0 Then
                sourceX = -图片起始X
            Else
                sourceX = -图片起始X * 放大倍数 / 100
            End If
            If 图片起始Y < 0 Then
                sourceY = -图片起始Y

            Else
                sourceY = -图片起始Y * 放大倍数 / 100
            End If
            Dim 显示宽度, 显示高度 As Integer
            显示宽度 = ImgWidth * 放大倍数 / 100
            显示高度 = ImgHeight * 放大倍数 / 100
            Dim temp_x, temp_y As Integer
            ' Example: 图片起始X -50, zoom 50, ImgWidth 2000 gives 显示宽度 1000, so panel x 550 maps to
            ' (550-50)*2000/1000 = 1000. With 图片起始X 120, sourceX is -60 and panel x 0 maps to
            ' column 120, matching srcX in the frame handler.
            temp_x = (x - sourceX) * ImgWidth / 显示宽度
            temp_y = (y - sourceY) * ImgHeight / 显示高度
            If (temp_x < 0) Then
                temp_x = 0
            End If
            If (temp_x > ImgWidth - 1) Then
                temp_x = ImgWidth - 1
            End If
            If (temp_y < 0) Then
                temp_y = 0
            End If
            If (temp_y > ImgHeight - 1) Then
                temp_y = ImgHeight - 1
            End If
            x = temp_x
            y = temp_y
        ElseIf (方向 = 1 Or 方向 = 3) Then
            Dim sourceX, sourceY As Integer
            If 图片起始X < 0 Then
                sourceX = -图片起始X
            Else
                sourceX = -图片起始X * 放大倍数 / 100

            End If
            If 图片起始Y < 0 Then
                sourceY = -图片起始Y
            Else
                sourceY = -图片起始Y * 放大倍数 / 100

            End If
            Dim 显示宽度, 显示高度 As Integer
            显示宽度 = ImgHeight * 放大倍数 / 100
            显示高度 = ImgWidth * 放大倍数 / 100
            Dim temp_x, temp_y As Integer
            temp_x = (x - sourceX) * ImgHeight / 显示宽度
            temp_y = (y - sourceY) * ImgWidth / 显示高度
            If (temp_x < 0) Then
                temp_x = 0
            End If
            If (temp_x > ImgHeight - 1) Then
                temp_x = ImgHeight - 1
            End If
            If (temp_y < 0) Then
                temp_y = 0
            End If
            If (temp_y > ImgWidth - 1) Then
                temp_y = ImgWidth - 1
            End If
            x = temp_x
            y = temp_y
        End If
    End Sub

    ''' <summary>
    ''' Inverse of 坐标变换 for 方向 0 only: an image point is scaled by 放大倍数 and shifted to its panel
    ''' position, with no clamping. Example: (1000, 400) at zoom 50 with 图片起始X -50 and 图片起始Y 20
    ''' becomes (50+500, -10+200) = (550, 190).
    ''' </summary>
    Private Sub 坐标变换2(ByRef x As Integer, ByRef y As Integer, ByVal 方向 As Integer)
        If (方向 = 0) Then
            Dim sourceX, sourceY As Integer
            If 图片起始X < 0 Then
                sourceX = -图片起始X
            Else
                sourceX = -图片起始X * 放大倍数 / 100
            End If
            If 图片起始Y < 0 Then
                sourceY = -图片起始Y

            Else
                sourceY = -图片起始Y * 放大倍数 / 100
            End If
            Dim 显示宽度, 显示高度 As Integer
            显示宽度 = x * 放大倍数 / 100
            显示高度 = y * 放大倍数 / 100
            Dim temp_x, temp_y As Integer
            temp_x = sourceX + 显示宽度
            temp_y = sourceY + 显示高度

            x = temp_x
            y = temp_y
        End If
    End Sub

    ''' <summary>
    ''' In pan mode each move shifts 图片起始X/Y opposite to the drag and 上次坐标 follows the mouse, so
    ''' steps add up. Otherwise 上次坐标 stays at the press point and the selection spans from there to
    ''' the current point.
    ''' </summary>
    Private Sub 处理鼠标移动(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim 当前坐标 As Point
        Dim x1, y1, x2, y2 As Integer

        当前坐标 = e.Location
        If (绘图模式 = 0) And Not isCut Then
            If 左键按下 Then
                If 当前坐标.X > 上次坐标.X Then
                    图片起始X -= 当前坐标.X - 上次坐标.X
                    ' The lower limit is checked only on rightward drags and the upper one only on
                    ' leftward drags. Example: panel width 800, 图片起始X 0, drag right by 900 gives
                    ' -900, clamped to -700, so the image starts 100 pixels from the panel's right
                    ' edge.
                    If 图片起始X < 100 - Panel11.Width Then
                        图片起始X = 100 - Panel11.Width
                    End If
                End If

                If 当前坐标.Y > 上次坐标.Y Then
                    图片起始Y -= (当前坐标.Y - 上次坐标.Y)
                    If 图片起始Y < 100 - Panel11.Height Then
                        图片起始Y = 100 - Panel11.Height
                    End If
                End If

                If 当前坐标.X < 上次坐标.X Then
                    图片起始X -= 当前坐标.X - 上次坐标.X
                    If 图片起始X > ImgWidth - 100 Then
                        图片起始X = ImgWidth - 100
                    End If

                End If

                If 当前坐标.Y < 上次坐标.Y Then
                    图片起始Y -= (当前坐标.Y - 上次坐标.Y)
                    If 图片起始Y > ImgHeight - 100 Then
                        图片起始Y = ImgHeight - 100
                    End If
                End If
            End If
            上次坐标 = 当前坐标
        Else


            ' Both corners go through 坐标变换 so the selection is in image pixels whatever the pan
            ' and zoom.
            x1 = 上次坐标.X
            y1 = 上次坐标.Y

            x2 = 当前坐标.X
            y2 = 当前坐标.Y
            坐标变换(x1, y1, RoateCount)
            坐标变换(x2, y2, RoateCount)

            ' cropCorners keeps the selection in full-resolution image pixels. The overlay below is drawn
            ' at 1/4 scale.
            cropCorners(0) = x1
            cropCorners(1) = y1
            cropCorners(2) = x2
            cropCorners(3) = y2

            Dim 缓存起始点, 缓存结束点 As Point
            缓存起始点 = New Point(x1 / 4, y1 / 4)

            缓存结束点 = New Point(x2 / 4, y2 / 4)
            Dim p2 As New Pen(Color.FromArgb(255, Color.Blue), 1)

            ' A fresh bitmap on every move keeps only the latest rectangle; its size uses
            ' 图片宽度/图片高度, so it follows the rotated frame that the frame handler stretches it over.
            bm_缓存 = New Bitmap(CInt(图片宽度 / 4), CInt(图片高度 / 4))

            Using g As Graphics = Graphics.FromImage(bm_缓存)
                g.DrawLine(p2, 缓存起始点.X, 缓存起始点.Y, 缓存结束点.X, 缓存起始点.Y)
                g.DrawLine(p2, 缓存结束点.X, 缓存起始点.Y, 缓存结束点.X, 缓存结束点.Y)
                g.DrawLine(p2, 缓存结束点.X, 缓存结束点.Y, 缓存起始点.X, 缓存结束点.Y)
                g.DrawLine(p2, 缓存起始点.X, 缓存结束点.Y, 缓存起始点.X, 缓存起始点.Y)
                g.Dispose()
            End Using

        End If
    End Sub

    ''' <summary>
    ''' While Timer3切换 is enabled the frame is ignored and the panel is not repainted; goflag2 is
    ''' still set back to True at the end.
    ''' </summary>
    Private Sub 副头处理(ByVal imgptr As IntPtr, ByVal size As Integer)
        goflag2 = False

        If Timer3切换.Enabled = False Then

            If imgptr <> 0 Then
                S_bm = FrameBitmap(mySecCam.width, mySecCam.height, imgptr)
                ' When isJoinTakePhoto is set, secIMG becomes a grey copy for colour format index
                ' 1, a black-and-white copy thresholded by the value otsu returns over the whole
                ' frame for index 2, or a plain copy of S_bm for any other index. Clearing the
                ' flag lets a pending main-camera capture proceed.
                If isJoinTakePhoto Then
                    '===拍照指令下发
                    ReDim secBuf(mySecCam.height * mySecCam.width * 3)
                    Call getbuf(secBuf, imgptr, mySecCam.width, mySecCam.height)
                    If ComboBox颜色格式.SelectedIndex = 1 Then
                        Call toGray(secBuf, mySecCam.width, mySecCam.height)
                        ' secIMG is a copy of secBuf as it is now.
                        secIMG = FrameBitmap(mySecCam.width, mySecCam.height, getptr(secBuf))
                    ElseIf ComboBox颜色格式.SelectedIndex = 2 Then
                        Call toGray(secBuf, mySecCam.width, mySecCam.height)
                        Dim th As Integer = otsu(secBuf, mySecCam.width, mySecCam.height, 0, 0, mySecCam.width, mySecCam.height)
                        Call toBlackWhite(secBuf, mySecCam.width, mySecCam.height, th)
                        secIMG = FrameBitmap(mySecCam.width, mySecCam.height, getptr(secBuf))
                    Else
                        secIMG = New Bitmap(S_bm.Width, S_bm.Height)
                        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(secIMG)
                        g.DrawImage(S_bm, 0, 0)
                        g.Dispose()
                    End If
                    isJoinTakePhoto = False
                End If

                If isGetSecBmp Then

                    ' secIMG and secBuf are filled before SecCamTakePhoto starts on its own
                    ' thread, so both hold this frame when it begins.
                    secIMG = New Bitmap(S_bm.Width, S_bm.Height)
                    Dim Graph4 As Graphics = Graphics.FromImage(secIMG)
                    Graph4.DrawImage(S_bm, 0, 0)
                    Graph4.Dispose()
                    isGetSecBmp = False
                    '===拍照指令下发
                    ReDim secBuf(mySecCam.height * mySecCam.width * 3)
                    Call getbuf(secBuf, imgptr, mySecCam.width, mySecCam.height)
                    Dim t As New Thread(AddressOf SecCamTakePhoto)
                    t.Start()
                End If
            End If
            ' The second camera's bitmap is stretched to the whole of Panel10, so its aspect ratio
            ' follows the panel.
            Using g As Graphics = Panel10.CreateGraphics()
                g.DrawImage(S_bm, 0, 0, Panel10.Width, Panel10.Height)
            End Using
        End If

        goflag2 = True
    End Sub

    Private Sub Button连拍_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button连拍.Click


        ' When isSFZshoot is set, a continuous run always turns on 是否纠偏 and ticks the matching
        ' checkbox.
        If isSFZshoot Then
            Config.是否纠偏 = True
            If CheckBox自动纠偏.Checked = False Then
                CheckBox自动纠偏.Checked = True
            End If
        End If

        WiseShoot.Show()
        isWiseShoot = True
        ' vsBuf is sized from the frame size at the moment the run starts.
        ReDim vsBuf(ImgWidth * ImgHeight * 3)
        control_disable()
    End Sub
    Private Sub Timer智能连拍_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer智能连拍.Tick
        ' The timer is stopped while the check runs and restarted at the end, so the next tick
        ' counts from the end of this check, including the 200 ms sleep.
        Timer智能连拍.Enabled = False

        ' The check runs only after the frame handler has refilled mainBuf, which it shows by
        ' clearing startWiseShoot.
        If startWiseShoot = False Then
            Dim ave, result_num As Integer
            Dim myrect(4) As Integer


            ave = get_average(mainBuf, 图片宽度, 图片高度)
            result_num = biankuang(mainBuf, 图片宽度, 图片高度, ave, 30, myrect)

            ' The count from biankuang is replaced: -1 if myrect(0) is not below myrect(1) or
            ' myrect(2) is not below myrect(3), otherwise 1. Example: 100, 900, 50, 700 gives 1.
            If (myrect(0) >= myrect(1) Or myrect(2) >= myrect(3)) Then
                result_num = -1  '如果长宽比异常，则移除掉 。去除例外
            Else
                result_num = 1
            End If

            If result_num > 0 Then
                ' A negative CompareBuf result does not reset wisecount, so non-negative results
                ' on either side of it still add up to a shot.
                If CompareBuf(mainBuf, vsBuf, 图片宽度, 图片高度, xcValue, RangeValue) < 0 Then '如果与前一张一样，重新开始拍照
                    WiseShoot.Label3.Text = "Checking..."
                    isljb = False
                Else
                    ' A shot fires on the second unchanged check. isljb then blocks further shots
                    ' until a check finds the frame changed, so one sheet yields one capture.
                    wisecount += 1
                    If (wisecount > 1) Then
                        If isljb = False Then
                            ' Setting isGetBmp only requests the capture; the frame handler takes
                            ' it on its next frame with a non-zero pointer.
                            isGetBmp = True
                            WiseShoot.count += 1
                            WiseShoot.Label2.Text = CStr(WiseShoot.count)
                            WiseShoot.Label3.Text = "Please Change Paper!"
                            Thread.Sleep(200)
                            isljb = True
                        End If
                        wisecount = 0
                    End If
                End If
            End If
        End If
        ' Set on every tick, whether the check ran or not, so the next frame refills mainBuf.
        startWiseShoot = True

        Timer智能连拍.Enabled = True
    End Sub

    ''' <summary>
    ''' Disables every setting and capture control; re-enabling them is left to other code.
    ''' </summary>
    Public Sub control_disable()
        ComboBox主摄像头.Enabled = False
        ComboBox主头分辨率.Enabled = False
        ComboBox文件类型.Enabled = False
        ComboBox颜色格式.Enabled = False
        Button主图像设置.Enabled = False

        CheckBox图像合并.Enabled = False
        CheckBox垂直.Enabled = False
        CheckBox水平.Enabled = False
        CheckBox打水印.Enabled = False
        Button配水印.Enabled = False
        Button定时连拍.Enabled = False
        Button主头拍照.Enabled = False
        Button连拍.Enabled = False
        Button浏览.Enabled = False
        Button命名规则.Enabled = False
        Button默认.Enabled = False
    End Sub

    Private Sub RadioButton单图_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton单图.CheckedChanged
        ' Only the button being checked writes Config.是否多图裁剪, which sets whether the frame handler
        ' draws one outline group or five.
        If RadioButton单图.Checked Then
            Config.是否多图裁剪 = False

        End If
    End Sub

    Private Sub RadioButton多图_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton多图.CheckedChanged
        If RadioButton多图.Checked Then
            Config.是否多图裁剪 = True
        End If
    End Sub

    Private Sub RadioButton原比例_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton原比例.CheckedChanged
        If RadioButton原比例.Checked Then
            isPrintScale = True
        Else
            isPrintScale = False
        End If
    End Sub
    ''' <summary>
    ''' Printing does not start here. The next main-camera frame with a non-zero pointer takes the
    ''' capture, with isCopy and isCopytoprint set alongside it.
    ''' </summary>
    Private Sub Button打印_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button打印.Click
        isGetBmp = True
        isCopy = True
        isCopytoprint = True
    End Sub
    ''' <summary>
    ''' imgpath only becomes the document name. StandardPrintController prints without a progress
    ''' dialog, and the page content comes from PrintDocument1's PrintPage handling.
    ''' </summary>
    Public Sub CopyToPrint(ByVal imgpath As String)
        PrintDocument1.DocumentName = imgpath
        PrintDialog1.Document = PrintDocument1
        PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController()
        PrintDocument1.Print()
    End Sub
End Class

Partial Public Class Scan
    Public Delegate Sub CamCallFunc(ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer)

    Public Delegate Sub DelegateHandler()

    Public Delegate Sub DelegateHandler2()
    ''' <summary>
    ''' maxWidth is the field the frame handler compares with 3264 to choose the 3672 by 2856
    ''' capture path.
    ''' </summary>
    Structure mainCam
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
        Dim 亮度 As Integer
        Dim 对比度 As Integer
        Dim 曝光 As Integer
        Dim 自动曝光 As Integer
    End Structure
    Structure secondCam
        Dim videoMode As Integer
        Dim supportMode As Integer
        Dim width As Integer
        Dim height As Integer
        Dim id As Integer
    End Structure
    ''' <summary>
    ''' 是否纠偏 and 是否多图裁剪 have the same names as the Config fields the preview code reads on every
    ''' frame.
    ''' </summary>
    Structure configObject
        Dim 文件格式Index As Integer
        Dim 颜色格式Index As Integer

        Dim 图像序号 As Integer

        Dim 水印内容 As String
        Dim 字体Index As Integer
        Dim 水印颜色选择Index As Integer
        Dim 水印偏移X As Integer
        Dim 水印偏移Y As Integer
        Dim 是否添加时间 As Boolean

        Dim secCamTop As Integer
        Dim secCamLeft As Integer
        Dim 亮度值 As Integer
        Dim 曝光值 As Integer
        Dim 是否自动曝光 As Boolean
        Dim 命名方式 As Byte
        Dim 命名规则 As String
        Dim 是否纠偏 As Boolean
        Dim 图像质量 As Integer
        Dim 是否多图裁剪 As Boolean
    End Structure

    Structure Mywatermark
        Dim 水印内容 As String
        Dim 字体Index As Integer
        Dim color As Color
        Dim colorIndex As Integer   '0:黑色 1:红色 2:蓝色 3:绿色
        Dim offsetX As Integer
        Dim offsetY As Integer
        Dim isAddTime As Boolean
    End Structure
End Class
