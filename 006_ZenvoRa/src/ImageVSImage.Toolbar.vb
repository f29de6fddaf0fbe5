' Runs the toolbar of an image comparison form whose panes are the forms in ImgForm, with a live
' camera panel that can be laid over one pane and a palette of annotation tools. View commands
' (zoom, rotate, actual and fitted size) go one of two ways. When isAllMove is set, they go to
' each of the first PaneCount panes and then to the camera. Otherwise they go to the pane at
' formId, and if that pane is VideoFormID and PanelCam is visible, the camera takes the command
' instead. The six tool objects share the selection flag chageBackColor: a tool click sets one
' flag and clears the rest, Get_Object returns the first flagged tool, and the Assign methods
' write settings into that same tool. EnableImgformPaint and SetPainting then copy that tool's
' shape, width, colour and transparency to the panes, and ChangCursor draws a cursor from the same
' tool while mIsPaint is set.
Partial Public Class ImageVSImage
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Selects the 32-pane layout by passing 32 to 分屏变化函数, then resets every layout button to its
    ''' _up image except this one, which shows _down, so exactly one of the nine layout buttons
    ''' looks pressed.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        分屏变化函数(32)
        PictureBox6.BackgroundImage = My.Resources.一分屏_up
        PictureBox7.BackgroundImage = My.Resources.二分屏_up
        PictureBox8.BackgroundImage = My.Resources.三分屏_up
        PictureBox9.BackgroundImage = My.Resources.四分屏_up
        PictureBox10.BackgroundImage = My.Resources.六分屏_up
        PictureBox1.BackgroundImage = My.Resources.八分屏_up
        PictureBox2.BackgroundImage = My.Resources.十六分屏_up
        PictureBox3.BackgroundImage = My.Resources.三二分屏_down
        PictureBox4.BackgroundImage = My.Resources.六四分屏_up
    End Sub


    ''' <summary>
    ''' Same as the 32-pane handler but passes 64, and only PictureBox4 is left in its _down image.
    ''' </summary>
    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        分屏变化函数(64)
        PictureBox6.BackgroundImage = My.Resources.一分屏_up
        PictureBox7.BackgroundImage = My.Resources.二分屏_up
        PictureBox8.BackgroundImage = My.Resources.三分屏_up
        PictureBox9.BackgroundImage = My.Resources.四分屏_up
        PictureBox10.BackgroundImage = My.Resources.六分屏_up
        PictureBox1.BackgroundImage = My.Resources.八分屏_up
        PictureBox2.BackgroundImage = My.Resources.十六分屏_up
        PictureBox3.BackgroundImage = My.Resources.三二分屏_up
        PictureBox4.BackgroundImage = My.Resources.六四分屏_down
    End Sub


    ''' <summary>
    ''' Zoom in, using the routing shared by all six view commands. Linked mode applies it to each
    ''' of the first PaneCount panes and then to the camera if it opened. Unlinked mode applies it
    ''' to the pane at formId, unless that is the camera pane; then the camera gets it while
    ''' PanelCam shows, and the pane gets it otherwise.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        If isAllMove Then
            ' Linked mode sends the command to each of the first PaneCount panes, so ImgForm must
            ' hold at least that many forms. The camera also gets it, but only if it opened.
            For i As Integer = 0 To PaneCount - 1

                ImgForm(i).放大()

            Next
            If isOpenMainCam Then
                ZoomIn()
            End If
        Else
            ' The two conditions below are exclusive, so at most one target acts per click.
            ' Example: formId 2 with VideoFormID 2 and PanelCam visible zooms only the video, and
            ' does nothing at all if the camera failed to open.
            If formId <> VideoFormID Then ImgForm(formId).放大()
            If formId = VideoFormID Then
                If PanelCam.Visible Then
                    If isOpenMainCam Then ZoomIn()
                Else
                    ImgForm(formId).放大()
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Zoom out, routed the same way as zoom in.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        If isAllMove Then
            For i As Integer = 0 To PaneCount - 1

                ImgForm(i).缩小()
            Next
            If isOpenMainCam Then
                ZoomOut()
            End If


        Else
            If formId <> VideoFormID Then ImgForm(formId).缩小()
            If formId = VideoFormID Then
                If PanelCam.Visible Then
                    If isOpenMainCam Then ZoomOut()
                Else
                    ImgForm(formId).缩小()
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Rotate left, routed the same way as zoom in.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

        If isAllMove Then
            For i As Integer = 0 To PaneCount - 1

                ImgForm(i).左旋转()
            Next
            ' The video turns the same way as the panes, as it does unlinked.
            If isOpenMainCam Then
                RotateLeft()
            End If

        Else
            If formId <> VideoFormID Then ImgForm(formId).左旋转()
            If formId = VideoFormID Then
                If PanelCam.Visible Then
                    If isOpenMainCam Then RotateLeft()
                Else
                    ImgForm(formId).左旋转()
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Rotate right, routed the same way as zoom in.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        If isAllMove Then
            For i As Integer = 0 To PaneCount - 1

                ImgForm(i).右旋转()
            Next
            If isOpenMainCam Then
                RotateRight()
            End If

        Else
            If formId <> VideoFormID Then ImgForm(formId).右旋转()
            If formId = VideoFormID Then
                If PanelCam.Visible Then
                    If isOpenMainCam Then RotateRight()
                Else
                    ImgForm(formId).右旋转()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Actual size: panes call 实际大小 and the camera calls RealitySize, routed the same way as zoom
    ''' in.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        If isAllMove Then
            For i As Integer = 0 To PaneCount - 1

                ImgForm(i).实际大小()
            Next
            If isOpenMainCam Then
                RealitySize()
            End If

        Else
            If formId <> VideoFormID Then ImgForm(formId).实际大小()
            If formId = VideoFormID Then
                If PanelCam.Visible Then
                    If isOpenMainCam Then RealitySize()
                Else
                    ImgForm(formId).实际大小()
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Fit to size: panes call 适合大小 and the camera calls SuitableSize, routed the same way as zoom
    ''' in; SuitableSize is also the call made right after the camera opens.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        If isAllMove Then
            For i As Integer = 0 To PaneCount - 1

                ImgForm(i).适合大小()
            Next
            If isOpenMainCam Then
                SuitableSize()
            End If

        Else
            If formId <> VideoFormID Then ImgForm(formId).适合大小()
            If formId = VideoFormID Then
                If PanelCam.Visible Then
                    If isOpenMainCam Then SuitableSize()
                Else
                    ImgForm(formId).适合大小()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Previous image in the selected pane only; neither linked mode nor the camera pane changes
    ''' the target.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        ImgForm(formId).上一张()
    End Sub
    ''' <summary>
    ''' Next image, selected pane only, with the same targeting as the previous-image button.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ImgForm(formId).下一张()
    End Sub
    ''' <summary>
    ''' Opens an image into the selected pane; formId must index an existing entry of ImgForm.
    ''' </summary>
    Private Sub ToolStripButton49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton49.Click
        ImgForm(formId).OpenImage()
    End Sub

    ''' <summary>
    ''' Invoke runs 打开设备 synchronously on the thread that owns the form's handle, so the camera is
    ''' opened and isOpenMainCam is set before this returns, whichever thread calls it.
    ''' </summary>
    Public Sub 委托打开()
        Invoke(New EventHandler(AddressOf 打开设备))
    End Sub

    Public Sub 打开设备(ByVal sender As Object, ByVal e As System.EventArgs)
        ' If OpenCamera or a later call throws, the exception is swallowed and isOpenMainCam keeps
        ' its value, which stays True if the success branch had already set it.
        Try
            ' The four mMainCam settings go straight to OpenCamera; a result of 0 counts as
            ' success and any other value as failure.
            Dim b As Integer = Me.OpenCamera(mMainCam.id, mMainCam.videoMode, mMainCam.width, mMainCam.height)
            If b = 0 Then
                isOpenMainCam = True
                ' After a successful open, this control call runs first and then the video is
                ' fitted to the panel.
                CAM_CtlSetA(4, 0, 1)
                SuitableSize()
            Else
                ' A failed open marks the camera closed, so every view command skips its camera
                ' call.
                isOpenMainCam = False
            End If
        Catch ex As Exception
        End Try


    End Sub


    ''' <summary>
    ''' Shows the live camera over the selected pane, or moves it there if it is already shown; when
    ''' DevCount is 0 or less only a message appears.
    ''' </summary>
    Private Sub ToolStripButton56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton56.Click

        If DevCount > 0 Then

            ' The panel is inset by 2 pixels on each side of the pane: a pane at (100, 50) sized
            ' 400 by 300 gives a panel at (102, 52) sized 396 by 296.
            PanelCam.Top = ImgForm(formId).Top + 2
            PanelCam.Left = ImgForm(formId).Left + 2
            PanelCam.Width = ImgForm(formId).Width - 4
            PanelCam.Height = ImgForm(formId).Height - 4

            ' The camera is opened only when the panel is first shown. Later clicks move and
            ' resize the panel onto the selected pane, which then holds the video, and rebuild the
            ' buffers.
            If Not PanelCam.Visible Then
                委托打开()
                PanelCam.Visible = True
            End If
            ' From here on the view commands treat this pane as the camera pane while PanelCam is
            ' visible.
            VideoFormID = formId


            ' The three buffers are recreated on every click at the panel's current size, so they
            ' match the panel after each move or resize.
            seeBmp = New Bitmap(PanelCam.Width, PanelCam.Height, Drawing.Imaging.PixelFormat.Format32bppPArgb)
            bufBmp = New Bitmap(PanelCam.Width, PanelCam.Height, Drawing.Imaging.PixelFormat.Format32bppPArgb)
            glitterBmp = New Bitmap(PanelCam.Width, PanelCam.Height, Drawing.Imaging.PixelFormat.Format32bppPArgb)

            ' The selected pane gets a blank bitmap of its own size once the camera panel covers
            ' it (32-bit ARGB: libgdiplus cannot rotate a premultiplied bitmap once drawn).
            Dim tmpFormBmp As New Bitmap(ImgForm(formId).Width, ImgForm(formId).Height)
            ' The pane gets a bitmap the size of the whole pane, not of the smaller inset panel.
            ImgForm(formId).SetBmp(tmpFormBmp)
        Else
            MsgBox("没有检测到设备")
        End If


    End Sub
    Private Sub ToolStripButton55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton55.Click
        '截取视频
        If PanelCam.Visible Then
            ' Only raises isGetBmp, and only while the video panel shows; no capture is done in
            ' this handler.
            isGetBmp = True
        End If
    End Sub
    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        '批注
        If Panel1.Visible = False Then
            Panel1.Visible = True
        Else
            Panel1.Visible = False
        End If
    End Sub

    Private Sub PictureBox13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox13.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The close button swaps between close_in and close_nor as the mouse enters and leaves.
    ''' </summary>
    Private Sub PictureBox13_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox13.MouseEnter
        PictureBox13.BackgroundImage = My.Resources.close_in
    End Sub

    Private Sub PictureBox13_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox13.MouseLeave
        PictureBox13.BackgroundImage = My.Resources.close_nor
    End Sub

    Private Sub PictureBox12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox12.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' The minimise button swaps between min_in and min_nor in the same way as the close button.
    ''' </summary>
    Private Sub PictureBox12_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox12.MouseEnter
        PictureBox12.BackgroundImage = My.Resources.min_in
    End Sub

    Private Sub PictureBox12_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox12.MouseLeave
        PictureBox12.BackgroundImage = My.Resources.min_nor
    End Sub

    ''' <summary>
    ''' The toolbar, palette and option controls all share this handler and the leave handler below,
    ''' so the pointer is the plain arrow while it is over them. PictureBox13, PictureBox12 and some
    ''' tool boxes also have their own hover handlers, and both handlers run on each event.
    ''' </summary>
    Private Sub Panel14_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.MouseEnter, ToolStripButton2.MouseEnter, ToolStripButton3.MouseEnter, ToolStripButton4.MouseEnter, ToolStripButton5.MouseEnter, ToolStripButton6.MouseEnter, ToolStripButton7.MouseEnter, ToolStripButton8.MouseEnter, PictureBox13.MouseEnter, PictureBox12.MouseEnter, PictureBox10.MouseEnter, PictureBox9.MouseEnter, PictureBox8.MouseEnter, PictureBox7.MouseEnter, PictureBox6.MouseEnter, ToolStripButton49.MouseEnter, ToolStripButton56.MouseEnter, PictureBox联动.MouseEnter, ToolStripButton55.MouseEnter, Panel14.MouseEnter, PictureBox移动.MouseEnter, PictureBox保存.MouseEnter, PictureBox图形.MouseEnter, PictureBox透明度.MouseEnter, PictureBox线型.MouseEnter, PictureBox颜色.MouseEnter, PictureBox线宽.MouseEnter, PictureBox删除.MouseEnter, PictureBox橡皮刷.MouseEnter, PictureBox荧光笔.MouseEnter, PictureBox画笔3.MouseEnter, PictureBox画笔2.MouseEnter, PictureBox画笔1.MouseEnter, Panel线宽.MouseEnter, Panel线型.MouseEnter, Panel图形.MouseEnter, PictureBox矩形.MouseEnter, PictureBox圆形.MouseEnter, PictureBox三角.MouseEnter, Panel透明度.MouseEnter, Panel_Tran.MouseEnter, Label_Tran.MouseEnter, Panel颜色.MouseEnter, PictureBox4.MouseEnter, PictureBox3.MouseEnter, PictureBox2.MouseEnter, PictureBox1.MouseEnter, ToolStripButton9.MouseEnter, ComboBox2.MouseEnter, ComboBox1.MouseEnter, Button1.MouseEnter
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Panel14_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.MouseLeave, ToolStripButton2.MouseLeave, ToolStripButton3.MouseLeave, ToolStripButton4.MouseLeave, ToolStripButton5.MouseLeave, ToolStripButton6.MouseLeave, ToolStripButton7.MouseLeave, ToolStripButton8.MouseLeave, PictureBox13.MouseLeave, PictureBox12.MouseLeave, PictureBox10.MouseLeave, PictureBox9.MouseLeave, PictureBox8.MouseLeave, PictureBox7.MouseLeave, PictureBox6.MouseLeave, ToolStripButton49.MouseLeave, ToolStripButton56.MouseLeave, PictureBox联动.MouseLeave, ToolStripButton55.MouseLeave, Panel14.MouseLeave, PictureBox移动.MouseLeave, PictureBox保存.MouseLeave, PictureBox图形.MouseLeave, PictureBox透明度.MouseLeave, PictureBox线型.MouseLeave, PictureBox颜色.MouseLeave, PictureBox线宽.MouseLeave, PictureBox删除.MouseLeave, PictureBox橡皮刷.MouseLeave, PictureBox荧光笔.MouseLeave, PictureBox画笔3.MouseLeave, PictureBox画笔2.MouseLeave, PictureBox画笔1.MouseLeave, Panel线宽.MouseLeave, Panel线型.MouseLeave, Panel图形.MouseLeave, PictureBox矩形.MouseLeave, PictureBox圆形.MouseLeave, PictureBox三角.MouseLeave, Panel透明度.MouseLeave, Panel_Tran.MouseLeave, Label_Tran.MouseLeave, Panel颜色.MouseLeave, PictureBox4.MouseLeave, PictureBox3.MouseLeave, PictureBox2.MouseLeave, PictureBox1.MouseLeave, ToolStripButton9.MouseLeave, ComboBox2.MouseLeave, ComboBox1.MouseLeave, Button1.MouseLeave
        ' Leaving a toolbar control restores the drawing cursor of the selected tool; ChangCursor
        ' leaves the cursor alone when painting is off.
        ChangCursor(Get_Object)
    End Sub

    ''' <summary>
    ''' Joins the cursor handlers to an option control once, however often its panel repaints.
    ''' </summary>
    Private Sub JoinHover(ByVal c As Control)
        ' RemoveHandler with a delegate that is not attached does nothing, so the first call works
        ' too, and each later call still leaves one subscription per event.
        RemoveHandler c.MouseEnter, AddressOf Panel14_MouseEnter
        RemoveHandler c.MouseLeave, AddressOf Panel14_MouseLeave
        AddHandler c.MouseEnter, AddressOf Panel14_MouseEnter
        AddHandler c.MouseLeave, AddressOf Panel14_MouseLeave
    End Sub
    Private Sub Panel14_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseDown, Panel7.MouseDown, Panel14.MouseDown
        ' A left press on the tool strip or its panels calls HidePanel; other mouse buttons are
        ' ignored.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            HidePanel()
        End If
    End Sub
    Private Function Get_Object() As pObject
        ' Tools are checked in a fixed order: pens 1 to 3, highlighter, eraser, then shape. The
        ' first with chageBackColor set wins, and the shown click handlers leave at most one flag
        ' set. With none set, the new pObject is returned.
        Dim tmpObj As New pObject
        If 画笔对象1.chageBackColor Then
            Return 画笔对象1
        End If
        If 画笔对象2.chageBackColor Then
            Return 画笔对象2
        End If
        If 画笔对象3.chageBackColor Then
            Return 画笔对象3
        End If
        If 荧光笔对象.chageBackColor Then
            Return 荧光笔对象
        End If
        If 橡皮刷对象.chageBackColor Then
            Return 橡皮刷对象
        End If
        If 图形对象.chageBackColor Then
            Return 图形对象
        End If
        Return tmpObj
    End Function
    ''' <summary>
    ''' Returns the selected tool's 形状 and copies its 线宽, 颜色 and 透明度 (a percentage) into the
    ''' form's fields; with no tool selected it returns 0 and leaves them.
    ''' </summary>
    Private Function CheckShape() As Byte
        Dim mObject As pObject = Get_Object()
        If mObject.chageBackColor Then
            线宽 = mObject.线宽
            颜色 = mObject.颜色
            透明度 = mObject.透明度
        End If
        Return mObject.形状
    End Function
    ''' <summary>
    ''' Builds a cursor image from the tool's width and colour, only while mIsPaint is set: a ring
    ''' for the eraser and a plus sign for every other tool.
    ''' </summary>
    Private Sub ChangCursor(ByVal mObject As pObject)

        If mIsPaint Then

            If mObject.形状 = shape.橡皮刷 Then
                ' The eraser ring is 10 pixels wider than the line: 线宽 5 gives a 15 by 15 bitmap
                ' with an 11 by 11 ellipse drawn at (2, 2) in a 2-pixel pen.
                Dim cHeight As Integer = mObject.线宽 + 10
                Dim tmpcursor As New Bitmap(cHeight, cHeight)
                Using g As Graphics = Graphics.FromImage(tmpcursor)
                    '设置画笔颜色
                    Dim bColor As Color = mObject.颜色
                    ' White and black are drawn as dark grey (50, 50, 50) in the cursor only; the
                    ' tool's own colour is not changed.
                    If bColor = Color.White Or bColor = Color.Black Then
                        bColor = Color.FromArgb(255, 50, 50, 50)
                    End If
                    Dim p As New Pen(bColor, 2)
                    g.DrawEllipse(p, 2, 2, cHeight - 4, cHeight - 4)
                    g.Dispose()
                End Using

                ' A new icon handle and Cursor are created each time the cursor is rebuilt; the
                ' bitmap and the cursor it replaces are released.
                Dim cursorHandle As IntPtr = tmpcursor.GetHicon
                tmpcursor.Dispose()
                Dim oldCursor As Cursor = Me.Cursor
                myCursor = New Cursor(cursorHandle)
                Me.Cursor = myCursor
                ' The stock default cursor is shared and is never disposed here; any other cursor
                ' that this one replaces is disposed.
                If oldCursor IsNot Cursors.Default Then oldCursor.Dispose()
            Else
                ' The plus sign is 6 pixels wider than the line. With 线宽 4, cHeight is 10, the bar
                ' thickness CInt(2.5) rounds to the even value 2, and the offset CInt(3.75) is 4,
                ' so the bars fill rows 4 to 5 and columns 4 to 5 across the full 10 pixels.
                Dim cHeight As Integer = mObject.线宽 + 6
                Dim tmpcursor As New Bitmap(cHeight, cHeight)
                Using g As Graphics = Graphics.FromImage(tmpcursor)
                    '设置画笔颜色
                    Dim bColor As Color = mObject.颜色
                    If bColor = Color.White Or bColor = Color.Black Then
                        bColor = Color.FromArgb(255, 50, 50, 50)
                    End If
                    If mObject.形状 = shape.荧光笔 Then
                        ' Light green, the colour that AssignObjColor sets for 绿色, is shown as a
                        ' darker green in the highlighter cursor only.
                        If bColor = Color.LightGreen Then
                            bColor = Color.Green
                        End If
                    End If
                    Dim mBrush As New SolidBrush(bColor)
                    g.FillRectangle(mBrush, New Rectangle(0, CInt((cHeight - cHeight / 4) / 2), cHeight, CInt(cHeight / 4)))
                    g.FillRectangle(mBrush, New Rectangle(CInt((cHeight - cHeight / 4) / 2), 0, CInt(cHeight / 4), cHeight))
                    g.Dispose()
                End Using

                Dim cursorHandle As IntPtr = tmpcursor.GetHicon
                tmpcursor.Dispose()
                Dim oldCursor As Cursor = Me.Cursor
                myCursor = New Cursor(cursorHandle)
                Me.Cursor = myCursor
                If oldCursor IsNot Cursors.Default Then oldCursor.Dispose()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives the width to the first flagged tool, in the same order as Get_Object. The eraser is
    ''' included, so this also sizes the eraser ring. With no tool flagged, nothing changes.
    ''' </summary>
    Private Sub AssignObjLinWidth(ByVal SelLineWidth As Byte)
        If 画笔对象1.chageBackColor = True Then
            画笔对象1.线宽 = SelLineWidth
            Exit Sub
        End If
        If 画笔对象2.chageBackColor = True Then
            画笔对象2.线宽 = SelLineWidth
            Exit Sub
        End If
        If 画笔对象3.chageBackColor = True Then
            画笔对象3.线宽 = SelLineWidth
            Exit Sub
        End If
        If 荧光笔对象.chageBackColor = True Then
            荧光笔对象.线宽 = SelLineWidth
            Exit Sub
        End If
        If 橡皮刷对象.chageBackColor = True Then
            橡皮刷对象.线宽 = SelLineWidth
            Exit Sub
        End If
        If 图形对象.chageBackColor = True Then
            图形对象.线宽 = SelLineWidth
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Only the three pens take a line type: 1 straight, 2 dashed, 3 arrow, 4 freehand, and each
    ''' case also swaps that pen's icon. Any other value is stored in 线型 but leaves 形状 and the icon
    ''' as they were. A selected highlighter, eraser or shape tool is not changed at all.
    ''' </summary>
    Private Sub AssignObjLinType(ByVal SelLineType As Byte)
        If 画笔对象1.chageBackColor Then
            画笔对象1.线型 = SelLineType
            Select Case SelLineType
                Case 1
                    PictureBox画笔1.BackgroundImage = My.Resources.PenLine_Normal_0
                    画笔对象1.形状 = shape.直线
                Case 2
                    PictureBox画笔1.BackgroundImage = My.Resources.PenDash_Normal_0
                    画笔对象1.形状 = shape.虚线
                Case 3
                    PictureBox画笔1.BackgroundImage = My.Resources.PenArrow_Normal_0
                    画笔对象1.形状 = shape.箭头
                Case 4
                    PictureBox画笔1.BackgroundImage = My.Resources.PenCurve_Normal_0
                    画笔对象1.形状 = shape.任意线
            End Select
            Exit Sub
        End If
        If 画笔对象2.chageBackColor Then
            画笔对象2.线型 = SelLineType
            Select Case SelLineType
                Case 1
                    PictureBox画笔2.BackgroundImage = My.Resources.PenLine_Normal_0
                    画笔对象2.形状 = shape.直线
                Case 2
                    PictureBox画笔2.BackgroundImage = My.Resources.PenDash_Normal_0
                    画笔对象2.形状 = shape.虚线
                Case 3
                    PictureBox画笔2.BackgroundImage = My.Resources.PenArrow_Normal_0
                    画笔对象2.形状 = shape.箭头
                Case 4
                    PictureBox画笔2.BackgroundImage = My.Resources.PenCurve_Normal_0
                    画笔对象2.形状 = shape.任意线
            End Select
            Exit Sub
        End If
        If 画笔对象3.chageBackColor Then
            画笔对象3.线型 = SelLineType
            Select Case SelLineType
                Case 1
                    PictureBox画笔3.BackgroundImage = My.Resources.PenLine_Normal_0
                    画笔对象3.形状 = shape.直线
                Case 2
                    PictureBox画笔3.BackgroundImage = My.Resources.PenDash_Normal_0
                    画笔对象3.形状 = shape.虚线
                Case 3
                    PictureBox画笔3.BackgroundImage = My.Resources.PenArrow_Normal_0
                    画笔对象3.形状 = shape.箭头
                Case 4
                    PictureBox画笔3.BackgroundImage = My.Resources.PenCurve_Normal_0
                    画笔对象3.形状 = shape.任意线
                Case Else
            End Select
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' Maps a palette colour name to a Color for the first flagged pen, the highlighter or the
    ''' shape tool; the eraser is skipped. 绿色 becomes LightGreen, the value ChangCursor checks for.
    ''' An unknown name leaves the colour unchanged.
    ''' </summary>
    Private Sub AssignObjColor(ByVal SelColor As String)
        If 画笔对象1.chageBackColor Then
            Select Case SelColor
                Case "白色"
                    画笔对象1.颜色 = Color.White
                Case "黄色"
                    画笔对象1.颜色 = Color.Yellow
                Case "洋红"
                    画笔对象1.颜色 = Color.Magenta
                Case "青色"
                    画笔对象1.颜色 = Color.Cyan
                Case "蓝色"
                    画笔对象1.颜色 = Color.Blue
                Case "绿色"
                    画笔对象1.颜色 = Color.LightGreen
                Case "红色"
                    画笔对象1.颜色 = Color.Red
                Case "黑色"
                    画笔对象1.颜色 = Color.Black
            End Select
            Exit Sub
        End If
        If 画笔对象2.chageBackColor Then
            Select Case SelColor
                Case "白色"
                    画笔对象2.颜色 = Color.White
                Case "黄色"
                    画笔对象2.颜色 = Color.Yellow
                Case "洋红"
                    画笔对象2.颜色 = Color.Magenta
                Case "青色"
                    画笔对象2.颜色 = Color.Cyan
                Case "蓝色"
                    画笔对象2.颜色 = Color.Blue
                Case "绿色"
                    画笔对象2.颜色 = Color.LightGreen
                Case "红色"
                    画笔对象2.颜色 = Color.Red
                Case "黑色"
                    画笔对象2.颜色 = Color.Black
            End Select
            Exit Sub
        End If
        If 画笔对象3.chageBackColor Then
            Select Case SelColor
                Case "白色"
                    画笔对象3.颜色 = Color.White
                Case "黄色"
                    画笔对象3.颜色 = Color.Yellow
                Case "洋红"
                    画笔对象3.颜色 = Color.Magenta
                Case "青色"
                    画笔对象3.颜色 = Color.Cyan
                Case "蓝色"
                    画笔对象3.颜色 = Color.Blue
                Case "绿色"
                    画笔对象3.颜色 = Color.LightGreen
                Case "红色"
                    画笔对象3.颜色 = Color.Red
                Case "黑色"
                    画笔对象3.颜色 = Color.Black
            End Select
            Exit Sub
        End If

        If 荧光笔对象.chageBackColor Then
            Select Case SelColor
                Case "白色"
                    荧光笔对象.颜色 = Color.White
                Case "黄色"
                    荧光笔对象.颜色 = Color.Yellow
                Case "洋红"
                    荧光笔对象.颜色 = Color.Magenta
                Case "青色"
                    荧光笔对象.颜色 = Color.Cyan
                Case "蓝色"
                    荧光笔对象.颜色 = Color.Blue
                Case "绿色"
                    荧光笔对象.颜色 = Color.LightGreen
                Case "红色"
                    荧光笔对象.颜色 = Color.Red
                Case "黑色"
                    荧光笔对象.颜色 = Color.Black
            End Select
            Exit Sub
        End If

        If 图形对象.chageBackColor Then
            Select Case SelColor
                Case "白色"
                    图形对象.颜色 = Color.White
                Case "黄色"
                    图形对象.颜色 = Color.Yellow
                Case "洋红"
                    图形对象.颜色 = Color.Magenta
                Case "青色"
                    图形对象.颜色 = Color.Cyan
                Case "蓝色"
                    图形对象.颜色 = Color.Blue
                Case "绿色"
                    图形对象.颜色 = Color.LightGreen
                Case "红色"
                    图形对象.颜色 = Color.Red
                Case "黑色"
                    图形对象.颜色 = Color.Black
            End Select
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Stores the transparency on the first flagged tool except the eraser; the value is not range
    ''' checked here.
    ''' </summary>
    Private Sub AssignObjTransp(ByVal SelTransp As Integer)
        If 画笔对象1.chageBackColor Then
            画笔对象1.透明度 = SelTransp

            Exit Sub
        End If
        If 画笔对象2.chageBackColor Then
            画笔对象2.透明度 = SelTransp

            Exit Sub
        End If
        If 画笔对象3.chageBackColor Then
            画笔对象3.透明度 = SelTransp

            Exit Sub
        End If
        If 荧光笔对象.chageBackColor Then
            荧光笔对象.透明度 = SelTransp

            Exit Sub
        End If

        If 图形对象.chageBackColor Then
            图形对象.透明度 = SelTransp
        End If
    End Sub

    ''' <summary>
    ''' Turns painting on or off in each of the first PaneCount panes and sends them the settings.
    ''' When enabling, it sends the selected tool's shape. When disabling, it sends mshape and the
    ''' fields as they already are.
    ''' </summary>
    Sub EnableImgformPaint(ByVal isEnable As Boolean)
        Dim i As Integer
        If isEnable Then
            ' CheckShape must run before the loop, because it loads the 线宽, 颜色 and 透明度 fields that
            ' the SetPainting call below reads.
            Dim tmpshape As Byte = CheckShape()
            For i = 0 To PaneCount - 1
                ImgForm(i).EnablePaint(True)
                ImgForm(i).SetPainting(tmpshape, 线宽, 颜色, 透明度)
            Next
        Else
            For i = 0 To PaneCount - 1
                ImgForm(i).EnablePaint(False)
                ImgForm(i).SetPainting(mshape, 线宽, 颜色, 透明度)
            Next
        End If
    End Sub
    ''' <summary>
    ''' This pushes the current painting settings to the first PaneCount panes without changing
    ''' whether painting is enabled.
    ''' </summary>
    Public Sub SetPainting()
        Dim i As Integer
        ' As in EnableImgformPaint, CheckShape runs first so the fields sent below belong to the
        ' selected tool.
        Dim tmpshape As Byte = CheckShape()
        For i = 0 To PaneCount - 1
            ImgForm(i).SetPainting(tmpshape, 线宽, 颜色, 透明度)
        Next
    End Sub

    ''' <summary>
    ''' Hover highlight for the move tool.
    ''' </summary>
    Private Sub PictureBox移动_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox移动.MouseEnter
        PictureBox移动.BackColor = Color.LightGreen

    End Sub

    Private Sub PictureBox移动_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox移动.MouseLeave
        ' While painting, leaving clears the highlight; in move mode the move tool is the selected
        ' one, so its green stays.
        If mIsPaint Then
            PictureBox移动.BackColor = Color.Transparent
        End If

    End Sub

    ''' <summary>
    ''' Selects the move tool: it clears every tool flag, so Get_Object finds none, and turns
    ''' painting off in each pane.
    ''' </summary>
    Private Sub PictureBox移动_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox移动.Click
        PictureBox移动.BackColor = Color.LightGreen
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        画笔对象3.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        mIsPaint = False
        EnableImgformPaint(mIsPaint)
        myCursor = Cursors.Default
    End Sub

    Private Sub PictureBox画笔1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox画笔1.MouseEnter
        PictureBox画笔1.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox画笔1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox画笔1.MouseLeave
        ' The green stays while pen 1 is the selected tool.
        If 画笔对象1.chageBackColor = False Then
            PictureBox画笔1.BackColor = Color.Transparent
        End If


    End Sub

    ''' <summary>
    ''' Selects pen 1. The flags are set before EnableImgformPaint, because CheckShape, called
    ''' inside it, reads them to choose the tool whose settings go to the panes.
    ''' </summary>
    Private Sub PictureBox画笔1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox画笔1.Click
        PictureBox画笔1.BackColor = Color.LightGreen
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        PictureBox移动.BackColor = Color.Transparent
        画笔对象1.chageBackColor = True
        画笔对象2.chageBackColor = False
        画笔对象3.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        mIsPaint = True
        EnableImgformPaint(mIsPaint)
    End Sub

    Private Sub PictureBox画笔2_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox画笔2.MouseEnter
        PictureBox画笔2.BackColor = Color.LightGreen

    End Sub

    Private Sub PictureBox画笔2_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox画笔2.MouseLeave
        ' The green stays while pen 2 is the selected tool.
        If 画笔对象2.chageBackColor = False Then
            PictureBox画笔2.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Selects pen 2 with the same steps in the same order as pen 1, so the flags are again set
    ''' before painting is enabled.
    ''' </summary>
    Private Sub PictureBox画笔2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox画笔2.Click
        PictureBox画笔2.BackColor = Color.LightGreen
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        PictureBox移动.BackColor = Color.Transparent
        画笔对象2.chageBackColor = True
        画笔对象1.chageBackColor = False
        画笔对象3.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        mIsPaint = True
        EnableImgformPaint(mIsPaint)
    End Sub
End Class
