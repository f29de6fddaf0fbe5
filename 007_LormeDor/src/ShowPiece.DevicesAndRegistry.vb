' Picks which camera is the main one and which is the secondary, rebuilds the two device menus to
' match, chooses a capture format and resolution for each, and opens them. It also keeps the
' picture settings, the two auto flags and the save folder under the current user's registry. The
' handlers share the DeviceTxt and SecDeviceTxt item arrays, the ids in myMainCam and SecCamId,
' and the isOpenMainCam and isOpenSecCam flags, and a handler that picks one camera rebuilds the
' other camera's menu from that state. Swapping the cameras is a four-step sequence:
' PictureBox2_Click starts TimerClose2, and each tick calls the click again to close the main
' camera, close the secondary, reopen the main on the old secondary id, then reopen the secondary.
' ConfigInit must run before SaveConfig, because the write methods open registry keys that only
' the read methods create.
Imports System.IO
Partial Public Class ShowPiece
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a click on a main-camera menu item. The number in sender is used both as an index
    ''' into DeviceTxt and as a device id, so the two must agree. It moves the check mark, rebuilds
    ''' the secondary menu without that device, and picks a format and the widest listed resolution;
    ''' it does not open the camera itself.
    ''' </summary>
    Private Sub ChangeMainDev(ByVal sender As Object, _
                ByVal e As System.EventArgs)    '主摄像头菜单是否选中
        Dim i As Integer
        Dim j As Integer
        Dim maxWidth As Integer
        Dim k As Integer
        Dim c As Integer
        Dim u As Integer
        Dim fm As Integer
        shapeState = 0
        i = CInt(sender.ToString)
        myMainCam.id = DeviceTxt(i).id
        ' Every check mark is cleared and the panel refreshed before the chosen item gets its
        ' mark, so only one main item ends up checked.
        For c = 0 To DeviceTxt.Length - 1
            DeviceTxt(c).bmp = Nothing
        Next
        Panel设备列表.Refresh()                 '刷新设备列表
        DeviceTxt(i).bmp = My.Resources.checked

        If SecCamCount > 0 Then
            j = 0

            Panel开启辅助.Controls.Clear()      '刷新副摄像头列表
            ' SecDeviceTxt is sized from SecCamCount, while the loop below fills one slot per
            ' device whose id differs from i, so SecCamCount must equal that number of devices.
            ReDim SecDeviceTxt(SecCamCount - 1)
            For c = 0 To DeviceTxt.Length - 1
                If DeviceTxt(c).id <> i Then        '如果副摄像头列表ID和主摄像头的ID相等则不创建
                    ' Each secondary item is a new control carrying the id and text of its
                    ' main-menu twin, with clicks routed to ChangeSecondDev; items stack 40 pixels
                    ' apart below a 4-pixel margin, so the third item sits at Top 84.
                    SecDeviceTxt(j) = New ImageText.ImageText
                    SecDeviceTxt(j).ControlType = IdControl
                    SecDeviceTxt(j).id = DeviceTxt(c).id
                    SecDeviceTxt(j).txt = DeviceTxt(c).txt
                    SecDeviceTxt(j).ClickEvent = AddressOf ChangeSecondDev
                    '副摄像头菜单项
                    AddHandler SecDeviceTxt(j).MouseEnter, AddressOf Panel1_MouseEnter
                    AddHandler SecDeviceTxt(j).MouseLeave, AddressOf Panel1_MouseLeave
                    SecDeviceTxt(j).Width = Panel开启辅助.Width - 8
                    SecDeviceTxt(j).Height = 40
                    SecDeviceTxt(j).Left = 4
                    SecDeviceTxt(j).Top = 4 + j * 40
                    Panel开启辅助.Controls.Add(SecDeviceTxt(j))
                    j = j + 1
                End If
            Next
            Panel开启辅助.Refresh() '刷新副摄像头菜单
            ' The rebuilt items start without a check mark, so the mark is restored only when a
            ' secondary camera is already open.
            If isOpenSecCam Then
                For c = 0 To SecDeviceTxt.Length - 1
                    If SecDeviceTxt(c).id = SecCamId Then
                        SecDeviceTxt(c).bmp = My.Resources.checked
                        Exit For
                    End If
                Next
            End If
        End If
        '先设置主摄像头为主摄像头 默认打开设备
        myMainCam.supportMode = GetCamFormat(myMainCam.id)
        fm = 1
        ' The code from GetCamFormat picks videoMode and the format passed to the resolution
        ' queries: 1, 3, 5 and 7 give mode 1 with format 1; 2 and 6 give mode 0 with format 2; 4
        ' gives mode 0 with format 4. Any other code leaves videoMode as it was and fm at 1.
        Select Case myMainCam.supportMode
            Case 1
                myMainCam.videoMode = 1
                fm = 1
            Case 2
                myMainCam.videoMode = 0
                fm = 2
            Case 3
                myMainCam.videoMode = 1
                fm = 1
            Case 4
                myMainCam.videoMode = 0
                fm = 4

            Case 5
                myMainCam.videoMode = 1
                fm = 1
            Case 6
                myMainCam.videoMode = 0
                fm = 2

            Case 7
                myMainCam.videoMode = 1
                fm = 1

        End Select


        mImgWidth = GetCamPixWidths(myMainCam.id, fm)
        mImgHeight = GetCamPixHeights(myMainCam.id, fm)
        ' PixelString gets one slot per width, filled below as text such as "1280 * 720" in the
        ' order GetCamPixWidths returned them.
        ReDim PixelString(mImgWidth.Length - 1)
        ' The scan keeps the first index holding the largest width and takes the height from that
        ' same index; widths 640, 1920, 1920 pick index 1 and its height, and the main camera is
        ' set to open at that size.
        maxWidth = mImgWidth(0)
        u = 0

        '找出主摄像头分辨率里最大的分辨率
        For k = 0 To mImgWidth.Length - 1
            If maxWidth < mImgWidth(k) Then
                maxWidth = mImgWidth(k)
                u = k
            End If
        Next

        myMainCam.maxWidth = mImgWidth(u)
        myMainCam.maxHeight = mImgHeight(u)
        myMainCam.width = myMainCam.maxWidth
        myMainCam.height = myMainCam.maxHeight
        Label分辨率.Text = myMainCam.maxWidth & "*" & myMainCam.maxHeight
        '设置主摄像头分辨率
        For k = 0 To mImgWidth.Length - 1
            PixelString(k) = mImgWidth(k) & " * " & mImgHeight(k)
        Next
        ' myMainCam now holds the id, mode and size that 打开主摄像头 passes to OpenCamera.
        Timer2切换.Enabled = True       '设置计时器启用，并且执行后续代码

    End Sub

    ''' <summary>
    ''' Me.Invoke runs 打开主摄像头 on the thread that owns the form and waits for it to finish, so this
    ''' can be called from another thread.
    ''' </summary>
    Public Sub 委托打开主摄像头()      '供主程序调用委托方法打开主摄像头
        Me.Invoke(New System.EventHandler(AddressOf 打开主摄像头))
    End Sub

    Public Sub 打开主摄像头(ByVal sender As Object, _
                ByVal e As System.EventArgs)
        Try
            ' A return of 0 counts as success. Any other value returns early, so the panels stay
            ' visible, while an exception is swallowed and HideAllPanel still runs.
            If OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height) = 0 Then
                isOpenMainCam = True
                FilePropertie.isOpen = True
                SuitableSize()  '设置适合窗口大小
            Else
                '打开失败
                Exit Sub
            End If
        Catch ex As System.Exception

        End Try
        HideAllPanel()      '隐藏所有面板
    End Sub

    ''' <summary>
    ''' Handles a click on a secondary-camera menu item, whose sender text is the device id. It
    ''' shows the centred secondary panel, moves the check mark, takes that device out of the main
    ''' menu, picks a format and a resolution under a pixel-count limit, closes any open secondary
    ''' camera, and opens the new one.
    ''' </summary>
    Private Sub ChangeSecondDev(ByVal sender As Object, _
                ByVal e As System.EventArgs)    '副摄像头菜单项目是否选中
        Dim j As Integer
        Dim index As Integer
        Dim CamWidth() As Integer
        Dim CamHeight() As Integer
        Dim k As Integer
        Dim fm As Integer
        Dim c As Integer
        Dim m As Integer
        Panel开启辅助.Visible = False
        ' The / operator gives a Double, which is rounded to Integer on assignment with banker's
        ' rounding; a form 601 high and a panel 200 high gives 200.5, which is stored as 200.
        PanelSecCam.Top = (Me.Height - PanelSecCam.Height) / 2
        PanelSecCam.Left = (Me.Width - PanelSecCam.Width) / 2
        PanelSecCam.Visible = True
        ' SecCamHaveVideo stays False until 打开副摄像头 reports a successful open.
        SecCamHaveVideo = False
        '开始设置副摄像头的首选分辨率
        SecCamId = CInt(sender.ToString)
        For m = 0 To SecDeviceTxt.Length - 1
            SecDeviceTxt(m).bmp = Nothing
        Next
        Panel开启辅助.Refresh()
        For m = 0 To SecDeviceTxt.Length - 1
            If SecDeviceTxt(m).id = SecCamId Then
                SecDeviceTxt(m).bmp = My.Resources.checked
                Exit For
            End If
        Next

        '载入分辨率
        c = 0
        ' The main menu is rebuilt from the same DeviceTxt controls, skipping the secondary device
        ' and closing the gap; with four devices and one skipped, c ends at 3 and the panel
        ' becomes 3*40+8 = 128 pixels high.
        Panel设备列表.Controls.Clear()          '刷新主摄像头菜单
        For m = 0 To DeviceTxt.Length - 1
            If DeviceTxt(m).id <> SecCamId Then     '如果摄像头ID已经是副摄像头的ID则不创建
                DeviceTxt(m).Left = 4
                DeviceTxt(m).Top = 4 + c * 40
                c = c + 1
                Panel设备列表.Controls.Add(DeviceTxt(m))
            End If
        Next
        Panel设备列表.Height = c * 40 + 8
        fm = GetCamFormat(SecCamId)     '获取格式 默认分辨率设置 先获取MJPEG 再获取YUY2支持的格式
        k = 1
        ' Same code-to-mode mapping as for the main camera, with k as the format passed to the
        ' resolution queries.
        Select Case fm
            Case 1      'yuy2
                mySecCam.videoMode = 1
                k = 1
            Case 2      'mjpeg
                mySecCam.videoMode = 0
                k = 2
            Case 3      'yuy2 + mjpeg
                mySecCam.videoMode = 1
                k = 1
            Case 4
                mySecCam.videoMode = 0
                k = 4
            Case 5
                mySecCam.videoMode = 1
                k = 1
            Case 6
                mySecCam.videoMode = 0
                k = 2
            Case 7
                mySecCam.videoMode = 1
                k = 1
        End Select
        CamWidth = GetCamPixWidths(SecCamId, k)     '获取分辨率宽度列表
        CamHeight = GetCamPixHeights(SecCamId, k)   '获取分辨率高度列表
        j = 0
        ' Takes the first listed resolution whose pixel count is under 320000, so 640x480 (307200)
        ' qualifies and 800x600 (480000) does not; if none qualifies, j stays 0 and the first
        ' entry is used.
        For index = 0 To CamWidth.Length - 1
            If CamWidth(index) * CamHeight(index) < 320000 Then      '找到第一个小于640x480的分辨率并且该长乘宽的值尽可能大
                j = index
                Exit For
            End If
        Next
        mySecCam.width = CamWidth(j)
        mySecCam.height = CamHeight(j)

        ' An open secondary camera is closed before the new one is opened.
        If isOpenSecCam Then
            '已打开副头 先关闭
            CloseCamera2()

        End If
        ' Thread.Sleep blocks the calling thread for 500 ms between the close and the reopen.
        System.Threading.Thread.Sleep(500)
        委托打开副摄像头()
    End Sub

    ''' <summary>
    ''' Same Invoke wrapper as 委托打开主摄像头; when the caller is already on the form's thread, Invoke
    ''' runs the open directly.
    ''' </summary>
    Public Sub 委托打开副摄像头()
        Me.Invoke(New System.EventHandler(AddressOf 打开副摄像头))
    End Sub

    Public Sub 打开副摄像头(ByVal sender As Object, ByVal e As System.EventArgs)
        '副摄像头已关闭
        '进行打开工作

        Dim i As Integer
        Dim m As Integer
        Dim index As Integer
        Try
            ' A return of 0 is success: the flags are set and the secondary view is sized. Any
            ' other value undoes ChangeSecondDev's menu changes: the main menu gets every device
            ' back, placed by array position, and all secondary check marks are cleared.
            i = OpenCamera2(SecCamId, mySecCam.videoMode, mySecCam.width, mySecCam.height)
            If i = 0 Then        '副摄像头正常打开 设置相关ui与标记
                isOpenSecCam = True
                SecCamHaveVideo = True
                CAM_CtlSetB(4, 0, 1)
                副头适合大小()
            Else
                isOpenSecCam = False
                Panel设备列表.Controls.Clear()      '刷新主摄像头列表
                For m = 0 To DeviceTxt.Length - 1
                    '主摄像头列表
                    DeviceTxt(m).Left = 4
                    DeviceTxt(m).Top = 4 + m * 40
                    Panel设备列表.Controls.Add(DeviceTxt(m))
                Next
                ' With three devices the restored panel is 3*40+8 = 128 pixels high.
                Panel设备列表.Height = DeviceTxt.Length * 40 + 8
                ' SecDeviceTxt is only built when SecCamCount is above zero, hence the guard.
                If SecCamCount > 0 Then
                    For index = 0 To SecDeviceTxt.Length - 1
                        SecDeviceTxt(index).bmp = Nothing

                    Next
                    Panel开启辅助.Refresh()
                End If

            End If
        Catch ex As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Must run before SaveConfig, because the two read methods create the registry keys that the
    ''' write methods open without creating.
    ''' </summary>
    Public Sub ConfigInit()         '初始化配置
        ' SavePath gets the default first so it holds a value before the registry is read.
        ' ReadSavePath replaces it with the stored path when one exists.
        Dim defaultPath As String = My.Application.Info.DirectoryPath & "\MyIMG"
        SavePath = defaultPath
        ' When no path is stored yet, ReadSavePath also creates the folder and writes this default
        ' path to the registry.
        ReadSavePath(defaultPath)     '从注册表读取保存路径
        ReadRegistry()                          '读取注册表的配置
    End Sub
    ''' <summary>
    ''' Writes the current Config values and SavePath back under the current user's keys; both
    ''' writes expect the keys that ConfigInit set up.
    ''' </summary>
    Public Sub SaveConfig()         '保存所有配置
        WriteRegistry()                         '保存配置到注册表
        WriteSavePath()                        '保存保存路径到注册表
    End Sub

    ''' <summary>
    ''' Has three outcomes: a missing key is created and filled with defaults (100 for the four
    ''' levels, both auto flags on); a key holding any values has all six read back; an empty key
    ''' gets the defaults written into it. It returns True whenever it finishes.
    ''' </summary>
    Public Function ReadRegistry() As Boolean       '从注册表读取配置
        Dim lm As Microsoft.Win32.RegistryKey
        Dim lmSub As Microsoft.Win32.RegistryKey
        lm = My.Computer.Registry.CurrentUser
        ' Passing True opens the key writable, which the SetValue calls below need.
        lmSub = lm.OpenSubKey("ljbshowconfig", True)

        If lmSub Is Nothing Then        '注册表不存在 创建默认值的配置
            lmSub = lm.CreateSubKey("ljbshowconfig")
            Config.对比度值 = 100
            Config.亮度值 = 100
            Config.饱和度 = 100
            Config.曝光值 = 100
            Config.是否自动曝光 = True
            Config.是否自动对焦 = True
            ' Numbers are stored as strings and read back with CInt, and each flag is stored as
            ' one of two fixed strings, with 是 meaning on.
            lmSub.SetValue("contrast", CStr(Config.对比度值))
            lmSub.SetValue("brightness", CStr(Config.亮度值))
            lmSub.SetValue("saturation", CStr(Config.饱和度))
            lmSub.SetValue("exposure", CStr(Config.曝光值))
            If Config.是否自动曝光 Then
                lmSub.SetValue("AutoExposure", "是")
            Else
                lmSub.SetValue("AutoExposure", "否")
            End If
            If Config.是否自动对焦 Then
                lmSub.SetValue("AutoFocus", "是")
            Else
                lmSub.SetValue("AutoFocus", "否")
            End If
            Return True
        End If

        Dim ob As Object
        ' Once any value exists, all six names are read, so the key is expected to hold the full
        ' set this class writes.
        If lmSub.ValueCount > 0 Then    '注册表存在 且有内容
            ob = lmSub.GetValue("contrast")
            Config.对比度值 = CInt(ob.ToString)
            ob = lmSub.GetValue("brightness")
            Config.亮度值 = CInt(ob.ToString)
            ob = lmSub.GetValue("saturation")
            Config.饱和度 = CInt(ob.ToString)
            ob = lmSub.GetValue("exposure")
            Config.曝光值 = CInt(ob.ToString)
            ob = lmSub.GetValue("AutoExposure")
            ' Any stored text other than 是 turns the flag off.
            If ob.ToString.Equals("是") Then
                Config.是否自动曝光 = True
            Else
                Config.是否自动曝光 = False
            End If
            ob = lmSub.GetValue("AutoFocus")
            If ob.ToString.Equals("是") Then
                Config.是否自动对焦 = True
            Else
                Config.是否自动对焦 = False
            End If

        Else                            '注册表存在 但未有内容
            ' Same defaults as the missing-key branch, written into the existing empty key.
            Config.对比度值 = 100
            Config.亮度值 = 100
            Config.饱和度 = 100
            Config.曝光值 = 100
            Config.是否自动曝光 = True
            Config.是否自动对焦 = True
            lmSub.SetValue("contrast", CStr(Config.对比度值))
            lmSub.SetValue("brightness", CStr(Config.亮度值))
            lmSub.SetValue("saturation", CStr(Config.饱和度))
            lmSub.SetValue("exposure", CStr(Config.曝光值))
            If Config.是否自动曝光 Then
                lmSub.SetValue("AutoExposure", "是")
            Else
                lmSub.SetValue("AutoExposure", "否")
            End If
            If Config.是否自动对焦 Then
                lmSub.SetValue("AutoFocus", "是")
            Else
                lmSub.SetValue("AutoFocus", "否")
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Overwrites all six values with the current Config; the key is opened, not created, so
    ''' ReadRegistry must have run first.
    ''' </summary>
    Public Function WriteRegistry() As Boolean      '保存配置到注册表
        Dim lm As Microsoft.Win32.RegistryKey
        Dim lmSub As Microsoft.Win32.RegistryKey
        lm = My.Computer.Registry.CurrentUser
        lmSub = lm.OpenSubKey("ljbshowconfig", True)
        lmSub.SetValue("contrast", CStr(Config.对比度值))
        lmSub.SetValue("brightness", CStr(Config.亮度值))
        lmSub.SetValue("saturation", CStr(Config.饱和度))
        lmSub.SetValue("exposure", CStr(Config.曝光值))
        If Config.是否自动曝光 Then
            lmSub.SetValue("AutoExposure", "是")
        Else
            lmSub.SetValue("AutoExposure", "否")
        End If
        If Config.是否自动对焦 Then
            lmSub.SetValue("AutoFocus", "是")
        Else
            lmSub.SetValue("AutoFocus", "否")
        End If
        Return True

    End Function

    ''' <summary>
    ''' savefolder is only the fallback folder: a path already stored under the key wins, even when
    ''' it differs. Whichever path is chosen ends up in SavePath, and its folder is created when Dir
    ''' finds nothing there.
    ''' </summary>
    Public Function ReadSavePath(ByVal savefolder As String) As Boolean    '从注册表读取保存路径
        Dim lm As Microsoft.Win32.RegistryKey
        Dim lmSub As Microsoft.Win32.RegistryKey
        lm = My.Computer.Registry.CurrentUser
        lmSub = lm.OpenSubKey("ljbpathconfig", True)
        If lmSub Is Nothing Then '注册表不存在 进行创建
            ' Directory.CreateDirectory leaves an existing folder untouched, so reaching it for a
            ' folder that exists changes nothing.
            If Dir(savefolder) = "" Then
                Directory.CreateDirectory(savefolder)       '创建文件夹
            End If
            SavePath = savefolder
            lmSub = lm.CreateSubKey("ljbpathconfig")
            lmSub.SetValue("savepath", SavePath)
        Else
            Dim ob As Object

            If lmSub.ValueCount > 0 Then        '目录存在且不为空

                ' The stored path replaces the default that ConfigInit put in SavePath.
                ob = lmSub.GetValue("savepath")
                SavePath = ob.ToString
                If Dir(SavePath) = "" Then
                    Directory.CreateDirectory(SavePath)
                End If
                Return True
            Else
                If Dir(savefolder) = "" Then
                    Directory.CreateDirectory(savefolder)       '创建文件夹
                End If
                SavePath = savefolder
                lmSub.SetValue("savepath", SavePath)
            End If
        End If

        Return True
    End Function

    Public Function WriteSavePath() As Boolean     '保存保存路径到注册表
        Dim lm As Microsoft.Win32.RegistryKey
        Dim lmSub As Microsoft.Win32.RegistryKey
        lm = My.Computer.Registry.CurrentUser
        ' This needs the key created by ReadSavePath. If the key is absent, lmSub is Nothing and
        ' SetValue throws.
        lmSub = lm.OpenSubKey("ljbpathconfig", True)
        lmSub.SetValue("savepath", SavePath)
        Return True
    End Function

    ''' <summary>
    ''' Drives the swap started by PictureBox2_Click. Each tick raises closeState2 and re-enters the
    ''' click handler, which acts on the new count: 1 closes the main camera, 2 the secondary, 3
    ''' runs MainToSecond_1 and 4 runs MainToSecond_2. On the fourth tick the counter returns to 0
    ''' and the timer stops, so the next click starts a fresh cycle.
    ''' </summary>
    Private Sub TimerClose2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerClose2.Tick
        closeState2 += 1    '滴答 +1
        If closeState2 = 1 Then
            PictureBox2_Click(Nothing, Nothing)
        End If
        If closeState2 = 2 Then
            PictureBox2_Click(Nothing, Nothing)
        End If
        If closeState2 = 3 Then
            PictureBox2_Click(Nothing, Nothing)
        End If
        If closeState2 = 4 Then             '滴答四次 隐藏所有菜单 
            PictureBox2_Click(Nothing, Nothing)
            closeState2 = 0
            TimerClose2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Third step of the swap: trades myMainCam.id and SecCamId, rebuilds the main menu without the
    ''' new secondary device, marks the new main item, picks its format and widest resolution, and
    ''' opens it directly with OpenCamera.
    ''' </summary>
    Private Sub MainToSecond_1()
        Dim index As Integer = 0
        Dim k As Integer
        Dim fm As Integer
        Dim m As Integer
        '开始设置副摄像头的首选分辨率
        Dim t As Integer = myMainCam.id         '转换摄像头ID
        ' The ids trade places through t; with main 0 and secondary 2, the main becomes 2 and the
        ' secondary becomes 0.
        myMainCam.id = SecCamId
        SecCamId = t
        Panel设备列表.Controls.Clear()
        For j = 0 To DeviceTxt.Length - 1
            If DeviceTxt(j).id = SecCamId Then        '如果设备是要打开的副摄像头则不创建
                Continue For
            End If
            ' Marks are cleared while the items are placed, then set again below on the item
            ' matching the new main id.
            DeviceTxt(j).bmp = Nothing
            DeviceTxt(j).Top = 4 + index * 40        '放置在列表中合适的位置
            DeviceTxt(j).Left = 4
            Panel设备列表.Controls.Add(DeviceTxt(j))    '添加到容器
            index += 1
        Next

        Panel设备列表.Refresh()     '刷新主摄像头菜单
        Panel设备列表.Height = index * 40 + 8       '更改菜单容器的高度
        For m = 0 To DeviceTxt.Length - 1         '创建主摄像头菜单项目
            If DeviceTxt(m).id = myMainCam.id Then
                DeviceTxt(m).bmp = My.Resources.checked
            Else
                DeviceTxt(m).bmp = Nothing
            End If
        Next
        '先设置主摄像头为主摄像头
        myMainCam.supportMode = GetCamFormat(myMainCam.id)
        fm = 1
        Select Case myMainCam.supportMode
            Case 1      'yuy2
                myMainCam.videoMode = 1
                fm = 1
            Case 2      'mjpeg
                myMainCam.videoMode = 0
                fm = 2
            Case 3      'yuy2 + mjpeg
                myMainCam.videoMode = 1
                fm = 1
            Case 4
                myMainCam.videoMode = 0
                fm = 4

            Case 5
                myMainCam.videoMode = 1
                fm = 1
            Case 6
                myMainCam.videoMode = 0
                fm = 2
            Case 7
                myMainCam.videoMode = 1
                fm = 1
        End Select
        mImgWidth = GetCamPixWidths(myMainCam.id, fm)
        mImgHeight = GetCamPixHeights(myMainCam.id, fm)
        ' Same widest-width scan as in ChangeMainDev, reusing k for the width and index for the
        ' position.
        k = mImgWidth(0)
        index = 0
        For m = 0 To mImgWidth.Length - 1                     '查找主摄像头分辨率最大的像素
            If k < mImgWidth(m) Then
                k = mImgWidth(m)
                index = m
            End If
        Next

        myMainCam.maxWidth = mImgWidth(index)       '设置主摄像头最大分辨率
        myMainCam.maxHeight = mImgHeight(index)
        myMainCam.width = myMainCam.maxWidth        '设置主摄像头接下来要打开的分辨率
        myMainCam.height = myMainCam.maxHeight
        Label分辨率.Text = myMainCam.maxWidth & "*" & myMainCam.maxHeight
        ReDim PixelString(mImgWidth.Length - 1)
        For m = 0 To mImgWidth.Length - 1                     '创建主摄像头分辨率文本
            PixelString(m) = mImgWidth(m) & " * " & mImgHeight(m)
        Next

        '打开主摄像头
        Try
            ' A nonzero result leaves isOpenMainCam unchanged and skips SuitableSize; exceptions
            ' are swallowed.
            m = OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height)
            If m = 0 Then
                isOpenMainCam = True
                FilePropertie.isOpen = True
                SuitableSize()
            Else
                '打开失败

                Exit Try
            End If
        Catch ex As System.Exception

        End Try


    End Sub

    ''' <summary>
    ''' Fourth step of the swap: rebuilds the secondary menu without the new main id, picks the
    ''' secondary's format and the first resolution under 320000 pixels, opens it through 委托打开副摄像头,
    ''' and hides the panels. Unlike ChangeSecondDev it closes nothing first, since step two of the
    ''' sequence already called CloseCamera2 when a secondary camera was open.
    ''' </summary>
    Private Sub MainToSecond_2()

        Dim index As Integer = 0

        Dim CamWidth() As Integer
        Dim CamHeight() As Integer
        Dim k As Integer
        Dim fm As Integer
        Dim m As Integer
        Dim ii As Integer
        Dim c As Integer
        If SecCamCount > 0 Then '检查是否有2个以上的摄像设备 有则创建菜单
            index = 0

            Panel开启辅助.Controls.Clear()      '刷新副摄像头列表
            ReDim SecDeviceTxt(SecCamCount - 1)
            For j = 0 To DeviceTxt.Length - 1
                If DeviceTxt(j).id <> myMainCam.id Then        '如果副摄像头列表ID和主摄像头的ID相等则不创建
                    SecDeviceTxt(index) = New ImageText.ImageText
                    SecDeviceTxt(index).ControlType = IdControl
                    SecDeviceTxt(index).id = DeviceTxt(j).id
                    SecDeviceTxt(index).txt = DeviceTxt(j).txt
                    SecDeviceTxt(index).ClickEvent = AddressOf ChangeSecondDev
                    '副摄像头菜单项
                    AddHandler SecDeviceTxt(index).MouseEnter, AddressOf Panel1_MouseEnter
                    AddHandler SecDeviceTxt(index).MouseLeave, AddressOf Panel1_MouseLeave
                    SecDeviceTxt(index).Width = Panel开启辅助.Width - 8
                    SecDeviceTxt(index).Height = 40
                    SecDeviceTxt(index).Left = 4
                    SecDeviceTxt(index).Top = 4 + index * 40
                    Panel开启辅助.Controls.Add(SecDeviceTxt(index))
                    index += 1
                End If
            Next
            Panel开启辅助.Refresh() '刷新副摄像头菜单
            If isOpenSecCam Then
                For c = 0 To SecDeviceTxt.Length - 1
                    If SecDeviceTxt(c).id = SecCamId Then
                        SecDeviceTxt(c).bmp = My.Resources.checked
                        Exit For
                    End If
                Next
            End If
        End If
        ' Cleared so it turns True only after 打开副摄像头 succeeds.
        SecCamHaveVideo = False

        fm = GetCamFormat(SecCamId)
        k = 1
        Select Case fm
            Case 1      'yuy2
                mySecCam.videoMode = 1
                k = 1
            Case 2      'mjpeg
                mySecCam.videoMode = 0
                k = 2
            Case 3      'yuy2 + mjpeg
                mySecCam.videoMode = 1
                k = 1
            Case 4
                mySecCam.videoMode = 0
                k = 4

            Case 5
                mySecCam.videoMode = 1
                k = 1
            Case 6
                mySecCam.videoMode = 0
                k = 2
            Case 7
                mySecCam.videoMode = 1
                k = 1
        End Select

        CamWidth = GetCamPixWidths(SecCamId, k)

        CamHeight = GetCamPixHeights(SecCamId, k)
        m = 0
        ' If no resolution qualifies, m stays 0 and the first listed resolution is used.
        For ii = 0 To CamWidth.Length - 1
            If CamWidth(ii) * CamHeight(ii) < 320000 Then
                m = ii
                Exit For
            End If
        Next
        mySecCam.width = CamWidth(m)
        mySecCam.height = CamHeight(m)
        委托打开副摄像头()
        HideAllPanel()      '隐藏所有面板
    End Sub

    ''' <summary>
    ''' Closes the secondary camera and hides its panel, then puts every device back in the main
    ''' menu by array position and clears the secondary check marks, undoing ChangeSecondDev's menu
    ''' changes.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim m As Integer
        Dim j As Integer
        PanelSecCam.Visible = False
        If isOpenSecCam Then
            CloseCamera2()              '关闭副摄像头
            isOpenSecCam = False
        End If

        Panel设备列表.Controls.Clear()      '设备列表清空
        For m = 0 To DeviceTxt.Length - 1

            DeviceTxt(m).Left = 4
            DeviceTxt(m).Top = 4 + m * 40
            Panel设备列表.Controls.Add(DeviceTxt(m))
        Next
        Panel设备列表.Height = DeviceTxt.Length * 40 + 8

        If SecCamCount > 0 Then                             '副摄像头菜单
            For j = 0 To SecDeviceTxt.Length - 1
                SecDeviceTxt(j).bmp = Nothing
            Next
            Panel开启辅助.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Each call starts TimerClose2 if it is stopped, then acts only on the current closeState2. A
    ''' user click arrives with the count at 0 and does nothing beyond starting the timer; the ticks
    ''' supply the four steps.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        If Not TimerClose2.Enabled Then
            TimerClose2.Enabled = True          '开启时钟
        End If

        If isOpenMainCam And (closeState2 = 1) Then
            CloseCamera()               '关闭主摄像头
        End If

        If isOpenSecCam And (closeState2 = 2) Then  '关闭副摄像头
            CloseCamera2()      '关闭副摄像头
        End If

        If closeState2 = 3 Then         '如果第三次click 主到副
            MainToSecond_1()
        End If

        If closeState2 = 4 Then                 '如果第四次click  副到主
            MainToSecond_2()
        End If

    End Sub

    ''' <summary>
    ''' Rotation applies only to an open secondary camera; the panel is refreshed, then 副头适合大小 runs
    ''' after the turn.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        If isOpenSecCam Then
            PanelSecCam.Refresh()
            RotateLeft2()               '逆时针旋转副头画面
            副头适合大小()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of PictureBox3_Click for the opposite direction.
    ''' </summary>
    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        If isOpenSecCam Then
            PanelSecCam.Refresh()
            RotateRight2()                      '顺时针旋转副头画面
            副头适合大小()
        End If
    End Sub

    ''' <summary>
    ''' Records the screen cursor position as the drag anchor; screen coordinates keep the anchor
    ''' valid while the title bar itself moves under the cursor.
    ''' </summary>
    Private Sub PanelSecCamTitle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelSecCamTitle.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            pTitleDown = True
            pTitle_x = System.Windows.Forms.Cursor.Position.X
            pTitle_y = System.Windows.Forms.Cursor.Position.Y
        End If
    End Sub

    ''' <summary>
    ''' Moves the panel by the cursor's travel since the last event, then resets the anchor. Top is
    ''' kept between 0 and the form height minus half the panel height. Left is kept between minus
    ''' half the panel width and the form width minus half; with a form 800 wide and a panel 300
    ''' wide, Left stays between -150 and 650. A limit that fires snaps the panel back and returns
    ''' without updating the anchor, so the next move measures from the older position.
    ''' </summary>
    Private Sub PanelSecCamTitle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelSecCamTitle.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left And pTitleDown Then
            '检查副头的高度是否小于0 超越上边界
            If PanelSecCam.Top < 0 Then
                PanelSecCam.Top = 0
                Exit Sub
            End If
            If PanelSecCam.Top > (Me.Height - CInt(PanelSecCam.Height / 2)) Then
                PanelSecCam.Top = (Me.Height - CInt(PanelSecCam.Height / 2))
                Exit Sub
            End If
            '检查副头的长度是否小于0 超越左右边界
            If PanelSecCam.Left < 0 - CInt(PanelSecCam.Width / 2) Then
                PanelSecCam.Left = 0 - CInt(PanelSecCam.Width / 2)
                Exit Sub
            End If

            If PanelSecCam.Left > Me.Width - CInt(PanelSecCam.Width / 2) Then
                PanelSecCam.Left = Me.Width - CInt(PanelSecCam.Width / 2)
                Exit Sub
            End If
            PanelSecCam.Top = PanelSecCam.Top + (System.Windows.Forms.Cursor.Position.Y - pTitle_y)
            PanelSecCam.Left = PanelSecCam.Left + (System.Windows.Forms.Cursor.Position.X - pTitle_x)
            pTitle_x = System.Windows.Forms.Cursor.Position.X
            pTitle_y = System.Windows.Forms.Cursor.Position.Y

        End If
    End Sub

    ''' <summary>
    ''' Only a left-button release ends the drag.
    ''' </summary>
    Private Sub PanelSecCamTitle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelSecCamTitle.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            pTitleDown = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the first object whose chageBackColor is set, checking 画笔对象1, 画笔对象2, 画笔对象3, 荧光笔对象,
    ''' 橡皮刷对象 and 图形对象 in that order, so that order decides when more than one is set.
    ''' </summary>
    Private Function GetObject() As pObject '获取可用的工具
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
    End Function

End Class
