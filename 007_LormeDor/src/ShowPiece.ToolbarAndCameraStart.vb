' Handles the form's toolbar and the start-up of the main camera. Hover handlers tint a button
' LightGreen and set it back to Transparent on leave. Click handlers change resolution, rotation,
' snapshot, recording, window size and exit. Track-bar handlers send picture settings to the
' camera. Timer1 polls the camera count, and when cameras exist but none is open it calls
' CheckPix_OpenMainCam. That method rebuilds the device lists, opens device 0 at its widest
' resolution and then calls PanelSetInit to fit the sliders to the camera's ranges.
Imports System.IO
Imports System.Drawing.Imaging
Imports Microsoft.Win32

Partial Public Class ShowPiece
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The label forwards its click to the panel's handler, passing Nothing for both sender and e,
    ''' so that handler receives neither.
    ''' </summary>
    Private Sub Label分辨率_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label分辨率.Click
        Panel分辨率_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Hovering the label highlights the panel behind it rather than the label itself.
    ''' </summary>
    Private Sub Label分辨率_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label分辨率.MouseEnter
        Panel分辨率.BackColor = System.Drawing.Color.LightGreen
    End Sub


    Private Sub Label分辨率_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label分辨率.MouseLeave
        Panel分辨率.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Reads the chosen resolution from the sender's ToString text in the form width*height, split
    ''' at the last star: "1280*720" gives width 1280 and height 720. CInt ignores spaces around
    ''' each number, so "1280 * 720" parses the same way. Text with no star makes Substring throw
    ''' before anything is changed.
    ''' </summary>
    Private Sub SelectePixels(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '使用Rec选择图形，状态设置为0，不然当输入文字的时候，还处于画图状态
        shapeState = 0
        Dim sizeText As String = sender.ToString
        Dim starIndex As Integer = sizeText.LastIndexOf("*")
        myMainCam.width = CInt(sizeText.Substring(0, (sizeText.LastIndexOf("*"))))
        myMainCam.height = CInt(sizeText.Substring(starIndex + 1, sizeText.Length - starIndex - 1))
        ' Timer2切换 is enabled only while the main camera is open, but the label takes the new size
        ' either way.
        If isOpenMainCam = True Then
            Timer2切换.Enabled = True
        End If
        Me.Label分辨率.Text = myMainCam.width & "*" & myMainCam.height
        Me.Panel_dpi.Visible = False
    End Sub


    ''' <summary>
    ''' RotateLeft is called and isRoateL set only while the main camera is open; the panels are
    ''' hidden in every case.
    ''' </summary>
    Private Sub PictureBox左旋_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox左旋.Click
        '使用Rec选择图形，状态设置为0，不然当输入文字的时候，还处于画图状态
        shapeState = 0
        If isOpenMainCam = True Then
            isRoateL = True '左旋
            RotateLeft() ''左旋
        End If

        HideAllPanel()
    End Sub

    Private Sub PictureBox左旋_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox左旋.MouseEnter
        PictureBox左旋.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox左旋_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox左旋.MouseLeave
        PictureBox左旋.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Mirrors the left rotation, using isRoateR and RotateRight.
    ''' </summary>
    Private Sub PictureBox右旋_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox右旋.Click
        '使用Rec选择图形，状态设置为0，不然当输入文字的时候，还处于画图状态
        shapeState = 0
        If isOpenMainCam = True Then
            isRoateR = True '右旋
            RotateRight() ''右旋
        End If
        HideAllPanel()
    End Sub

    Private Sub PictureBox右旋_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox右旋.MouseEnter
        PictureBox右旋.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox右旋_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox右旋.MouseLeave
        PictureBox右旋.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Starts ZenvoRa.exe from the application folder and then closes this form. If Process.Start
    ''' throws, neither HideAllPanel nor Close runs.
    ''' </summary>
    Private Sub PictureBox图像比较_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox图像比较.Click
        Dim ss As String
        ss = IO.Path.Combine(My.Application.Info.DirectoryPath, "ZenvoRa.exe")
        System.Diagnostics.Process.Start(ss)
        HideAllPanel()
        Me.Close()
    End Sub

    Private Sub PictureBox图像比较_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox图像比较.MouseEnter
        PictureBox图像比较.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox图像比较_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox图像比较.MouseLeave
        PictureBox图像比较.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Shows a copy of GetBmp in showimg, then saves GetBmp as a JPEG named Pic_ plus a 14-digit
    ''' stamp of the current time to the second. Two shots within the same second get the same name,
    ''' so the second one overwrites the first. GetBmp is disposed at the end, so each call needs a
    ''' fresh bitmap.
    ''' </summary>
    Private Sub 拍照()
        ' The clone gives showimg its own image, which stays usable after GetBmp is disposed
        ' below.
        showimg.PictureBox1.Image = GetBmp.Clone
        showimg.Show()
        Try
            Dim SavePathBmp As System.Drawing.Bitmap
            SavePathBmp = GetBmp
            ' An empty SavePath falls back to a MyIMG folder under the application folder. The
            ' choice is stored in SavePath, so later shots reuse it. Directory.CreateDirectory
            ' does nothing when the folder already exists.
            If SavePath = "" Then
                SavePath = My.Application.Info.DirectoryPath & "\" & "MyIMG"
                If Dir(SavePath) = "" Then
                    Directory.CreateDirectory(SavePath)
                End If
            Else
                If Dir(SavePath) = "" Then
                    Directory.CreateDirectory(SavePath)
                End If
            End If
            Dim file As String = "Pic_" & Format(Now, "yyyyMMddHHmmss") & ".jpg"
            ' The path is built with backslashes, and each backslash is then replaced by the
            ' platform's separator; on Windows the path is unchanged.
            SavePathBmp.Save((SavePath & "\" & file).Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Jpeg)
            TipSavePath = SavePath & "\" & file
            ' The sound plays and TipSavePath names the file only after a successful save. A save
            ' error skips both and is shown.
            My.Computer.Audio.Play(My.Application.Info.DirectoryPath & "\" & "snap.wav")
            '存文件图片
        Catch ex As Exception
            ' A failure to create the folder or to save is shown in a message box. Execution then
            ' goes on to hide the panels and dispose GetBmp.
            MsgBox(ex.Message)
        End Try
        HideAllPanel()
        ' Runs after both a successful and a failed save; showimg keeps only the clone.
        GetBmp.Dispose()
    End Sub

    ''' <summary>
    ''' The click only sets isGetBmp, and only when the main camera is open; nothing in this handler
    ''' captures an image.
    ''' </summary>
    Private Sub PictureBox拍照_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox拍照.Click
        If isOpenMainCam = True Then
            isGetBmp = True
        End If
    End Sub

    Private Sub PictureBox拍照_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox拍照.MouseEnter
        PictureBox拍照.BackColor = System.Drawing.Color.LightGreen

    End Sub

    Private Sub PictureBox拍照_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox拍照.MouseLeave
        PictureBox拍照.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Toggles on isOpenRecord. The first click sets display_status under the user's registry key
    ''' and starts NimoScreen.exe. The next click sets SaveTipType to 2 and asks the running
    ''' NimoScreen process to close.
    ''' </summary>
    Private Sub PictureBox录像_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox录像.Click
        '打开录像，调用其他exe
        If isOpenRecord = False Then
            '打开录像
            isOpenRecord = True

            ''显示捕获画面的方式 0: 叠加(overlay)
            Dim objRoot As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\GNU\XviD", True)
            ' OpenSubKey returns Nothing when the key is absent under HKEY_CURRENT_USER. The
            ' recorder is still started after the message.
            If objRoot Is Nothing Then ''''''''''''''''''''''''''''''''''''''''''''获取失败
                MsgBox("本录像依赖XviD 编码器否则不能压缩，请安装。")
            Else ''''''''''''''''''''''''''''''''''''''''''''获取成功
                ' Both branches write 0, so display_status ends up 0 whether or not it already
                ' existed.
                If objRoot.GetValue("display_status") Is Nothing Then   '''''''''如果值不存在，则创建
                    ''创建一个表示名称的键，并置空
                    objRoot.SetValue("display_status", 0)
                Else  '''''''''''''''''''''''''''''''''''''''''如果值存在，则更新
                    objRoot.SetValue("display_status", 0)
                End If
                objRoot.Close()
            End If
            Dim LuxiangStr As String
            LuxiangStr = My.Application.Info.DirectoryPath & "\" & "NimoScreen.exe"
            ' isOpenRecord is already True here, so if starting the program throws, the next click
            ' takes the closing branch.
            System.Diagnostics.Process.Start(LuxiangStr)
        Else
            SaveTipType = 2
            '关闭录像
            isOpenRecord = False
            For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
                ' A process that ends during the scan has no name any more.
                Try
                ' Only the first matching process is asked to close. CloseMainWindow sends a close
                ' request rather than ending the process, so the program may keep running until it
                ' answers.
                If p.ProcessName = "NimoScreen" Then
                    p.CloseMainWindow()
                    Exit For
                End If
                Catch ex As InvalidOperationException
                End Try
            Next

        End If
        HideAllPanel()
    End Sub

    Private Sub PictureBox录像_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox录像.MouseEnter
        PictureBox录像.BackColor = System.Drawing.Color.LightGreen

    End Sub

    Private Sub PictureBox录像_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox录像.MouseLeave
        PictureBox录像.BackColor = Color.Transparent
    End Sub

    Private Sub PictureBox最小化_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox最小化.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub PictureBox最小化_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox最小化.MouseEnter
        PictureBox最小化.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox最小化_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox最小化.MouseLeave
        PictureBox最小化.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Full screen sizes the form to the primary screen's bounds. Leaving full screen uses the
    ''' working area, which leaves out the taskbar. In both cases the form sits at 0,0, Panel1 is
    ''' centred vertically at the left edge, and Panel_Btools is centred along the bottom.
    ''' </summary>
    Private Sub PictureBox全屏_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox全屏.Click

        If isFullScreen = False Then
            isFullScreen = True
            '全屏
            Me.Height = Screen.PrimaryScreen.Bounds.Height
            Me.Width = Screen.PrimaryScreen.Bounds.Width
            Me.Top = 0
            Me.Left = 0
            ' The / operator gives a Double that is rounded when assigned to Top. A 1080-high form
            ' with a 401-high panel gives 339.5, which banker's rounding makes 340.
            Me.Panel1.Top = (Me.Height - Me.Panel1.Height) / 2
            Me.Panel1.Left = 0
            Me.Panel_Btools.Top = Me.Height - Me.Panel_Btools.Height
            Me.Panel_Btools.Left = (Me.Width - Me.Panel_Btools.Width) / 2
        Else

            isFullScreen = False
            '退出全屏
            Me.Height = Screen.PrimaryScreen.WorkingArea.Height
            Me.Width = Screen.PrimaryScreen.WorkingArea.Width
            Me.Top = 0
            Me.Left = 0
            Me.Panel1.Top = (Me.Height - Me.Panel1.Height) / 2
            Me.Panel1.Left = 0
            Me.Panel_Btools.Top = Me.Height - Me.Panel_Btools.Height
            Me.Panel_Btools.Left = (Me.Width - Me.Panel_Btools.Width) / 2
        End If

        ' The video layout is recalculated by SuitableSize only while the main camera is open.
        If isOpenMainCam = True Then
            SuitableSize()
        End If

    End Sub

    Private Sub PictureBox全屏_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox全屏.MouseEnter
        PictureBox全屏.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox全屏_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox全屏.MouseLeave
        PictureBox全屏.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Sets isClose, asks the first NimoScreen process found to close its window, then closes the
    ''' form.
    ''' </summary>
    Private Sub PictureBox退出_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox退出.Click
        isClose = True
        For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
            ' As in the recording toggle, a process that ends during the scan throws on
            ' ProcessName and is skipped.
            Try
            If p.ProcessName = "NimoScreen" Then
                p.CloseMainWindow()
                Exit For
            End If
            Catch ex As InvalidOperationException
            End Try
        Next
        Me.Close()
    End Sub

    Private Sub PictureBox退出_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox退出.MouseEnter
        PictureBox退出.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox退出_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox退出.MouseLeave
        PictureBox退出.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' While the left button drags the bar, only the label follows the value; the camera is written
    ''' once, on mouse-up.
    ''' </summary>
    Private Sub HTrackBar亮度_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HTrackBar亮度.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If HTrackBar亮度.isScroll = True Then
                ''拖动并设定某个值''


                If isOpenMainCam = True Then
                    Label亮度.Text = (HTrackBar亮度.value)

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' On release, isScroll is cleared even with no open camera. In that case the value is neither
    ''' stored nor sent. Otherwise it goes to Config.亮度值 and to CAM_ProSetA as property 0 with a
    ''' last argument of 2.
    ''' </summary>
    Private Sub HTrackBar亮度_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HTrackBar亮度.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If HTrackBar亮度.isScroll = True Then
                ''拖动并设定某个值''
                HTrackBar亮度.isScroll = False
                If isOpenMainCam = True Then
                    Config.亮度值 = HTrackBar亮度.value
                    CAM_ProSetA(0, Config.亮度值, 2)
                End If
            End If
        End If
    End Sub

    Private Sub HTrackBar对比度_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HTrackBar对比度.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If HTrackBar对比度.isScroll = True Then
                ''拖动并设定某个值''
                If isOpenMainCam = True Then
                    Label对比度.Text = (HTrackBar对比度.value)

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as brightness, using property 1 and Config.对比度值.
    ''' </summary>
    Private Sub HTrackBar对比度_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HTrackBar对比度.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If HTrackBar对比度.isScroll = True Then
                ''拖动并设定某个值''
                HTrackBar对比度.isScroll = False
                If isOpenMainCam = True Then
                    Config.对比度值 = HTrackBar对比度.value
                    CAM_ProSetA(1, Config.对比度值, 2)
                End If
            End If
        End If

    End Sub

    Private Sub HTrackBar饱和度_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HTrackBar饱和度.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If HTrackBar饱和度.isScroll = True Then
                ''拖动并设定某个值''
                If isOpenMainCam = True Then
                    Label饱和度.Text = (HTrackBar饱和度.value)

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern again, using property 2 and Config.饱和度.
    ''' </summary>
    Private Sub HTrackBar饱和度_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HTrackBar饱和度.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If HTrackBar饱和度.isScroll = True Then
                ''拖动并设定某个值''
                HTrackBar饱和度.isScroll = False
                If isOpenMainCam = True Then
                    Config.饱和度 = HTrackBar饱和度.value
                    CAM_ProSetA(2, Config.饱和度, 2)
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' The exposure bar depends on Config.是否自动曝光 instead of isOpenMainCam: with automatic exposure
    ''' on, the label stays put.
    ''' </summary>
    Private Sub HTrackBar曝光_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HTrackBar曝光.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If HTrackBar曝光.isScroll = True Then
                ''拖动并设定某个值''
                If Config.是否自动曝光 = False Then
                    Label曝光.Text = (HTrackBar曝光.value)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Exposure is written through CAM_CtlSetA as control 4 with a last argument of 0, while the
    ''' other bars use CAM_ProSetA with 2.
    ''' </summary>
    Private Sub HTrackBar曝光_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HTrackBar曝光.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If HTrackBar曝光.isScroll = True Then
                ''拖动并设定某个值''
                If Config.是否自动曝光 = False Then
                    Config.曝光值 = HTrackBar曝光.value
                    CAM_CtlSetA(4, Config.曝光值, 0)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' A form's KeyDown fires only when no child control takes the key or KeyPreview is True.
    ''' </summary>
    Private Sub ShowPiece_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                '按下Esc键退出
                Me.Close()
        End Select
    End Sub

    Private Sub Panel_Btools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel_Btools.Click
        HideAllPanel()
    End Sub

    ''' <summary>
    ''' Polls the camera count on each tick. When cameras exist and none is open, the timer is
    ''' disabled around CheckPix_OpenMainCam and enabled again afterwards, even if the open failed,
    ''' so later ticks retry.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim c As Integer = CAMAPI_CameraCount()
        If c > 0 Then
            isExistCam = True
            If isOpenMainCam = False Then
                allCamCount = c
                Timer1.Enabled = False
                CheckPix_OpenMainCam()
                Timer1.Enabled = True
            End If
            ' While a camera is open, a change in count only updates allCamCount; the device lists
            ' are not rebuilt.
            If isOpenMainCam = True Then  '判断设备变化
                If c <> allCamCount Then
                    allCamCount = c
                End If
            End If
        Else
            ' isExistCam makes the shutdown run once when the count drops to zero. Both cameras
            ' are closed and the open flags cleared, so the next nonzero count reopens the camera.
            If isExistCam = True Then
                isExistCam = False
                '关闭视频
                CloseCamera()
                CloseCamera2()
                isOpenMainCam = False
                isOpen = False
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds the device rows, picks device 0 as the main camera, chooses a format index from its
    ''' supported mode and opens it at the widest resolution for that index. With no camera it only
    ''' sets a fixed label text.
    ''' </summary>
    Public Sub CheckPix_OpenMainCam()
        Dim s As Integer = CAMAPI_CameraCount()
        Dim i As Integer
        Dim index As Integer
        Dim width As Integer
        Dim hh As Integer
        ' The array holds 2049 bytes, but only 2048 are offered to CAMAPI_CameraName, so the last
        ' byte stays NUL. GetString decodes the name up to its first NUL.
        Dim b As [Byte]() = New [Byte](2048) {}
        If s > 0 Then
            ' Rows of an earlier call (an open that failed, or cameras plugged in again) are
            ' released before the lists are built again.
            For Each old As Control In Panel设备列表.Controls.Cast(Of Control)().Concat(Panel开启辅助.Controls.Cast(Of Control)()).ToArray()
                old.Dispose()
            Next
            ' DeviceTxt holds one row per camera. SecDeviceTxt is filled only with two or more
            ' cameras and holds cameras 1 onward. With 3 cameras, DeviceTxt(0..2) get ids 0, 1 and
            ' 2, and SecDeviceTxt(0..1) get ids 1 and 2.
            ReDim DeviceTxt(s - 1)
            ' With one camera the loop is the same as the general case below, minus the second
            ' list.
            If s = 1 Then
                For i = 0 To s - 1
                    CAMAPI_CameraName(i, b, 2048)
                    Dim s1 As String = ""
                    ' Array.IndexOf finds the first zero byte, and only the bytes before it are
                    ' decoded with the GB2312 code page.
                    s1 = System.Text.Encoding.GetEncoding("gb2312").GetString(b, 0, Array.IndexOf(b, CByte(0)))
                    DeviceTxt(i) = New ImageText.ImageText
                    DeviceTxt(i).ControlType = IdControl
                    DeviceTxt(i).id = i
                    DeviceTxt(i).txt = s1
                    DeviceTxt(i).ClickEvent = New System.EventHandler(AddressOf ChangeMainDev)
                    AddHandler DeviceTxt(i).MouseEnter, AddressOf Me.Panel1_MouseEnter
                    AddHandler DeviceTxt(i).MouseLeave, AddressOf Me.Panel1_MouseLeave
                    DeviceTxt(i).Width = Panel设备列表.Width - 8
                    DeviceTxt(i).Height = 40
                    DeviceTxt(i).Left = 4
                    ' Rows are 40 pixels high below a 4-pixel margin, so row i starts at 4 + 40*i;
                    ' the third row (i=2) starts at 84.
                    DeviceTxt(i).Top = 4 + i * 40
                    Panel设备列表.Controls.Add(DeviceTxt(i))
                Next
            ElseIf s > 1 Then
                SecCamCount = s - 1
                ReDim SecDeviceTxt(SecCamCount - 1)
                For i = 0 To s - 1

                    CAMAPI_CameraName(i, b, 2048)
                    Dim s1 As String = ""
                    s1 = System.Text.Encoding.GetEncoding("gb2312").GetString(b, 0, Array.IndexOf(b, CByte(0)))
                    DeviceTxt(i) = New ImageText.ImageText
                    DeviceTxt(i).ControlType = IdControl
                    DeviceTxt(i).id = i
                    DeviceTxt(i).txt = s1
                    DeviceTxt(i).ClickEvent = New System.EventHandler(AddressOf ChangeMainDev)
                    AddHandler DeviceTxt(i).MouseEnter, AddressOf Me.Panel1_MouseEnter
                    AddHandler DeviceTxt(i).MouseLeave, AddressOf Me.Panel1_MouseLeave
                    DeviceTxt(i).Width = Panel设备列表.Width - 8
                    DeviceTxt(i).Height = 40
                    DeviceTxt(i).Left = 4
                    DeviceTxt(i).Top = 4 + i * 40
                    Panel设备列表.Controls.Add(DeviceTxt(i))
                    ' Cameras from index 1 also go into the second list, shifted by one, so camera
                    ' 1 lands in row 0 at Top 4. Clicking these rows calls ChangeSecondDev instead
                    ' of ChangeMainDev.
                    If i > 0 Then
                        SecDeviceTxt(i - 1) = New ImageText.ImageText
                        SecDeviceTxt(i - 1).ControlType = IdControl
                        SecDeviceTxt(i - 1).id = i
                        SecDeviceTxt(i - 1).txt = s1
                        SecDeviceTxt(i - 1).ClickEvent = New System.EventHandler(AddressOf ChangeSecondDev)
                        AddHandler SecDeviceTxt(i - 1).MouseEnter, AddressOf Me.Panel1_MouseEnter
                        AddHandler SecDeviceTxt(i - 1).MouseLeave, AddressOf Me.Panel1_MouseLeave
                        SecDeviceTxt(i - 1).Width = Panel开启辅助.Width - 8
                        SecDeviceTxt(i - 1).Height = 40
                        SecDeviceTxt(i - 1).Left = 4
                        SecDeviceTxt(i - 1).Top = 4 + (i - 1) * 40
                        Panel开启辅助.Controls.Add(SecDeviceTxt(i - 1))
                    End If
                Next
            End If
            ' DeviceTxt(0).id is always 0 here, so the main camera is the first device listed.
            myMainCam.id = DeviceTxt(0).id
            myMainCam.supportMode = GetCamFormat(myMainCam.id)
            ' Here index holds a format index. For mode 6, videoMode becomes
            ' 0 and the index becomes 2. A mode outside 1–7 leaves the index at 1 and videoMode
            ' unchanged.
            index = 1  ''
            ''检测并得到设置好的默认的视像模式'''''''''''
            Select Case myMainCam.supportMode
                Case 1
                    myMainCam.videoMode = 1
                    index = 1
                Case 2
                    myMainCam.videoMode = 0
                    index = 2
                Case 3
                    myMainCam.videoMode = 1
                    index = 1
                Case 4
                    myMainCam.videoMode = 0
                    index = 4
                Case 5
                    myMainCam.videoMode = 1
                    index = 1
                Case 6
                    myMainCam.videoMode = 0
                    index = 2
                Case 7
                    myMainCam.videoMode = 1
                    index = 1

            End Select
            ''''''添加分辨率'''''''
            mImgWidth = GetCamPixWidths(myMainCam.id, index)
            mImgHeight = GetCamPixHeights(myMainCam.id, index)
            ' PixelString gets one "w * h" entry per returned resolution, in the order returned.
            ' An empty width list makes mImgWidth(0) below throw, outside the Try.
            ReDim PixelString(mImgWidth.Length - 1)
            '//取最大宽度的一个对应高度,防止最大的宽度的高度不存在
            width = mImgWidth(0)
            index = 0
            For i = 0 To mImgWidth.Length - 1
                If width < mImgWidth(i) Then
                    width = mImgWidth(i)
                    index = i
                End If
            Next i
            myMainCam.maxWidth = mImgWidth(index)
            myMainCam.maxHeight = mImgHeight(index)
            ' The camera opens at this maximum; SelectePixels can change width and height later.
            myMainCam.width = myMainCam.maxWidth
            myMainCam.height = myMainCam.maxHeight
            Me.Label分辨率.Text = myMainCam.maxWidth & "*" & myMainCam.maxHeight
            '把分辨率写入PixelString
            For i = 0 To mImgWidth.Length - 1
                PixelString(i) = mImgWidth(i) & " * " & mImgHeight(i)
            Next
            '需要设置一下宽度和高度
            Try
                ' A return of 0 counts as success, and only then are the flags set, the layout
                ' fitted, the sliders set up and the first row marked checked. Any other return or
                ' an exception leaves isOpenMainCam False, so Timer1 tries again.
                hh = OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height)

                If hh = 0 Then
                    isOpenMainCam = True
                    isOpen = True
                    SuitableSize()
                    PanelSetInit()

                    DeviceTxt(0).bmp = My.Resources.checked
                End If
            Catch ex As Exception

            End Try
        Else
            ' With no camera nothing is opened, and the label shows a fixed 2592*1944.
            Me.Label分辨率.Text = "2592*1944"

        End If
    End Sub
    ''' <summary>
    ''' For brightness, contrast and saturation, reads the camera's range and default through
    ''' CAM_ProGetA (properties 0, 1 and 2) and sets each bar's limits. A stored value above 99
    ''' counts as unset: it is replaced by the camera default and not written back. A stored value
    ''' outside the range also falls back to the default, and is then sent with CAM_ProSetA.
    ''' </summary>
    Private Sub PanelSetInit()

        Dim rangeMin As Integer
        Dim rangeMax As Integer
        Dim rangeStep As Integer
        If Config.亮度值 > 99 Then
            ' ''凡是大于99的值都是没有设值的初始值''
            CAM_ProGetA(0, rangeMin, rangeMax, rangeStep, 亮度默认值, 0, 0)
            HTrackBar亮度.minValue = rangeMin
            HTrackBar亮度.maxValue = rangeMax
            Config.亮度值 = 亮度默认值
            HTrackBar亮度.setValue(Config.亮度值)
            Label亮度.Text = Config.亮度值
        Else
            ' ''进行判断，值是否在区间内''
            CAM_ProGetA(0, rangeMin, rangeMax, rangeStep, 亮度默认值, 0, 0)
            HTrackBar亮度.minValue = rangeMin
            HTrackBar亮度.maxValue = rangeMax
            ' With a range of 0 to 64, a stored 80 becomes the default, while a stored 30 is kept
            ' and sent to the camera.
            If Config.亮度值 < rangeMin Or Config.亮度值 > rangeMax Then Config.亮度值 = 亮度默认值
            '如果默认值不在区间也需要进行调整
            HTrackBar亮度.setValue(Config.亮度值)
            CAM_ProSetA(0, Config.亮度值, 2)
            Label亮度.Text = Config.亮度值
        End If

        If Config.对比度值 > 99 Then
            ' ''凡是大于99的值都是没有设值的初始值''
            ' ''进行判断，值是否在区间内''
            CAM_ProGetA(1, rangeMin, rangeMax, rangeStep, 对比默认值, 0, 0)
            HTrackBar对比度.minValue = rangeMin
            HTrackBar对比度.maxValue = rangeMax

            Config.对比度值 = 对比默认值
            HTrackBar对比度.setValue(Config.对比度值)
            Label对比度.Text = Config.对比度值
        Else
            ' ''凡是大于99的值都是没有设值的初始值''
            ' ''进行判断，值是否在区间内''
            CAM_ProGetA(1, rangeMin, rangeMax, rangeStep, 对比默认值, 0, 0)
            HTrackBar对比度.minValue = rangeMin
            HTrackBar对比度.maxValue = rangeMax
            If Config.对比度值 < rangeMin Or Config.对比度值 > rangeMax Then Config.对比度值 = 对比默认值
            CAM_ProSetA(1, Config.对比度值, 2)
            '如果默认值不在区间也需要进行调整
            HTrackBar对比度.setValue(Config.对比度值)
            Label对比度.Text = Config.对比度值
        End If


        If Config.饱和度 > 99 Then
            ' ''凡是大于99的值都是没有设值的初始值''
            ' ''进行判断，值是否在区间内''
            CAM_ProGetA(2, rangeMin, rangeMax, rangeStep, 饱和默认值, 0, 0)
            HTrackBar饱和度.minValue = rangeMin
            HTrackBar饱和度.maxValue = rangeMax

            Config.饱和度 = 饱和默认值
            HTrackBar饱和度.setValue(Config.饱和度)
            Label饱和度.Text = Config.饱和度
        Else
            ' ''凡是大于99的值都是没有设值的初始值''
            ' ''进行判断，值是否在区间内''
            CAM_ProGetA(2, rangeMin, rangeMax, rangeStep, 饱和默认值, 0, 0)
            HTrackBar饱和度.minValue = rangeMin
            HTrackBar饱和度.maxValue = rangeMax
            If Config.饱和度 < rangeMin Or Config.饱和度 > rangeMax Then Config.饱和度 = 饱和默认值
            CAM_ProSetA(2, Config.饱和度, 2)
            '如果默认值不在区间也需要进行调整
            HTrackBar饱和度.setValue(Config.饱和度)
            Label饱和度.Text = Config.饱和度
        End If
        ' Exposure is read as control 4 through CAM_CtlGetA, and its minimum and maximum go into
        ' shared fields rather than locals.
        If Config.是否自动曝光 = False Then
            If Config.曝光值 > 99 Then
                ' ''凡是大于99的值都是没有设值的初始值''
                ' ''进行判断，值是否在区间内''
                CAM_CtlGetA(4, 曝光最小值, 曝光最大值, rangeStep, 曝光默认值, 0, 0)
                HTrackBar曝光.minValue = 曝光最小值
                HTrackBar曝光.maxValue = 曝光最大值
                ' An unset exposure starts at the minimum plus 2, capped at the maximum. A range
                ' of -13 to -1 gives -11, and a range of 0 to 1 gives 1.
                Config.曝光值 = 曝光最小值 + 2
                If Config.曝光值 > 曝光最大值 Then Config.曝光值 = 曝光最大值
                HTrackBar曝光.setValue(Config.曝光值)
                CAM_CtlSetA(4, Config.曝光值, 0)
                Label曝光.Text = Config.曝光值
            Else
                ' ''凡是大于99的值都是没有设值的初始值''
                ' ''进行判断，值是否在区间内''
                CAM_CtlGetA(4, 曝光最小值, 曝光最大值, rangeStep, 曝光默认值, 0, 0)
                HTrackBar曝光.minValue = 曝光最小值
                HTrackBar曝光.maxValue = 曝光最大值
                If Config.曝光值 < 曝光最小值 Or Config.曝光值 > 曝光最大值 Then
                    Config.曝光值 = 曝光默认值
                End If
                HTrackBar曝光.setValue(Config.曝光值)
                CAM_CtlSetA(4, Config.曝光值, 0)
                Label曝光.Text = Config.曝光值
            End If
        Else
            ' With automatic exposure on, the bar shows the camera's default exposure and nothing
            ' is sent to the camera.
            CAM_CtlGetA(4, 曝光最小值, 曝光最大值, rangeStep, 曝光默认值, 0, 0)
            HTrackBar曝光.minValue = 曝光最小值
            HTrackBar曝光.maxValue = 曝光最大值
            Config.曝光值 = 曝光默认值
            HTrackBar曝光.setValue(Config.曝光值)
            Label曝光.Text = Config.曝光值
        End If


    End Sub
End Class
