' Lays out the comparison window, a grid of imageVSform panes beside the camera panel, and routes
' camera frames and pane events. On load, WindowInit closes two named processes, sizes the form to
' the primary screen's working area, places the toolbar buttons and creates two panes. The
' one-shot TimerInit then sizes the drawing buffers from pane 0 and sets the default pen settings.
' 分屏变化函数 adds or removes panes to reach a new count, re-tiles them, and either moves the camera
' panel onto pane VideoFormID or closes the camera when that pane is gone. Camera frames enter
' through callback_do and are handed to the UI thread, while pane clicks, image opens and linkage
' drags come back through ImgFormClick, OpenImgNotice and Linkage.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Drawing.Imaging

Imports System.Resources

Partial Public Class ImageVSImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' goflag gates frame intake: while it is False, each incoming frame is dropped entirely, with
    ''' no rotation and no UI update, so at most one frame waits in frameBuffer at a time.
    ''' </summary>
    Sub callback_do(ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer)
        If goflag Then
            ' Only 0, 90, 180 and 270 fill frameBuffer; any other angle leaves frameBuffer as it was, yet the UI
            ' update is still queued.
            If Me.翻转角度 = 0 Then
                rora0(ptr, ww, hh, frameBuffer)
            End If
            If Me.翻转角度 = 90 Then
                rora90(ptr, ww, hh, frameBuffer)
            End If
            If Me.翻转角度 = 180 Then
                rora180(ptr, ww, hh, frameBuffer)
            End If
            If Me.翻转角度 = 270 Then
                rora270(ptr, ww, hh, frameBuffer)
            End If
            ' BeginInvoke queues 主头数据处理 on the form's UI thread and returns without waiting, so
            ' frameBuffer is read later on that thread; goflag stays False until then, so no later frame
            ' overwrites frameBuffer.
            goflag = False
            Me.BeginInvoke(New EventHandler(AddressOf 主头数据处理))
        End If
    End Sub

    'UI接口
    Public Sub 主头数据处理(ByVal sender As Object, ByVal e As System.EventArgs)
        主头处理(frameBuffer, 0, 0)
    End Sub

    ''' <summary>
    ''' Hides every tool option panel. ImgFormClick calls it, so selecting a pane closes any open
    ''' pen, colour, shape or transparency chooser.
    ''' </summary>
    Sub HidePanel()
        Me.Panel线型.Visible = False
        Me.Panel线宽.Visible = False
        Me.Panel颜色.Visible = False
        Me.Panel图形.Visible = False
        Me.Panel透明度.Visible = False
        Me.Panel1.Visible = False
    End Sub

    ''' <summary>
    ''' Two steps run here: other instances are ended first, then the camera is shut down if it is
    ''' open.
    ''' </summary>
    Private Sub ImageVSImage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim ps As Process
        Dim i As Integer
        Dim mProcess() As Process
        mProcess = Process.GetProcesses()

        ' This ends every other process named "ZenvoRa" by force, without asking it to close. A
        ' process that ends during the scan is skipped.
        For i = 0 To mProcess.Length - 1
            ps = mProcess(i)

            Try
                If ps.ProcessName = "ZenvoRa" AndAlso ps.Id <> Process.GetCurrentProcess().Id Then
                    ps.Kill()
                End If
            Catch ex As InvalidOperationException
            End Try
        Next i


        ' Timer_check is disabled and 50 ms pass before CloseCamera. Because the form's timer
        ' ticks on the UI thread, no further tick can start once it is disabled. OpenImgNotice and
        ' 分屏变化函数 use the same sequence.
        If Me.isOpenMainCam Then
            Me.Timer_check.Enabled = False
            Thread.Sleep(50)
            Me.CloseCamera()
            Me.isOpenMainCam = False
        End If
    End Sub

    ''' <summary>
    ''' Order matters: WindowInit enables TimerInit, but that timer's tick runs only after this
    ''' handler returns. The buffer and pen setup in TimerInit therefore happens after
    ''' CamControl_Load and initdll, once the panes already have their sizes.
    ''' </summary>
    Private Sub ImageVSImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GetSavePath()
        WindowInit()
        Me.CamControl_Load()
        initdll()
    End Sub

    Public Sub WindowInit()

        Dim ps As Process
        Dim i As Integer
        Dim mProcess() As Process
        mProcess = Process.GetProcesses()

        ' CloseMainWindow only asks each matching process to close its main window. A process that
        ' exits during the scan raises InvalidOperationException, which is swallowed.
        For i = 0 To mProcess.Length - 1
            ps = mProcess(i)

            Try
                If ps.ProcessName = "SyvolioShow" Then
                    ps.CloseMainWindow()
                End If

                If ps.ProcessName = "SyvolioScan_Window_2010" Then
                    ps.CloseMainWindow()
                End If
            Catch ex As InvalidOperationException
            End Try
        Next i

        ' The form covers the primary screen's working area, so every size computed below is
        ' derived from that area.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Me.Top = 0
        Me.Left = 0

        ' The two-pane button starts pressed because two panes are created below.
        Me.PictureBox7.BackgroundImage = My.Resources.二分屏_down

        Me.PictureBox13.Left = Me.Width - PictureBox13.Width - 3
        Me.PictureBox12.Left = Me.Width - PictureBox12.Width - PictureBox13.Width - 3

        ' Centres a button strip of width 31*9+36 and steps each button 36 to the right;
        ' PictureBox联动 gets a 46 step. With a width of 1920, (1920-315)/2 = 802.5, which VB rounds
        ' to even when assigning to Integer, giving 802.
        Me.PictureBox6.Left = (Me.Width - 31 * 9 - 36) / 2
        Me.PictureBox7.Left = PictureBox6.Left + 31 + 5
        Me.PictureBox8.Left = PictureBox7.Left + 31 + 5
        Me.PictureBox9.Left = PictureBox8.Left + 31 + 5
        Me.PictureBox10.Left = PictureBox9.Left + 31 + 5
        Me.PictureBox1.Left = PictureBox10.Left + 31 + 5
        Me.PictureBox2.Left = PictureBox1.Left + 31 + 5
        Me.PictureBox3.Left = PictureBox2.Left + 31 + 5
        Me.PictureBox4.Left = PictureBox3.Left + 31 + 5
        Me.PictureBox联动.Left = PictureBox4.Left + 31 + 15



        Dim tHeight As Integer = 0
        Dim tWidth As Integer = 0
        Dim tTop As Integer = Me.Panel7.Height
        Dim tLeft As Integer = 3

        ' Pane height fills the space between Panel7 at the top and ToolStrip1 at the bottom.
        ' Width is the area left of Panel14 minus a 3-pixel margin on each side, split in two.
        tHeight = Me.Height - Me.Panel7.Height - ToolStrip1.Height
        tWidth = (Me.Width - 6 - Me.Panel14.Width) / 2


        For i = 0 To 1
            ImgForm(i) = New imageVSform.imageVSform
            ImgForm(i).ID = i
            ImgForm(i).Width = tWidth
            ImgForm(i).Height = tHeight
            ImgForm(i).Top = tTop
            ImgForm(i).Left = tLeft + i * tWidth

            ' Names are always 13 characters, "imageVSform" plus a two-digit index such as
            ' "imageVSform05". 分屏变化函数 relies on that length and parses the index back from the
            ' last two characters.
            If i < 10 Then
                ImgForm(i).Name = "imageVSform0" & i
            Else
                ImgForm(i).Name = "imageVSform" & i
            End If


            '添加事件处理函数
            ImgForm(i).ClickEvent = New EventHandler(AddressOf ImgFormClick)
            ImgForm(i).OpenImgEvent = New EventHandler(AddressOf OpenImgNotice)
            ImgForm(i).LinkageEvent = New EventHandler(AddressOf Linkage)

            Controls.Add(ImgForm(i))
        Next

        ' Pane 0 starts as the selected pane.
        Me.formId = 0
        ImgForm(0).SetSelectStatus(True)

        ' Centres Panel14 vertically within the band between Panel7 and ToolStrip1 and pins it to
        ' the right edge.
        Me.Panel14.Top = Me.Panel7.Height + CInt((Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height - Me.Panel14.Height) / 2)
        Me.Panel14.Left = Me.Width - Me.Panel14.Width

        ' Left padding centres a 364-pixel-wide run of tool items in the strip. For example, a
        ' width of 1920 gives (1920-364)/2 = 778. The value is clamped at 0 for forms narrower
        ' than 364.
        Dim textWidth As Integer = (Me.Width - 364) / 2

        If textWidth < 0 Then
            textWidth = 0
        End If

        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(textWidth, 0, 0, 0)

        ' Panel1 sits directly above the tool strip, starting just right of the 364-pixel item
        ' run.
        Me.Panel1.Top = Me.Height - Me.ToolStrip1.Height - Me.Panel1.Height
        Me.Panel1.Left = Me.ToolStrip1.Left + Me.ToolStrip1.Padding.Left + 364

        ' Highlights the move tool and clears the other tool highlights. labelBoardUiChage repeats
        ' this reset.
        Me.PictureBox移动.BackColor = Color.LightGreen
        Me.PictureBox画笔1.BackColor = Color.Transparent
        Me.PictureBox画笔2.BackColor = Color.Transparent
        Me.PictureBox画笔3.BackColor = Color.Transparent
        Me.PictureBox荧光笔.BackColor = Color.Transparent
        Me.PictureBox橡皮刷.BackColor = Color.Transparent
        Me.PictureBox图形.BackColor = Color.Transparent
        Me.TimerInit.Enabled = True
        Timer_check.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs once: the timer disables itself at the end. The display, glitter and buffer bitmaps
    ''' take pane 0's size as laid out by WindowInit. 分屏变化函数 later replaces bufBmp and glitterBmp
    ''' with bitmaps sized to PanelCam.
    ''' </summary>
    Private Sub TimerInit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerInit.Tick
        mIsPaint = False

        显示区域缓冲 = New Bitmap(ImgForm(0).Width, ImgForm(0).Height)
        glitterBmp = New Bitmap(ImgForm(0).Width, ImgForm(0).Height, PixelFormat.Format32bppPArgb)
        bufBmp = New Bitmap(ImgForm(0).Width, ImgForm(0).Height, PixelFormat.Format32bppPArgb)

        '画笔初始化
        画笔对象1.透明度 = 100
        画笔对象1.线宽 = 5
        画笔对象1.线型 = 1
        画笔对象1.形状 = shape.直线
        画笔对象1.颜色 = Color.Black

        画笔对象2.透明度 = 100
        画笔对象2.线宽 = 5
        画笔对象2.线型 = 2
        画笔对象2.形状 = shape.虚线
        画笔对象2.颜色 = Color.Black

        画笔对象3.透明度 = 100
        画笔对象3.线宽 = 5
        画笔对象3.线型 = 4
        画笔对象3.形状 = shape.任意线
        画笔对象3.颜色 = Color.Black

        荧光笔对象.透明度 = 100
        荧光笔对象.线宽 = 5
        荧光笔对象.线型 = 1
        荧光笔对象.形状 = shape.荧光笔
        荧光笔对象.颜色 = Color.LightGreen

        橡皮刷对象.透明度 = 100
        橡皮刷对象.线宽 = 5
        橡皮刷对象.线型 = 1
        橡皮刷对象.形状 = shape.橡皮刷
        橡皮刷对象.颜色 = Color.Black

        图形对象.透明度 = 100
        图形对象.线宽 = 5
        图形对象.线型 = 1
        图形对象.形状 = shape.圆形
        图形对象.颜色 = Color.Black

        myCursor = Cursors.Default
        Me.TimerInit.Enabled = False

    End Sub

    ''' <summary>
    ''' The sender's text is parsed as a pane index. A non-numeric text makes CInt throw.
    ''' </summary>
    Private Sub ImgFormClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.formId = CInt(sender.ToString)

        ' Only the first PaneCount panes are touched; removed panes stay in ImgForm but are
        ' skipped.
        For i As Integer = 0 To PaneCount - 1
            If i = Me.formId Then
                ImgForm(i).SetSelectStatus(True)
            Else
                ImgForm(i).SetSelectStatus(False)
            End If
        Next

        Call HidePanel()
    End Sub

    ''' <summary>
    ''' Only an image opened in the pane that hosts the camera matters here: opening it hides the
    ''' camera panel and closes the camera if it is running. Other panes are ignored.
    ''' </summary>
    Private Sub OpenImgNotice(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tempID As Integer = CInt(sender.ToString)


        If tempID = Me.VideoFormID Then
            If Me.PanelCam.Visible Then
                Me.PanelCam.Visible = False

                If Me.isOpenMainCam Then
                    Me.Timer_check.Enabled = False
                    Thread.Sleep(50)
                    Me.CloseCamera()
                    Me.isOpenMainCam = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' A drag reported by one pane is applied as the same offset to every active pane. When the
    ''' camera is open, it is also applied to the video through 视频联动移动.
    ''' </summary>
    Private Sub Linkage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim tmid As Integer
        Dim tID As String
        Dim dx As Integer
        Dim dy As Integer

        tID = sender.ToString
        tmid = tID.LastIndexOf("*")

        ' The sender text is "dx*dy", split at the last '*'. For example, "2*150" gives
        ' dx 2 and dy 150. Text without '*' makes Substring throw.
        dx = CInt(tID.Substring(0, tmid))
        dy = CInt(tID.Substring(tmid + 1, tID.Length - tmid - 1))

        ' The originating pane is not excluded, so it also receives its own offset through
        ' Linkage.
        For i = 0 To PaneCount - 1
            ImgForm(i).Linkage(dx, dy)
        Next

        If Me.isOpenMainCam Then
            视频联动移动(dx, dy)
        End If
    End Sub

    '标签栏 恢复默认状态
    Public Sub labelBoardUiChage()
        Me.PictureBox移动.BackColor = Color.LightGreen
        Me.PictureBox画笔1.BackColor = Color.Transparent
        Me.PictureBox画笔2.BackColor = Color.Transparent
        Me.PictureBox画笔3.BackColor = Color.Transparent
        Me.PictureBox荧光笔.BackColor = Color.Transparent
        Me.PictureBox橡皮刷.BackColor = Color.Transparent
        Me.PictureBox图形.BackColor = Color.Transparent
    End Sub

    '分屏变化时，imageVSImage的处理函数
    Public Sub 分屏变化函数(ByVal fcount As Integer)
        Dim b As System.Windows.Forms.Control
        Dim removed As Boolean

        Select Case fcount
            Case Me.PaneCount
                Exit Sub
            Case Else
                ' Removing an item from Controls while enumerating it would invalidate the For
                ' Each, so each removal restarts the scan until a pass removes nothing. For
                ' example, going from 8 panes to 4 removes imageVSform04 through imageVSform07.
                ' The ImgForm entries for those panes are kept.
                Do
                    removed = False
                    For Each b In Me.Controls
                        If b.Name.Length = 13 AndAlso (b.Name.Substring(0, 11) = "imageVSform" And CInt(b.Name.Substring(11, 2)) >= fcount) Then
                            Me.Controls.Remove(b)
                            removed = True
                            Exit For
                        End If
                    Next
                Loop While removed
        End Select

        '添加控件
        If fcount > Me.PaneCount Then
            ' Only indexes from the old PaneCount up to fcount-1 get new panes, wired to the same
            ' three handlers as in WindowInit.
            For i As Integer = Me.PaneCount To fcount - 1
                ImgForm(i) = New imageVSform.imageVSform
                ImgForm(i).ID = i

                If i < 10 Then
                    ImgForm(i).Name = "imageVSform0" & i
                Else
                    ImgForm(i).Name = "imageVSform" & i
                End If

                ImgForm(i).ClickEvent = New EventHandler(AddressOf ImgFormClick)
                ImgForm(i).OpenImgEvent = New EventHandler(AddressOf OpenImgNotice)
                ImgForm(i).LinkageEvent = New EventHandler(AddressOf Linkage)

                Controls.Add(ImgForm(i))
            Next
        End If

        PaneCount = fcount

        Dim tImgformtop As Integer = 0
        Dim tImgformLeft As Integer = 0
        Dim tHeight As Integer
        Dim tWidth As Integer
        Dim tTop As Integer = Me.Panel7.Height
        Dim tLeft As Integer = 3
        Dim tOffset As Integer = 0
        Dim tRow As Integer
        Dim tcol As Integer

        ' Cell sizes come from the counts handled here, 1, 2, 3, 4, 6, 8, 16, 32 and 64. tOffset
        ' is the number of columns per row, and the divisors give the rows: 6 panes means 2 rows
        ' of 3.
        If Me.PaneCount = 1 Then
            tHeight = Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height
            tWidth = Me.Width - 6 - Me.Panel14.Width
        ElseIf Me.PaneCount = 2 Then
            tHeight = Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height
            tWidth = (Me.Width - 6 - Me.Panel14.Width) / 2
        ElseIf Me.PaneCount = 3 Then
            tHeight = Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height
            tWidth = (Me.Width - 6 - Me.Panel14.Width) / 3
        ElseIf Me.PaneCount = 4 Then
            tHeight = (Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height) / 2
            tWidth = (Me.Width - 6 - Me.Panel14.Width) / 2
            tOffset = 2
        ElseIf Me.PaneCount = 6 Then
            tHeight = (Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height) / 2
            tWidth = (Me.Width - 6 - Me.Panel14.Width) / 3
            tOffset = 3
        ElseIf Me.PaneCount = 8 Then
            tHeight = (Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height) / 2
            tWidth = (Me.Width - 6 - Me.Panel14.Width) / 4
            tOffset = 4
        ElseIf Me.PaneCount = 16 Then
            tHeight = (Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height) / 4
            tWidth = (Me.Width - 6 - Me.Panel14.Width) / 4
            tOffset = 4
        ElseIf Me.PaneCount = 32 Then
            tHeight = (Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height) / 4
            tWidth = (Me.Width - 6 - Me.Panel14.Width) / 8
            tOffset = 8
        ElseIf Me.PaneCount = 64 Then
            tHeight = (Me.Height - Me.Panel7.Height - Me.ToolStrip1.Height) / 8
            tWidth = (Me.Width - 6 - Me.Panel14.Width) / 8
            tOffset = 8
        End If


        tImgformLeft = 0
        tImgformtop = 0
        ' Fills the grid row by row. Each time the index reaches a multiple of tOffset, placement
        ' drops one row and returns to column 0. With 6 panes, i=3 starts row 1 at column 0, so
        ' its Left is 3. Counts of three or fewer stay on one row.
        For i As Integer = 0 To Me.PaneCount - 1
            If Me.PaneCount > 3 Then
                If i > 0 And (i Mod tOffset) = 0 Then
                    tImgformtop = tImgformtop + 1
                    tImgformLeft = 0
                End If
            End If

            ImgForm(i).Width = tWidth
            ImgForm(i).Height = tHeight
            ImgForm(i).Top = tTop + tImgformtop * tHeight
            ImgForm(i).Left = tLeft + tImgformLeft * tWidth
            ' Every pane is redrawn and then has delete called, including panes that kept their
            ' index.
            ImgForm(i).画布刷新()
            ImgForm(i).delete()
            tImgformLeft = tImgformLeft + 1
        Next

        '改变视频显示位置
        If Me.PanelCam.Visible Then
            If fcount < Me.VideoFormID + 1 Then
                Me.PanelCam.Visible = False

                If Me.isOpenMainCam Then
                    Me.Timer_check.Enabled = False
                    Thread.Sleep(50)
                    Me.CloseCamera()
                    Me.isOpenMainCam = False
                End If
            Else
                Me.PanelCam.Top = Me.ImgForm(Me.VideoFormID).Top + 2
                Me.PanelCam.Left = Me.ImgForm(Me.VideoFormID).Left + 2
                Me.PanelCam.Width = Me.ImgForm(Me.VideoFormID).Width - 4
                Me.PanelCam.Height = Me.ImgForm(Me.VideoFormID).Height - 4
            End If
        End If


        ' If the selected pane was removed, selection falls back to pane 0.
        If Me.formId > PaneCount - 1 Then
            Me.formId = 0
            ImgForm(0).SetSelectStatus(True)
        End If

        '重新构造缓冲，
        seeBmp = New Bitmap(PanelCam.Width, PanelCam.Height, PixelFormat.Format32bppPArgb)
        ' The rebuilt buffers take PanelCam's size, not a pane's size.
        bufBmp = New Bitmap(PanelCam.Width, PanelCam.Height, PixelFormat.Format32bppPArgb)
        glitterBmp = New Bitmap(PanelCam.Width, PanelCam.Height, PixelFormat.Format32bppPArgb)



        ' Reapplies the current paint mode to the rebuilt pane set.
        EnableImgformPaint(Me.mIsPaint)
    End Sub


    ''' <summary>
    ''' Switches to one pane. The chosen button shows its down image and every other button shows
    ''' its up image, and the remaining buttons below follow the same pattern.
    ''' </summary>
    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        分屏变化函数(1)

        PictureBox6.BackgroundImage = My.Resources.一分屏_down
        PictureBox7.BackgroundImage = My.Resources.二分屏_up
        PictureBox8.BackgroundImage = My.Resources.三分屏_up
        PictureBox9.BackgroundImage = My.Resources.四分屏_up
        PictureBox10.BackgroundImage = My.Resources.六分屏_up
        PictureBox1.BackgroundImage = My.Resources.八分屏_up
        PictureBox2.BackgroundImage = My.Resources.十六分屏_up
        PictureBox3.BackgroundImage = My.Resources.三二分屏_up
        PictureBox4.BackgroundImage = My.Resources.六四分屏_up
    End Sub

    ''' <summary>
    ''' Switches to two panes.
    ''' </summary>
    Private Sub PictureBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        分屏变化函数(2)

        PictureBox6.BackgroundImage = My.Resources.一分屏_up
        PictureBox7.BackgroundImage = My.Resources.二分屏_down
        PictureBox8.BackgroundImage = My.Resources.三分屏_up
        PictureBox9.BackgroundImage = My.Resources.四分屏_up
        PictureBox10.BackgroundImage = My.Resources.六分屏_up
        PictureBox1.BackgroundImage = My.Resources.八分屏_up
        PictureBox2.BackgroundImage = My.Resources.十六分屏_up
        PictureBox3.BackgroundImage = My.Resources.三二分屏_up
        PictureBox4.BackgroundImage = My.Resources.六四分屏_up
    End Sub

    ''' <summary>
    ''' Switches to three panes.
    ''' </summary>
    Private Sub PictureBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox8.Click
        分屏变化函数(3)

        PictureBox6.BackgroundImage = My.Resources.一分屏_up
        PictureBox7.BackgroundImage = My.Resources.二分屏_up
        PictureBox8.BackgroundImage = My.Resources.三分屏_down
        PictureBox9.BackgroundImage = My.Resources.四分屏_up
        PictureBox10.BackgroundImage = My.Resources.六分屏_up
        PictureBox1.BackgroundImage = My.Resources.八分屏_up
        PictureBox2.BackgroundImage = My.Resources.十六分屏_up
        PictureBox3.BackgroundImage = My.Resources.三二分屏_up
        PictureBox4.BackgroundImage = My.Resources.六四分屏_up
    End Sub

    ''' <summary>
    ''' Switches to a 2x2 grid.
    ''' </summary>
    Private Sub PictureBox9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox9.Click
        分屏变化函数(4)

        PictureBox6.BackgroundImage = My.Resources.一分屏_up
        PictureBox7.BackgroundImage = My.Resources.二分屏_up
        PictureBox8.BackgroundImage = My.Resources.三分屏_up
        PictureBox9.BackgroundImage = My.Resources.四分屏_down
        PictureBox10.BackgroundImage = My.Resources.六分屏_up
        PictureBox1.BackgroundImage = My.Resources.八分屏_up
        PictureBox2.BackgroundImage = My.Resources.十六分屏_up
        PictureBox3.BackgroundImage = My.Resources.三二分屏_up
        PictureBox4.BackgroundImage = My.Resources.六四分屏_up
    End Sub

    ''' <summary>
    ''' Switches to six panes, two rows of three.
    ''' </summary>
    Private Sub PictureBox10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox10.Click
        分屏变化函数(6)

        PictureBox6.BackgroundImage = My.Resources.一分屏_up
        PictureBox7.BackgroundImage = My.Resources.二分屏_up
        PictureBox8.BackgroundImage = My.Resources.三分屏_up
        PictureBox9.BackgroundImage = My.Resources.四分屏_up
        PictureBox10.BackgroundImage = My.Resources.六分屏_down
        PictureBox1.BackgroundImage = My.Resources.八分屏_up
        PictureBox2.BackgroundImage = My.Resources.十六分屏_up
        PictureBox3.BackgroundImage = My.Resources.三二分屏_up
        PictureBox4.BackgroundImage = My.Resources.六四分屏_up
    End Sub

    ''' <summary>
    ''' Switches to eight panes, two rows of four.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        分屏变化函数(8)

        PictureBox6.BackgroundImage = My.Resources.一分屏_up
        PictureBox7.BackgroundImage = My.Resources.二分屏_up
        PictureBox8.BackgroundImage = My.Resources.三分屏_up
        PictureBox9.BackgroundImage = My.Resources.四分屏_up
        PictureBox10.BackgroundImage = My.Resources.六分屏_up
        PictureBox1.BackgroundImage = My.Resources.八分屏_down
        PictureBox2.BackgroundImage = My.Resources.十六分屏_up
        PictureBox3.BackgroundImage = My.Resources.三二分屏_up
        PictureBox4.BackgroundImage = My.Resources.六四分屏_up
    End Sub

    ''' <summary>
    ''' Switches to sixteen panes, four rows of four.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        分屏变化函数(16)

        PictureBox6.BackgroundImage = My.Resources.一分屏_up
        PictureBox7.BackgroundImage = My.Resources.二分屏_up
        PictureBox8.BackgroundImage = My.Resources.三分屏_up
        PictureBox9.BackgroundImage = My.Resources.四分屏_up
        PictureBox10.BackgroundImage = My.Resources.六分屏_up
        PictureBox1.BackgroundImage = My.Resources.八分屏_up
        PictureBox2.BackgroundImage = My.Resources.十六分屏_down
        PictureBox3.BackgroundImage = My.Resources.三二分屏_up
        PictureBox4.BackgroundImage = My.Resources.六四分屏_up
    End Sub

End Class
