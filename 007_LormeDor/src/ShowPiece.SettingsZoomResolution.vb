' Handles the main camera window's settings bar, the reset-to-default buttons, zoom, the
' auxiliary-camera picker and resolution switching. The settings panel keeps its sliders in step
' with Config on each repaint, and its image-text items all route clicks to setPanelClickEvent,
' which picks a branch by the item's text. Most actions run only while isOpenMainCam is True, and
' the zoom and resolution handlers reset shapeState to 0 first. A resolution change picks a size
' from the parallel mImgWidth/mImgHeight arrays into myMainCam, closes the camera, waits 500 ms,
' then reopens it through Me.Invoke and updates the open flags, the fit and the resolution label.
' The resolution panel is rebuilt from PixelString on each click as a two-column grid, with the
' current size ticked.
Imports System.Threading
Partial Public Class ShowPiece
    Inherits System.Windows.Forms.Form

#Region "设置条设置---------------------------------------------------------------------"

    ''' <summary>
    ''' Runs on every repaint of the settings panel and copies the stored Config values into the
    ''' sliders. A slider is skipped while isScroll is True, so a repaint during a drag does not
    ''' snap the thumb back to the stored value. It ends by calling refeshImageText, so every
    ''' repaint also reassigns the item icons and click handlers.
    ''' </summary>
    Private Sub Panel设置_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel设置.Paint
        If HTrackBar亮度.isScroll = False Then
            HTrackBar亮度.setValue(Config.亮度值)
            JoinHover(HTrackBar亮度)
        End If
        If HTrackBar对比度.isScroll = False Then
            HTrackBar对比度.setValue(Config.对比度值)
            JoinHover(HTrackBar对比度)
        End If
        If HTrackBar饱和度.isScroll = False Then
            HTrackBar饱和度.setValue(Config.饱和度)
            JoinHover(HTrackBar饱和度)
        End If

        If HTrackBar曝光.isScroll = False Then
            HTrackBar曝光.setValue(Config.曝光值)
            JoinHover(HTrackBar曝光)
        End If
        ' Focus has no stored value, so each repaint outside a drag resets this slider to the
        ' range 0 to 100 and puts it at the midpoint 50.
        If HTrackBar对焦.isScroll = False Then
            HTrackBar对焦.minValue = 0
            HTrackBar对焦.maxValue = 100
            HTrackBar对焦.setValue(50)
            JoinHover(HTrackBar对焦)
        End If
        refeshImageText()
    End Sub
#End Region


#Region "设置面板---------------------------------------------------------------------"


    ''' <summary>
    ''' Sets each settings item's icon from the current flags and hooks it to setPanelClickEvent.
    ''' That method picks its branch by comparing sender.ToString with these same literal texts, so
    ''' a text changed here needs its Case label changed too.
    ''' </summary>
    Private Sub refeshImageText()

        If Config.是否自动曝光 = False Then
            ImageText曝光.bmp = My.Resources.Setting_AutoExposure_Close_Normal
        Else
            ImageText曝光.bmp = My.Resources.Setting_AutoExposure_Normal
        End If
        ImageText曝光.ControlType = TxtControl
        ImageText曝光.txt = "自动曝光"
        ImageText曝光.ClickEvent = AddressOf setPanelClickEvent
        JoinHover(ImageText曝光)

        If Config.是否自动对焦 = False Then
            ImageText对焦.bmp = My.Resources.Setting_AutoExposure_Close_Normal
        Else
            ImageText对焦.bmp = My.Resources.Setting_AutoExposure_Normal
        End If
        ImageText对焦.txt = "自动对焦"
        ImageText对焦.ControlType = TxtControl
        ImageText对焦.ClickEvent = AddressOf setPanelClickEvent
        JoinHover(ImageText对焦)

        ImageText自定目录.bmp = My.Resources.Setting_Directory_Normal
        ImageText自定目录.txt = "自定义目录"
        ImageText自定目录.ControlType = TxtControl
        ImageText自定目录.ClickEvent = AddressOf setPanelClickEvent
        JoinHover(ImageText自定目录)

        ' The freeze item has two states. Its text swaps between "视频冻结" and "解除视频冻结", and each
        ' text leads to a different Case branch in setPanelClickEvent.
        If isLockVideo = False Then
            ImageText冻结视频.bmp = My.Resources.Setting_VideoFreeze_Pause_Normal
            ImageText冻结视频.txt = "视频冻结"
        Else
            ImageText冻结视频.bmp = My.Resources.Setting_VideoFreeze_Play_Normal
            ImageText冻结视频.txt = "解除视频冻结"
        End If
        ImageText冻结视频.ControlType = TxtControl
        ImageText冻结视频.ClickEvent = AddressOf setPanelClickEvent
        JoinHover(ImageText冻结视频)

        ImageText设备列表.bmp = My.Resources.Setting_DeviceList_Normal
        ImageText设备列表.txt = "设备列表"
        ImageText设备列表.ControlType = TxtControl
        ImageText设备列表.ClickEvent = AddressOf setPanelClickEvent
        JoinHover(ImageText设备列表)

        ImageText产品信息.bmp = My.Resources.Setting_Copyright_Normal
        ImageText产品信息.txt = "产品信息"
        ImageText产品信息.ControlType = TxtControl
        ImageText产品信息.ClickEvent = AddressOf setPanelClickEvent
        JoinHover(ImageText产品信息)

    End Sub

    ''' <summary>
    ''' Dispatches a click from any settings item by its text. A text that matches no Case does
    ''' nothing.
    ''' </summary>
    Private Sub setPanelClickEvent(ByVal sender As Object, ByVal e As EventArgs)
        Dim Txt_ As String = sender.ToString
        Select Case Txt_
            Case "自动曝光"
                ' Flips the auto-exposure flag, swaps the icon and sends control 4 with the stored
                ' exposure value to the camera. The last argument follows the new flag: 1 when
                ' turning it on, 0 when turning it off.
                If Config.是否自动曝光 = False Then
                    Config.是否自动曝光 = True
                    ImageText曝光.bmp = My.Resources.Setting_AutoExposure_Normal
                    CAM_CtlSetA(4, Config.曝光值, 1)
                Else

                    Config.是否自动曝光 = False
                    ImageText曝光.bmp = My.Resources.Setting_AutoExposure_Close_Normal
                    CAM_CtlSetA(4, Config.曝光值, 0)
                End If
                ImageText曝光.ClickEvent = AddressOf setPanelClickEvent

            Case "自动对焦"
                ' Auto-focus only flips the flag and the icon; no camera call is made in this
                ' branch.
                If Config.是否自动对焦 = False Then
                    Config.是否自动对焦 = True
                    ImageText对焦.bmp = My.Resources.Setting_AutoExposure_Normal
                Else
                    Config.是否自动对焦 = False
                    ImageText对焦.bmp = My.Resources.Setting_AutoExposure_Close_Normal
                End If

            Case "自定义目录"
                ' The settings panel is hidden before the folder dialog opens. SavePath changes,
                ' and the config is saved, only when the dialog returns OK; a cancel leaves
                ' SavePath as it was.
                Panel设置.Visible = False
                If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    SavePath = FolderBrowserDialog1.SelectedPath
                    SaveConfig()
                End If

            Case "视频冻结"
                ' Hides all panels, then blocks the UI thread for one second before switching the
                ' item to its unfreeze state and setting lockGetBm. isLockVideo, which the
                ' unfreeze branch tests, is not changed here.
                If isLockVideo = False Then
                    HideAllPanel()
                    Thread.Sleep(1000)
                    ImageText冻结视频.bmp = My.Resources.Setting_VideoFreeze_Play_Normal
                    ImageText冻结视频.txt = "解除视频冻结"
                    lockGetBm = True
                End If
                ImageText冻结视频.ClickEvent = AddressOf setPanelClickEvent
                JoinHover(ImageText冻结视频)

            Case "解除视频冻结"
                ' Clears isLockVideo and restores the freeze icon and text. When isLockVideo is
                ' already False, only the click handler and hover are reattached.
                If isLockVideo = True Then
                    isLockVideo = False
                    ImageText冻结视频.bmp = My.Resources.Setting_VideoFreeze_Pause_Normal
                    ImageText冻结视频.txt = "视频冻结"

                End If
                ImageText冻结视频.ClickEvent = AddressOf setPanelClickEvent
                JoinHover(ImageText冻结视频)


            ' The list height is 8 px of padding plus 40 px per entry; 3 devices give 128. The
            ' height is recalculated only while the secondary camera is closed, otherwise the last
            ' height is kept.
            Case "设备列表"
                If isOpenSecCam = False Then
                    Panel设备列表.Height = 8 + 40 * DeviceTxt.Length
                End If

                ' Centres the list vertically on the device-list item. With a settings Top of 200,
                ' an item Top of 150 and a height of 128, the list Top is 200 + 150 - 64 = 286.
                ' The list then sits flush against the settings panel's right edge.
                Panel设备列表.Top = Panel设置.Top + ImageText设备列表.Top - Panel设备列表.Height / 2

                Panel设备列表.Left = Panel设置.Left + Panel设置.Width

                Panel设备列表.Visible = True

            ' Hides the settings panel and shows the VersionInfo window.
            Case "产品信息"
                Panel设置.Visible = False

                VersionInfo.Show()

        End Select
    End Sub
#End Region



#Region "设置按钮---------------------------------------------------------------------"


    ''' <summary>
    ''' Acts only with the main camera open. PanelSetInit runs before the panel is placed 1 px above
    ''' the toolbar, with its left edge half the panel width to the left of the toolbar's left edge.
    ''' A toolbar Left of 300 and a panel Width of 240 give a panel Left of 180.
    ''' </summary>
    Private Sub PictureBox设置_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox设置.Click
        If isOpenMainCam = True Then
            PanelSetInit()

            Panel设置.Top = Panel_Btools.Top - Panel设置.Height - 1

            Panel设置.Left = Panel_Btools.Left - Panel设置.Width / 2

            HideShowPanel("设置面板")

        End If

    End Sub

    ''' <summary>
    ''' Every MouseEnter/MouseLeave pair in this class follows this pattern: LightGreen on enter,
    ''' Transparent on leave.
    ''' </summary>
    Private Sub PictureBox设置_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox设置.MouseEnter
        PictureBox设置.BackColor = Color.LightGreen

    End Sub

    Private Sub PictureBox设置_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox设置.MouseLeave

        PictureBox设置.BackColor = Color.Transparent

    End Sub
#End Region

    ''' <summary>
    ''' Each reset button stores its default in Config, applies it through CAM_ProSetA with its own
    ''' property index (0 brightness, 1 contrast, 2 saturation) and a last argument of 2, then
    ''' updates the label. The slider is not set here; it picks up the new Config value on the next
    ''' settings-panel repaint, unless it is being dragged.
    ''' </summary>
    Private Sub PictureBox亮度默认_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox亮度默认.Click
        If isOpenMainCam = True Then
            Config.亮度值 = 亮度默认值
            CAM_ProSetA(0, Config.亮度值, 2)
            Label亮度.Text = CStr(亮度默认值)
        End If
    End Sub

    Private Sub PictureBox亮度默认_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox亮度默认.MouseEnter
        PictureBox亮度默认.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox亮度默认_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox亮度默认.MouseLeave

        PictureBox亮度默认.BackColor = Color.Transparent
    End Sub

    Private Sub PictureBox对比默认_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox对比默认.Click
        If isOpenMainCam = True Then
            Config.对比度值 = 对比默认值
            CAM_ProSetA(1, Config.对比度值, 2)
            Label对比度.Text = CStr(对比默认值)
        End If

    End Sub

    Private Sub PictureBox对比默认_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox对比默认.MouseEnter
        PictureBox对比默认.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox对比默认_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox对比默认.MouseLeave
        PictureBox对比默认.BackColor = Color.Transparent

    End Sub

    Private Sub PictureBox饱和默认_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox饱和默认.Click
        If isOpenMainCam = True Then
            Config.饱和度 = 饱和默认值
            CAM_ProSetA(2, Config.饱和度, 2)
            Label饱和度.Text = CStr(饱和默认值)
        End If
    End Sub

    Private Sub PictureBox饱和默认_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox饱和默认.MouseEnter
        PictureBox饱和默认.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox饱和默认_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox饱和默认.MouseLeave
        PictureBox饱和默认.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Exposure resets only while auto-exposure is off. It goes through CAM_CtlSetA with control 4
    ''' and a last argument of 0, as the manual path in setPanelClickEvent does.
    ''' </summary>
    Private Sub PictureBox曝光默认_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox曝光默认.Click
        If Config.是否自动曝光 = False AndAlso isOpenMainCam = True Then
            Config.曝光值 = 曝光默认值
            CAM_CtlSetA(4, Config.曝光值, 0)
            Label曝光.Text = CStr(曝光默认值)
        End If
    End Sub

    Private Sub PictureBox曝光默认_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox曝光默认.MouseEnter
        PictureBox曝光默认.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox曝光默认_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox曝光默认.MouseLeave
        PictureBox曝光默认.BackColor = Color.Transparent
    End Sub

    Private Sub PictureBox对焦默认_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox对焦默认.Click

    End Sub
    Private Sub PictureBox对焦默认_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox对焦默认.MouseEnter
        PictureBox对焦默认.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox对焦默认_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox对焦默认.MouseLeave
        PictureBox对焦默认.BackColor = Color.Transparent
    End Sub


#Region "开启辅助摄像头----------------------------------------------------------------"

    ''' <summary>
    ''' With no secondary camera found, all panels are hidden and a message is shown. Otherwise the
    ''' panel is sized at 8 px plus 40 px per secondary device entry and placed 1 px above the
    ''' toolbar.
    ''' </summary>
    Private Sub PictureBox开启辅助_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox开启辅助.Click
        If SecCamCount = 0 Then
            HideAllPanel()
            MsgBox("没有找到副摄像头")

        Else
            Panel开启辅助.Height = 8 + 40 * SecDeviceTxt.Length

            Panel开启辅助.Top = Panel_Btools.Top - Panel开启辅助.Height - 1


            ' Centres the panel horizontally on the button in form coordinates. A button Left of
            ' 100, a toolbar Left of 300, a button Width of 40 and a panel Width of 200 give 100 +
            ' 300 + 20 - 100 = 320.
            Panel开启辅助.Left = PictureBox开启辅助.Left + Panel_Btools.Left + PictureBox开启辅助.Width / 2 - Panel开启辅助.Width / 2

            HideShowPanel("开启辅助面板")
        End If

    End Sub

    Private Sub PictureBox开启辅助_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox开启辅助.MouseEnter
        PictureBox开启辅助.BackColor = Color.LightGreen

    End Sub

    Private Sub PictureBox开启辅助_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox开启辅助.MouseLeave
        PictureBox开启辅助.BackColor = Color.Transparent

    End Sub

#End Region

    ''' <summary>
    ''' Handles the wheel anywhere on the form. Unlike the zoom buttons, it does not check
    ''' isOpenMainCam and does not hide any panels.
    ''' </summary>
    Private Sub ShowPiece_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        shapeState = 0
        Dim Num As Integer
        ' Only the sign of Num matters. With Delta 120 and 3 scroll lines, 360 / 150 = 2.4 is
        ' stored as 2, and -120 gives -2. A result of 0, for example Delta 30 with 1 line giving
        ' 0.2, falls to the ZoomOut branch.
        Num = e.Delta * SystemInformation.MouseWheelScrollLines / 150
        If Num > 0 Then
            ZoomIn()
        Else
            ZoomOut()

        End If
    End Sub

#Region "放大按钮--------------------------------------------------------------------"
    ''' <summary>
    ''' Zooms only while the main camera is open, but always hides all panels. The zoom-out,
    ''' actual-size and fit-to-screen buttons below follow the same pattern.
    ''' </summary>
    Private Sub PictureBox放大_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox放大.Click
        shapeState = 0
        If isOpenMainCam = True Then
            ZoomIn()
        End If
        HideAllPanel()
    End Sub

    Private Sub PictureBox放大_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox放大.MouseEnter
        PictureBox放大.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox放大_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox放大.MouseLeave
        PictureBox放大.BackColor = Color.Transparent
    End Sub

#End Region

#Region "缩小按钮--------------------------------------------------------------------"
    Private Sub PictureBox缩小_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox缩小.Click
        shapeState = 0
        If isOpenMainCam = True Then
            ZoomOut()
        End If
        HideAllPanel()
    End Sub

    Private Sub PictureBox缩小_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox缩小.MouseEnter
        PictureBox缩小.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox缩小_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox缩小.MouseLeave
        PictureBox缩小.BackColor = Color.Transparent
    End Sub

#End Region

#Region "实际像素--------------------------------------------------------------------"
    ''' <summary>
    ''' RealitySize is called only with the main camera open.
    ''' </summary>
    Private Sub PictureBox实际像素_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox实际像素.Click
        shapeState = 0
        If isOpenMainCam = True Then
            RealitySize()
        End If
        HideAllPanel()
    End Sub

    Private Sub PictureBox实际像素_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox实际像素.MouseEnter
        PictureBox实际像素.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox实际像素_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox实际像素.MouseLeave
        PictureBox实际像素.BackColor = Color.Transparent
    End Sub
#End Region


#Region "适合屏幕--------------------------------------------------------------------"
    ''' <summary>
    ''' SuitableSize is called only with the main camera open; it is also the fit applied after each
    ''' resolution switch.
    ''' </summary>
    Private Sub PictureBox适合屏幕_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox适合屏幕.Click
        shapeState = 0
        If isOpenMainCam = True Then
            SuitableSize()
        End If
        HideAllPanel()
    End Sub
    Private Sub PictureBox适合屏幕_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox适合屏幕.MouseEnter
        PictureBox适合屏幕.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox适合屏幕_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox适合屏幕.MouseLeave
        PictureBox适合屏幕.BackColor = Color.Transparent
    End Sub

#End Region

#Region "交换分辨率--------------------------------------------------------------------"


    ''' <summary>
    ''' Picks the first listed size whose pixel area is below 320000: 640*480 = 307200 qualifies,
    ''' 800*600 = 480000 does not. List order decides which qualifying size wins. If none qualifies,
    ''' myMainCam keeps its size and the camera is still closed and reopened at that size. An empty
    ''' list returns before the camera is touched.
    ''' </summary>
    Private Sub PictureBox高速_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox高速.Click
        shapeState = 0
        Dim i As Integer
        If isOpenMainCam = True Then
            If mImgWidth.Length = 0 Then
                Exit Sub
            End If
            If mImgWidth.Length >= 1 Then
                For i = 0 To mImgWidth.Length - 1
                    If mImgWidth(i) * mImgHeight(i) < 320000 Then
                        myMainCam.width = mImgWidth(i)
                        myMainCam.height = mImgHeight(i)
                        Exit For
                    End If
                Next
            End If
            If isOpenMainCam = True Then
                CloseCamera()
            End If
            ' Blocks the UI thread for half a second between closing the camera and reopening it.
            System.Threading.Thread.Sleep(500)
            委托高速()
        End If

    End Sub

#Region "委托--------------------------------------------------------------------"

    ''' <summary>
    ''' Runs 转换高速 through Me.Invoke on the form's thread. When called from the click handler, which
    ''' is already on that thread, it finishes before the handler returns.
    ''' </summary>
    Sub 委托高速()

        Me.Invoke(New EventHandler(AddressOf 转换高速))

    End Sub
#End Region

    ''' <summary>
    ''' Reopens the camera with myMainCam's id, mode and chosen size; a return of 0 is treated as
    ''' success. On success it sets both open flags, fits the image to the screen and writes the
    ''' label as "W*H" with no spaces. On any other return it clears the flags and exits before
    ''' HideAllPanel, so open panels stay as they were.
    ''' </summary>
    Sub 转换高速(ByVal sender As Object, ByVal e As System.EventArgs)


        Try

            Dim i As Integer = OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height)

            If i = 0 Then
                isOpenMainCam = True

                FilePropertie.isOpen = True

                SuitableSize()

                Label分辨率.Text = CStr(myMainCam.width) + "*" + CStr(myMainCam.height)


            Else
                isOpenMainCam = False
                FilePropertie.isOpen = False
                Exit Sub
            End If
        Catch ex As Exception
            isOpenMainCam = False
            FilePropertie.isOpen = False
            MsgBox(ex.Message)
        End Try
        ' An exception from the open path clears the open flags as a failed open does, and is shown.
        HideAllPanel()
    End Sub

    Private Sub PictureBox高速_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox高速.MouseEnter

        PictureBox高速.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox高速_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox高速.MouseLeave

        PictureBox高速.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Picks the widest listed size and takes its height from the same index. Because the test is
    ''' strictly less-than, ties keep the earliest entry: widths 640, 1920, 1920 choose index 1. As
    ''' with high speed, an empty list returns before the camera is closed.
    ''' </summary>
    Private Sub PictureBox高质_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox高质.Click
        shapeState = 0
        Dim i As Integer
        Dim maxWidth As Integer
        Dim index As Integer
        If isOpenMainCam = True Then
            If mImgWidth.Length = 0 Then


                Exit Sub
            End If
            If mImgWidth.Length >= 1 Then
                maxWidth = mImgWidth(0)
                index = 0
                For i = 0 To mImgWidth.Length - 1
                    If maxWidth < mImgWidth(i) Then
                        maxWidth = mImgWidth(i)
                        index = i
                    End If
                Next
                myMainCam.width = mImgWidth(index)
                myMainCam.height = mImgHeight(index)
            End If

            If isOpenMainCam = True Then
                CloseCamera()
            End If
            System.Threading.Thread.Sleep(500)
            委托高质()
        End If
    End Sub

#Region "委托--------------------------------------------------------------------"


    Sub 委托高质()
        Me.Invoke(New EventHandler(AddressOf 转换高质))
    End Sub
#End Region


    ''' <summary>
    ''' Reopens the camera in the same way as 转换高速, with the same success test, flag handling and
    ''' "W*H" label.
    ''' </summary>
    Sub 转换高质(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim i As Integer = OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height)

            If i = 0 Then
                isOpenMainCam = True

                FilePropertie.isOpen = True

                SuitableSize()

                Label分辨率.Text = CStr(myMainCam.width) + "*" + CStr(myMainCam.height)


            Else
                isOpenMainCam = False
                FilePropertie.isOpen = False
                Exit Sub
            End If
        Catch ex As Exception
            isOpenMainCam = False
            FilePropertie.isOpen = False
            MsgBox(ex.Message)
        End Try
        HideAllPanel()
    End Sub

    Private Sub PictureBox高质_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox高质.MouseEnter
        PictureBox高质.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox高质_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox高质.MouseLeave
        PictureBox高质.BackColor = Color.Transparent
    End Sub

#End Region

#Region "分辨率设置默认--------------------------------------------------------------------"
    ''' <summary>
    ''' Rebuilds the resolution panel on each click. The old items are cleared, and a new PixelsTxt
    ''' array with one entry per PixelString is created, since the declared upper bound is Length -
    ''' 1.
    ''' </summary>
    Private Sub Panel分辨率_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel分辨率.Click
        If isOpenMainCam = True Then
            Panel_dpi.Controls.Clear()
            Panel_dpi.Refresh()


            PixelsTxt = New ImageText.ImageText(PixelString.Length - 1) {}
            Dim i As Integer
            Dim even As Boolean = True
            Dim ceil As Integer
            ' Uses integer division, so ceil is the count of full two-item rows. Five entries give
            ' ceil 2 and odd; four give ceil 2 and even. An empty PixelString gives no items and a
            ' panel 8 px high.
            ceil = PixelsTxt.Length \ 2
            If PixelsTxt.Length Mod 2 <> 0 Then
                even = False
            End If
            If even = True Then
                For i = 0 To ceil - 1
                    PixelsTxt(i * 2) = New ImageText.ImageText
                    PixelsTxt(i * 2).txt = PixelString(i * 2)
                    PixelsTxt(i * 2).ClickEvent = AddressOf SelectePixels
                    AddHandler PixelsTxt(i * 2).MouseEnter, AddressOf Panel1_MouseEnter
                    AddHandler PixelsTxt(i * 2).MouseLeave, AddressOf Panel1_MouseLeave
                    ' Each column is half the inner width after 4 px margins on both sides. A
                    ' panel Width of 208 gives columns 100 px wide, and the right column starts at
                    ' Left 104.
                    PixelsTxt(i * 2).Width = (Panel_dpi.Width - 8) / 2
                    PixelsTxt(i * 2).Height = 40
                    PixelsTxt(i * 2).Left = 4
                    PixelsTxt(i * 2).Top = 4 + i * 40
                    Panel_dpi.Controls.Add(PixelsTxt(i * 2))


                    PixelsTxt(i * 2 + 1) = New ImageText.ImageText
                    PixelsTxt(i * 2 + 1).txt = PixelString(i * 2 + 1)
                    PixelsTxt(i * 2 + 1).ClickEvent = AddressOf SelectePixels
                    AddHandler PixelsTxt(i * 2 + 1).MouseEnter, AddressOf Panel1_MouseEnter
                    AddHandler PixelsTxt(i * 2 + 1).MouseLeave, AddressOf Panel1_MouseLeave
                    PixelsTxt(i * 2 + 1).Width = (Panel_dpi.Width - 8) / 2
                    PixelsTxt(i * 2 + 1).Height = 40
                    PixelsTxt(i * 2 + 1).Left = 4 + (Panel_dpi.Width - 8) / 2
                    PixelsTxt(i * 2 + 1).Top = 4 + i * 40
                    Panel_dpi.Controls.Add(PixelsTxt(i * 2 + 1))
                Next
                ' The panel height is 8 px plus 40 px per row, so four entries give 88. The panel
                ' is placed 1 px above the toolbar and centred on Panel分辨率, in the same way as the
                ' auxiliary-camera panel.
                Panel_dpi.Height = 8 + 40 * ceil
                Panel_dpi.Top = Panel_Btools.Top - Panel_dpi.Height - 1
                Panel_dpi.Left = Panel分辨率.Left + Panel_Btools.Left + Panel分辨率.Width / 2 - Panel_dpi.Width / 2
            Else
                For i = 0 To ceil - 1
                    PixelsTxt(i * 2) = New ImageText.ImageText
                    PixelsTxt(i * 2).txt = PixelString(i * 2)
                    PixelsTxt(i * 2).ClickEvent = AddressOf SelectePixels
                    AddHandler PixelsTxt(i * 2).MouseEnter, AddressOf Panel1_MouseEnter
                    AddHandler PixelsTxt(i * 2).MouseLeave, AddressOf Panel1_MouseLeave
                    PixelsTxt(i * 2).Width = (Panel_dpi.Width - 8) / 2
                    PixelsTxt(i * 2).Height = 40
                    PixelsTxt(i * 2).Left = 4
                    PixelsTxt(i * 2).Top = 4 + i * 40
                    Panel_dpi.Controls.Add(PixelsTxt(i * 2))


                    PixelsTxt(i * 2 + 1) = New ImageText.ImageText
                    PixelsTxt(i * 2 + 1).txt = PixelString(i * 2 + 1)
                    PixelsTxt(i * 2 + 1).ClickEvent = AddressOf SelectePixels
                    AddHandler PixelsTxt(i * 2 + 1).MouseEnter, AddressOf Panel1_MouseEnter
                    AddHandler PixelsTxt(i * 2 + 1).MouseLeave, AddressOf Panel1_MouseLeave
                    PixelsTxt(i * 2 + 1).Width = (Panel_dpi.Width - 8) / 2
                    PixelsTxt(i * 2 + 1).Height = 40
                    PixelsTxt(i * 2 + 1).Left = 4 + (Panel_dpi.Width - 8) / 2
                    PixelsTxt(i * 2 + 1).Top = 4 + i * 40
                    Panel_dpi.Controls.Add(PixelsTxt(i * 2 + 1))
                Next

                ' With an odd count, the last entry gets a row of its own in the left column. Five
                ' entries put it at Top 4 + 2 * 40 = 84, and the panel height becomes 8 + 40 * 3 =
                ' 128.
                PixelsTxt(PixelsTxt.Length - 1) = New ImageText.ImageText
                PixelsTxt(PixelsTxt.Length - 1).txt = PixelString(PixelsTxt.Length - 1)
                PixelsTxt(PixelsTxt.Length - 1).ClickEvent = AddressOf SelectePixels
                AddHandler PixelsTxt(PixelsTxt.Length - 1).MouseEnter, AddressOf Panel1_MouseEnter
                AddHandler PixelsTxt(PixelsTxt.Length - 1).MouseLeave, AddressOf Panel1_MouseLeave
                PixelsTxt(PixelsTxt.Length - 1).Width = (Panel_dpi.Width - 8) / 2
                PixelsTxt(PixelsTxt.Length - 1).Height = 40
                PixelsTxt(PixelsTxt.Length - 1).Left = 4
                PixelsTxt(PixelsTxt.Length - 1).Top = 4 + ceil * 40
                Panel_dpi.Controls.Add(PixelsTxt(PixelsTxt.Length - 1))


                Panel_dpi.Height = 8 + 40 * (ceil + 1)
                Panel_dpi.Top = Panel_Btools.Top - Panel_dpi.Height - 1
                Panel_dpi.Left = Panel分辨率.Left + Panel_Btools.Left + Panel分辨率.Width / 2 - Panel_dpi.Width / 2

            End If



            ' All icons are cleared before the current size is ticked. The panel is refreshed
            ' between the two loops.
            For i = 0 To PixelsTxt.Length - 1
                PixelsTxt(i).bmp = Nothing
            Next
            Panel_dpi.Refresh()


            For i = 0 To PixelsTxt.Length - 1
                ' Matches against "W * H" with spaces around the asterisk, unlike the "W*H" label
                ' text. A PixelString entry in any other format is never ticked, and only the
                ' first match gets the tick.
                If PixelsTxt(i).txt = CStr(myMainCam.width) + " * " + CStr(myMainCam.height) Then
                    PixelsTxt(i).bmp = My.Resources.checked
                    Exit For
                End If
            Next
            HideShowPanel("分辨率面板")
        End If
    End Sub

    Private Sub Panel分辨率_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel分辨率.MouseEnter
        Panel分辨率.BackColor = Color.LightGreen
    End Sub

    Private Sub Panel分辨率_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel分辨率.MouseLeave
        Panel分辨率.BackColor = Color.Transparent
    End Sub

#End Region



End Class
