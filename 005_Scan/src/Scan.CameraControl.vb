' Drives the camera side of the scan form: choosing the main and secondary cameras and their
' resolutions, opening and closing the devices through native calls, and fitting, zooming and
' rotating the preview inside Panel11. Picking a main camera runs CheckPix_ChangeMainCam, which
' checks the device PID, reads the supported formats and fills ComboBox主头分辨率. Selecting a
' resolution sets myMainCam's size and, when isComboboxchange1 is True, starts Timer2切换, whose
' ticks close the camera and then reopen it. OpenCamera stores the size in ImgWidth/ImgHeight, and
' SuitableSize, the zoom methods and the rotate methods read it together with 放大倍数, RoateCount and
' 图片起始X/Y. jiupian scales the corner points from native deskew code back to full-image values, and
' getCutParameter derives bounds, side lengths and an angle from one group of them.
Partial Public Class Scan
    Inherits System.Windows.Forms.Form

    Private Sub ComboBox副摄像头_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox副摄像头.SelectedIndexChanged

        ' The handler acts only while iscomboboxchang2 is True, so code can fill or set the list
        ' with that flag off without reopening anything.
        If iscomboboxchang2 = True Then
            If CheckBox打开副摄像头.Checked = True Then
                ' Whether or not the secondary camera box is checked, the two branches do the same
                ' thing. Picking the main camera's index is refused by restoring mySecCam.id.
                If ComboBox副摄像头.SelectedIndex = ComboBox主摄像头.SelectedIndex Then
                    ' Setting SelectedIndex raises this event again. When the restored index
                    ' differs from the main camera's, that second pass takes the Else branch with
                    ' the old id.
                    ComboBox副摄像头.SelectedIndex = mySecCam.id
                    Exit Sub
                Else
                    ' The id is stored before changeSecCam is called, so the switch happens after
                    ' mySecCam already holds the new index.
                    mySecCam.id = ComboBox副摄像头.SelectedIndex
                    changeSecCam()
                End If
            Else
                If ComboBox副摄像头.SelectedIndex = ComboBox主摄像头.SelectedIndex Then
                    ComboBox副摄像头.SelectedIndex = mySecCam.id
                    Exit Sub
                Else
                    mySecCam.id = ComboBox副摄像头.SelectedIndex
                    changeSecCam()
                End If
            End If

        End If

    End Sub

    Private Sub ComboBox副头分辨率_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox副头分辨率.SelectedIndexChanged

        If iscomboboxchang2 = True And CheckBox打开副摄像头.Checked = True Then
            ' This runs only when the secondary camera box is checked. The timer is enabled before
            ' width and height are written, but its Tick cannot run until this UI-thread handler
            ' returns, so the tick always sees the new size.
            Timer3切换.Enabled = True
            ' sImgHeight and sImgWidth are indexed in parallel with the combo items, so one index
            ' gives one resolution pair.
            mySecCam.height = sImgHeight(ComboBox副头分辨率.SelectedIndex)
            mySecCam.width = sImgWidth(ComboBox副头分辨率.SelectedIndex)
        End If

    End Sub

    '切换主摄像头-------------------
    Private Sub Timer2切换_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2切换.Tick
        ' The camera switch is spread over three ticks, and changcount must start at 0. Tick 1
        ' closes the main camera, tick 2 reopens it with myMainCam's id, mode and size, and tick 3
        ' stops the timer and resets the count.
        changcount += 1
        If changcount = 1 Then
            CloseCamera()
        ElseIf changcount = 2 Then
            Try
                ' A return of 0 from OpenCamera counts as success: the open flags are set and
                ' SuitableSize refits the preview to the new ImgWidth/ImgHeight. Any other return
                ' clears the change flags. Exceptions are swallowed, and the count still reaches 3
                ' on the next tick.
                Dim num As Integer = OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height)
                If num = 0 Then
                    isOpenMainCam = True
                    FilePropertie.isOpen = True
                    SuitableSize()
                Else
                    isChangeMainCam = False
                    isChangePix = False
                    isChangeMainCam = False
                End If
            Catch ex As Exception
            End Try
        ElseIf changcount = 3 Then
            Timer2切换.Enabled = False
            changcount = 0
        End If
    End Sub

    ''' <summary>
    ''' The method does nothing unless CAMAPI_CameraCount reports at least one camera. It accepts
    ''' the new selection only for a device whose PID matches the fixed list below. It then picks a
    ''' video mode and a format from the supported-format flags, loads the width and height lists,
    ''' records the largest size and refills the resolution list.
    ''' </summary>
    Sub CheckPix_ChangeMainCam()  '检查摄像头分辨率 
        Dim camCount As Integer = CAMAPI_CameraCount()
        If camCount > 0 Then
            Dim lastMainId As Integer = myMainCam.id
            ' The new id is set before the PID read so the chosen device is queried. lastMainId
            ' allows the rollback below.
            myMainCam.id = ComboBox主摄像头.SelectedIndex
            Dim PID(7) As Byte
            ' CAM_GetDevPID fills the 8-byte buffer, and every branch below compares all 8 bytes.
            CAM_GetDevPID(myMainCam.id, PID)
            ' The matching branches have empty bodies, so a match simply falls through to the
            ' format setup after the If.
            If PID(0) = 48 And PID(1) = 98 And PID(2) = 100 And PID(3) = 97 And PID(4) = 53 And PID(5) = 56 And PID(6) = 56 And PID(7) = 48 Then         '0bda5880
            ElseIf PID(0) = 48 And PID(1) = 49 And PID(2) = 52 And PID(3) = 53 And PID(4) = 54 And PID(5) = 51 And PID(6) = 54 And PID(7) = 54 Then     '01456366
            ElseIf PID(0) = 48 And PID(1) = 97 And PID(2) = 99 And PID(3) = 56 And PID(4) = 51 And PID(5) = 51 And PID(6) = 55 And PID(7) = 48 Then     '0ac83370
            ElseIf PID(0) = 48 And PID(1) = 57 And PID(2) = 48 And PID(3) = 99 And PID(4) = 53 And PID(5) = 54 And PID(6) = 52 And PID(7) = 48 Then     '090c5640
            ElseIf PID(0) = 48 And PID(1) = 48 And PID(2) = 48 And PID(3) = 49 And PID(4) = 48 And PID(5) = 48 And PID(6) = 48 And PID(7) = 49 Then     '00010001
            ElseIf PID(0) = 49 And PID(1) = 98 And PID(2) = 49 And PID(3) = 55 And PID(4) = 48 And PID(5) = 50 And PID(6) = 48 And PID(7) = 57 Then     '1b170209 95C0 
            ElseIf PID(0) = 49 And PID(1) = 56 And PID(2) = 55 And PID(3) = 49 And PID(4) = 48 And PID(5) = 49 And PID(6) = 52 And PID(7) = 51 Then     '18710143
            ElseIf PID(0) = 48 And PID(1) = 97 And PID(2) = 99 And PID(3) = 56 And PID(4) = 51 And PID(5) = 52 And PID(6) = 50 And PID(7) = 48 Then     '0ac83420  
            ElseIf PID(0) = 48 And PID(1) = 99 And PID(2) = 52 And PID(3) = 53 And PID(4) = 54 And PID(5) = 51 And PID(6) = 54 And PID(7) = 54 Then     '0c456366
            ElseIf PID(0) = 48 And PID(1) = 99 And PID(2) = 52 And PID(3) = 53 And PID(4) = 54 And PID(5) = 51 And PID(6) = 52 And PID(7) = 48 Then     '0c456340
            Else
                ' For an unlisted device the old id and selection are restored, and the resolution
                ' list is left as it was. Setting SelectedIndex raises the main camera combo's
                ' handler again with the old index.
                myMainCam.id = lastMainId
                ComboBox主摄像头.SelectedIndex = myMainCam.id
                Exit Sub
            End If

            myMainCam.supportMode = GetCamFormat(myMainCam.id)

            ' supportMode is an Or of the flags 1, 2 and 4. Any value with bit 1 set (1, 3, 5, 7)
            ' gives videoMode 1 and format 1. Values 2 and 6 give videoMode 0 and format 2, and 4
            ' gives videoMode 0 and format 4. For example, a device listing codes 2 and 4 yields 6
            ' and uses format 2. A value of 0 matches no Case, leaving videoMode unchanged and
            ' format at 1.
            Dim format As Integer = 1
            Select Case myMainCam.supportMode
                Case 1
                    myMainCam.videoMode = 1
                    format = 1
                Case 2
                    myMainCam.videoMode = 0
                    format = 2
                Case 3
                    myMainCam.videoMode = 1
                    format = 1
                Case 4
                    myMainCam.videoMode = 0
                    format = 4
                Case 5
                    myMainCam.videoMode = 1
                    format = 1
                Case 6
                    myMainCam.videoMode = 0
                    format = 2
                Case 7
                    myMainCam.videoMode = 1
                    format = 1
            End Select
            ' Widths and heights come from two separate enumerations filtered by the same format,
            ' so index i of each array describes the same entry.
            mImgWidth = GetCamPixWidths(myMainCam.id, format)
            mImgHeight = GetCamPixHeights(myMainCam.id, format)

            ' The comparison is strict, so among equal widths the first one found is kept. Its
            ' height is taken from the same index.
            Dim widest As Integer = mImgWidth(0)
            Dim sizeIndex As Integer = 0
            For i As Integer = 0 To mImgWidth.Length - 1
                If widest < mImgWidth(i) Then
                    widest = mImgWidth(i)
                    sizeIndex = i
                End If
            Next
            ' The working size starts at the maximum. Selecting a list entry below overwrites it
            ' through the resolution handler.
            myMainCam.maxWidth = mImgWidth(sizeIndex)
            myMainCam.maxHeight = mImgHeight(sizeIndex)
            myMainCam.width = myMainCam.maxWidth
            myMainCam.height = myMainCam.maxHeight

            ComboBox主头分辨率.Items.Clear()

            ' The width-800 search sets sizeIndex, but both branches then search for 1024. The
            ' default entry is therefore the first 1024-wide entry if one exists, otherwise the
            ' first 800-wide entry, otherwise the widest entry.
            For i As Integer = 0 To mImgWidth.Length - 1
                If mImgWidth(i) = 800 Then
                    sizeIndex = i
                    Exit For
                End If
            Next

            ' In this branch an extra item is inserted at position 0, which shifts every list
            ' index by one. That is why the selection below adds 1 and the resolution handler
            ' subtracts 1.
            If myMainCam.maxWidth = 3264 Then   '由于演示机特殊像素特殊处理
                ComboBox主头分辨率.Items.Add(3672 & "*" & 2856)
                For i As Integer = 0 To mImgWidth.Length - 1
                    ComboBox主头分辨率.Items.Add(mImgWidth(i) & "*" & mImgHeight(i))
                Next

                For i As Integer = 0 To mImgWidth.Length - 1
                    If mImgWidth(i) = 1024 Then
                        sizeIndex = i
                        Exit For
                    End If
                Next
                ' Setting SelectedIndex raises ComboBox主头分辨率_SelectedIndexChanged, which writes
                ' myMainCam.width/height and, when isComboboxchange1 is True, starts the Timer2切换
                ' reopen.
                ComboBox主头分辨率.SelectedIndex = sizeIndex + 1
            Else
                For i As Integer = 0 To mImgWidth.Length - 1
                    ComboBox主头分辨率.Items.Add(mImgWidth(i) & "*" & mImgHeight(i))
                Next

                For i As Integer = 0 To mImgWidth.Length - 1
                    If mImgWidth(i) = 1024 Then
                        sizeIndex = i
                        Exit For
                    End If
                Next
                ComboBox主头分辨率.SelectedIndex = sizeIndex
            End If

        End If

    End Sub

    '---
    Sub 委托打开主摄像头()
        ' Me.Invoke runs 打开主摄像头 synchronously on the form's UI thread, so a worker thread can call
        ' this and blocks until the open finishes.
        Me.Invoke(New EventHandler(AddressOf 打开主摄像头))
    End Sub

    Sub 打开主摄像头(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            ' This is the same open-and-flag logic as tick 2 of Timer2切换, without the close step.
            Dim num As Integer = OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height)
            If num = 0 Then
                isOpenMainCam = True
                FilePropertie.isOpen = True
                SuitableSize()
            Else
                isChangeMainCam = False
                isChangePix = False
                isChangeMainCam = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ComboBox主摄像头_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox主摄像头.SelectedIndexChanged
        ' With the secondary camera open, choosing its index is refused and reselecting the
        ' current main id is ignored. With it closed, every accepted change, including the current
        ' id, reruns CheckPix_ChangeMainCam.
        If isComboboxchange1 Then
            If isOpenSecCam Then  '副摄像头是打开的
                If ComboBox主摄像头.SelectedIndex = ComboBox副摄像头.SelectedIndex Then
                    ' Restoring the index raises this handler again. The second pass then matches
                    ' myMainCam.id and exits.
                    ComboBox主摄像头.SelectedIndex = myMainCam.id
                    Exit Sub
                ElseIf ComboBox主摄像头.SelectedIndex = myMainCam.id Then
                    Exit Sub
                Else
                    CheckPix_ChangeMainCam()
                End If
            Else   '副摄像头没打开
                CheckPix_ChangeMainCam()
            End If

        End If
        ' Focus returns to Panel2 whether or not the change was accepted.
        Panel2.Focus()

    End Sub

    Private Sub ComboBox主头分辨率_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox主头分辨率.SelectedIndexChanged
        ' pSelecteIndex stores the raw list index, which includes the one-place shift when the
        ' extra item is present.
        pSelecteIndex = ComboBox主头分辨率.SelectedIndex
        If myMainCam.maxWidth = 3264 Then    '由于演示机特殊像素特殊处理
            ' In the shifted list, entry 0 sets 3264*2448, and entry k maps to mImgWidth(k - 1)
            ' and mImgHeight(k - 1).
            If ComboBox主头分辨率.SelectedIndex = 0 Then
                myMainCam.width = 3264
                myMainCam.height = 2448
            Else
                myMainCam.width = mImgWidth(ComboBox主头分辨率.SelectedIndex - 1)
                myMainCam.height = mImgHeight(ComboBox主头分辨率.SelectedIndex - 1)
            End If
        Else
            myMainCam.width = mImgWidth(ComboBox主头分辨率.SelectedIndex)
            myMainCam.height = mImgHeight(ComboBox主头分辨率.SelectedIndex)
        End If
        ' 裁边间隔 is the sampling step later passed to jiupian. For example, 640*480 = 307200 gives
        ' 4, and 800*600 = 480000 gives 8.
        If myMainCam.width * myMainCam.height <= 320000 Then
            裁边间隔 = 4
        Else
            裁边间隔 = 8
        End If
        ' The reopen timer starts only when isComboboxchange1 is True. Otherwise the selection
        ' just records the size.
        If isComboboxchange1 Then
            Timer2切换.Enabled = True
        End If

        ' goflag2 stays False while Panel10's size and position are recalculated and becomes True
        ' afterwards.
        goflag2 = False
        ' scale is the larger of the main image's height and width ratios to Panel11, the factor
        ' that fits the whole main image. Panel10 gets the secondary size divided by the same
        ' factor. For example, a 1600*1200 main image in an 800*500 panel gives ratios 2.4 and
        ' 2.0, so scale is 2.4, and a 640*480 secondary becomes about 267*200.
        Dim scale As Double = myMainCam.height / Panel11.Height
        Dim widthScale As Double = myMainCam.width / Panel11.Width
        If scale < widthScale Then
            scale = widthScale
        End If
        Panel10.Width = mySecCam.width / scale
        Panel10.Height = mySecCam.height / scale

        ' Panel10 is clamped to 10 pixels less than Panel11, width first and then height, keeping
        ' the secondary camera's aspect ratio.
        If Panel10.Width >= Panel11.Width Then
            Panel10.Width = Panel11.Width - 10
            Panel10.Height = Panel10.Width * mySecCam.height / mySecCam.width
        End If
        If Panel10.Height >= Panel11.Height Then
            Panel10.Height = Panel11.Height - 10
            Panel10.Width = Panel10.Height * mySecCam.width / mySecCam.height
        End If
        ' Panel10 is pushed back inside Panel11's right and bottom edges. Config.secCamLeft/Top
        ' are updated as well, but Panel10.Left and Top are set only when a clamp happens.
        If Config.secCamLeft + Panel10.Width > Panel11.Left + Panel11.Width Then
            Config.secCamLeft = Panel11.Left + Panel11.Width - Panel10.Width
            Panel10.Left = Config.secCamLeft
        End If
        If Config.secCamTop + Panel10.Height > Panel11.Top + Panel11.Height Then
            Config.secCamTop = Panel11.Top + Panel11.Height - Panel10.Height
            Panel10.Top = Config.secCamTop
        End If
        goflag2 = True
        Panel2.Focus()
    End Sub

    Private Sub CheckBox打水印_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox打水印.CheckedChanged
        myMainCam.isWaterMark = CheckBox打水印.Checked
    End Sub

    Private Sub CheckBox自动纠偏_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox自动纠偏.CheckedChanged
        ' The two radio buttons are enabled only while deskew is on, and Config.是否纠偏 follows the
        ' check box.
        If CheckBox自动纠偏.Checked Then
            myMainCam.isJiuPian = True
            Config.是否纠偏 = True
            RadioButton单图.Enabled = True
            RadioButton多图.Enabled = True
        Else
            myMainCam.isJiuPian = False
            Config.是否纠偏 = False
            RadioButton单图.Enabled = False
            RadioButton多图.Enabled = False
        End If
    End Sub

    Private Sub Button配水印_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button配水印.Click
        WaterMark.Show()
    End Sub

    Private Sub TrackBar图像质量_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar图像质量.Scroll
        ' This runs only on Scroll, so changing Value from code updates neither Config.图像质量 nor
        ' the label.
        Config.图像质量 = TrackBar图像质量.Value
        Label图像质量.Text = TrackBar图像质量.Value & "%"
    End Sub

    ''' <summary>
    ''' bm_All and gr_All are sized from Panel11 as it is at the time of this call. 放大倍数 starts at
    ''' 10 and the rotation count at 0.
    ''' </summary>
    Private Sub CamControl_Load()
        放大倍数 = 10
        bm_All = New Bitmap(Panel11.Width, Panel11.Height)
        gr_All = Graphics.FromImage(bm_All)
        RoateCount = 0
    End Sub

    Private Function GetCamCount() As Integer
        Return CAM_GetDevCount()
    End Function
    Private Function GetCamFormat(ByVal id As Integer) As Integer
        Dim formatCount As Integer, i As Integer
        Dim formatinfo(1023) As Byte
        Dim formats(1023) As Integer
        ' CAM_EnumFormat fills formats with triples and returns the number of triples, so the loop
        ' bound is formatCount * 3 - 1.
        formatCount = CAM_EnumFormat(id, formats, formatinfo)

        Dim formatnum As Integer = 0
        Dim temp As Integer = 0
        ' formats holds triples (format code, width, height), formatCount of them. The codes are
        ' flags (1, 2, 4) joined with Or, so codes 1,1,2,2 give 3, and so do 1,2,1,2.
        For i = 0 To formatCount * 3 - 1 Step 3
            If formats(i) <> temp Then
                formatnum = formatnum Or formats(i)
                temp = formats(i)
            End If
        Next
        ' The result is 0 when no formats are listed, which matches no Case in
        ' CheckPix_ChangeMainCam.
        Return formatnum
    End Function

    Private Function GetCamPixWidths(ByVal id As Integer, ByVal format As Integer) As Integer()
        Dim formatCount As Integer, i As Integer, count, n As Integer
        Dim DevNames(1023) As Byte
        Dim formats(1023) As Integer
        formatCount = CAM_EnumFormat(id, formats, DevNames)

        count = 0
        ' The first pass counts the matching triples so the array can be sized exactly. The second
        ' pass copies each width from offset +1. With no matches, PixW(count - 1) is PixW(-1), an
        ' empty array.
        For i = 0 To formatCount * 3 - 1 Step 3
            If formats(i) = format Then
                count += 1
            End If
        Next
        Dim PixW(count - 1) As Integer
        n = 0
        For i = 0 To formatCount * 3 - 1 Step 3
            If formats(i) = format Then
                PixW(n) = formats(i + 1)
                n += 1
            End If
        Next
        Return PixW
    End Function

    Private Function GetCamPixHeights(ByVal id As Integer, ByVal format As Integer) As Integer()
        Dim formatCount As Integer, i As Integer, count, n As Integer
        Dim DevNames(1023) As Byte
        Dim formats(1023) As Integer
        formatCount = CAM_EnumFormat(id, formats, DevNames)

        count = 0
        For i = 0 To formatCount * 3 - 1 Step 3
            If formats(i) = format Then
                count += 1
            End If
        Next
        ' This mirrors GetCamPixWidths but reads each height from offset +2. Both functions use
        ' the same filter, so their arrays line up by index.
        Dim PixH(count - 1) As Integer
        n = 0
        For i = 0 To formatCount * 3 - 1 Step 3
            If formats(i) = format Then
                PixH(n) = formats(i + 2)
                n += 1
            End If
        Next
        Return PixH
    End Function

    Private Sub SuitableSize()
        '获取图片合适的大小
        If RoateCount = 0 Or RoateCount = 2 Then
            If ImgWidth < Panel11.Width And ImgHeight < Panel11.Height Then
                放大倍数 = 100
                图片起始X = -(Panel11.Width - ImgWidth) / 2
                图片起始Y = -(Panel11.Height - ImgHeight) / 2
            ElseIf ImgWidth / ImgHeight < Panel11.Width / Panel11.Height Then
                放大倍数 = (Panel11.Height * 100) / ImgHeight
                图片起始X = -(Panel11.Width - Panel11.Height * (ImgWidth / ImgHeight)) / 2
                图片起始Y = 0
            Else
                放大倍数 = (Panel11.Width * 100) / ImgWidth
                图片起始X = 0
                图片起始Y = -(Panel11.Height - Panel11.Width * (ImgHeight / ImgWidth)) / 2
            End If

        ElseIf RoateCount = 1 Or RoateCount = 3 Then
            ' At 90 or 270 degrees the same three cases run with width and height swapped.
            Dim temp1 As Integer = ImgHeight
            Dim temp2 As Integer = ImgWidth
            If temp1 < Panel11.Width And temp2 < Panel11.Height Then
                放大倍数 = 100
                图片起始X = -(Panel11.Width - temp1) / 2
                图片起始Y = -(Panel11.Height - temp2) / 2
            ElseIf temp1 / temp2 < Panel11.Width / Panel11.Height Then
                放大倍数 = (Panel11.Height * 100) / temp2
                图片起始X = -(Panel11.Width - Panel11.Height * (temp1 / temp2)) / 2
                图片起始Y = 0
            Else
                放大倍数 = (Panel11.Width * 100) / temp1
                图片起始X = 0
                图片起始Y = -(Panel11.Height - Panel11.Width * (temp2 / temp1)) / 2
            End If
        End If
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()
    End Sub

    Private Sub RealitySize()
        '实际大小
        Dim t1, t2, temp1, temp2 As Integer
        ' The offset is half the image's excess over the panel at 100%. For example, a 2048-wide
        ' image in an 800-wide panel gives 图片起始X = 624. Dividing by 放大倍数/100 changes nothing at
        ' 100.
        t1 = ImgWidth * 放大倍数 / 100
        temp1 = ImgHeight * 放大倍数 / 100
        放大倍数 = 100
        temp2 = ImgWidth * 放大倍数 / 100
        t2 = ImgHeight * 放大倍数 / 100
        临时文字 = 100 & "%"
        临时文字时间 = GetTickCount()
        图片起始X = (temp2 - Panel11.Width) / 2
        图片起始Y = (t2 - Panel11.Height) / 2
        图片起始X = (图片起始X * 100) / 放大倍数
        图片起始Y = (图片起始Y * 100) / 放大倍数
    End Sub

    Private Sub ZoomOut()
        '缩小
        Dim ImgW, ImgH As Integer
        ' At 90 or 270 degrees, ImgW and ImgH are swapped so that the panel comparisons below use
        ' the rotated size.
        If RoateCount = 0 Or RoateCount = 2 Then
            ImgW = ImgWidth
            ImgH = ImgHeight
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            ImgW = ImgHeight
            ImgH = ImgWidth
        End If
        放大倍数 -= 10
        ' A step below 10 is undone, so the zoom stays at 10 or more. At 10, for example, it goes
        ' to 0 and then back to 10.
        If 放大倍数 < 10 Then
            放大倍数 += 10
        End If

        Dim temph As Integer = ImgW * 放大倍数 / 100
        Dim tempw As Integer = ImgH * 放大倍数 / 100
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()
        ' temph is the scaled ImgW and tempw the scaled ImgH. An axis that overflows the panel
        ' gets half its excess divided by 放大倍数/100. For example, a 2000-wide image at 50% gives
        ' 1000, then (1000 - 800)/2 = 100, then 100*100/50 = 200. If neither axis overflows, both
        ' offsets are the unscaled negative half-gap.
        If temph >= Panel11.Width Or tempw >= Panel11.Height Then
            图片起始X = (temph - Panel11.Width) / 2
            图片起始Y = (tempw - Panel11.Height) / 2
            If temph >= Panel11.Width Then
                图片起始X = (图片起始X * 100) / 放大倍数
            End If
            If tempw >= Panel11.Height Then
                图片起始Y = (图片起始Y * 100) / 放大倍数
            End If
        Else
            图片起始X = (temph - Panel11.Width) / 2
            图片起始Y = (tempw - Panel11.Height) / 2
        End If
    End Sub

    Private Sub ZoomIn()
        '放大
        Dim ImgW, ImgH As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            ImgW = ImgWidth
            ImgH = ImgHeight
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            ImgW = ImgHeight
            ImgH = ImgWidth
        End If
        放大倍数 += 10
        ' A step above 400 is undone, so ZoomIn caps the zoom at 400. Otherwise the offset rules
        ' match ZoomOut.
        If 放大倍数 > 400 Then
            放大倍数 -= 10
        End If

        Dim temph As Integer = ImgW * 放大倍数 / 100
        Dim tempw As Integer = ImgH * 放大倍数 / 100
        临时文字 = 放大倍数 & "%"
        临时文字时间 = GetTickCount()
        If temph >= Panel11.Width Or tempw >= Panel11.Height Then
            图片起始X = (temph - Panel11.Width) / 2
            图片起始Y = (tempw - Panel11.Height) / 2
            If temph >= Panel11.Width Then
                图片起始X = (图片起始X * 100) / 放大倍数
            End If
            If tempw >= Panel11.Height Then
                图片起始Y = (图片起始Y * 100) / 放大倍数
            End If
        Else
            图片起始X = (temph - Panel11.Width) / 2
            图片起始Y = (tempw - Panel11.Height) / 2
        End If
    End Sub

    Private Sub RotateRight()
        '向右旋转        
        RoateCount += 1
        ' RoateCount cycles 0, 1, 2, 3, 0, and 翻转角度 is set to 90 times the count.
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
        Dim ImgW, ImgH, ImgX, ImgY As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            ImgW = ImgWidth * 放大倍数 / 100
            ImgH = ImgHeight * 放大倍数 / 100
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            ImgW = ImgHeight * 放大倍数 / 100
            ImgH = ImgWidth * 放大倍数 / 100
        End If
        ' Together, the two steps shift 图片起始X by (ImgW - ImgH)/2 and 图片起始Y by (ImgH - ImgW)/2,
        ' using the scaled size after the turn. For example, a 1000*600 image at 100% turned to
        ' count 1 has ImgW 600 and ImgH 1000, so X moves by -200 and Y by +200. CInt rounds halves
        ' to even.
        ImgY = 图片起始X - CInt(ImgH / 2)
        ImgX = 图片起始Y - CInt(ImgW / 2)

        图片起始X = ImgY + CInt(ImgW / 2)
        图片起始Y = ImgX + CInt(ImgH / 2)
    End Sub

    Private Sub RotateLeft()
        '向左旋转
        RoateCount -= 1
        ' Turning left steps the count down, wrapping 0 to 3.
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

        Dim ImgW, ImgH, ImgX, ImgY As Integer
        If RoateCount = 0 Or RoateCount = 2 Then
            ImgW = ImgWidth * 放大倍数 / 100
            ImgH = ImgHeight * 放大倍数 / 100
        End If
        If RoateCount = 1 Or RoateCount = 3 Then
            ImgW = ImgHeight * 放大倍数 / 100
            ImgH = ImgWidth * 放大倍数 / 100
        End If
        ' This is the same offset shift as RotateRight, applied after the count steps down instead
        ' of up.
        ImgY = 图片起始X - CInt(ImgH / 2)
        ImgX = 图片起始Y - CInt(ImgW / 2)

        图片起始X = ImgY + CInt(ImgW / 2)
        图片起始Y = ImgX + CInt(ImgH / 2)
    End Sub

    '拍照
    Sub TakePhoto()
        ' Each of these three wrappers uses Me.Invoke to run its handler synchronously on the UI
        ' thread, so it can be called from another thread.
        Me.Invoke(New EventHandler(AddressOf 主摄像头拍照))
    End Sub
    Sub SecCamTakePhoto()
        Me.Invoke(New EventHandler(AddressOf 副摄像头拍照))
    End Sub
    Sub CutBitmap()
        Me.Invoke(New EventHandler(AddressOf 定位裁切))
    End Sub
    Sub 主摄像头拍照(ByVal sender As System.Object, ByVal e As System.EventArgs)
        拍照()
    End Sub
    Sub 副摄像头拍照(ByVal sender As System.Object, ByVal e As System.EventArgs)
        副头拍照()
    End Sub
    Sub 定位裁切(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AreaTakePhoto()
    End Sub

    Private Sub CloseCamera()
        CloseDeviceA()
    End Sub
    Private Sub CloseCamera2()
        CloseDeviceB()
    End Sub

    Private Function OpenCamera(ByVal id As Integer, ByVal format As Integer, ByVal w As Integer, ByVal h As Integer) As Integer
        ImgWidth = w
        ImgHeight = h
        ' iScans depends on the pixel count. Above 3145728 and up to 5054400 it is 100, and from
        ' 786432 to 3145728 it is 150. Any other size keeps the previous value. For example,
        ' 2592*1944 = 5038848 gives 100, and 1024*768 gives 150.
        If ImgWidth * ImgHeight > 3145728 And ImgWidth * ImgHeight <= 5054400 Then   '3M-5M
            iScans = 100
        End If
        If ImgWidth * ImgHeight >= 786432 And ImgWidth * ImgHeight <= 3145728 Then   '0.75M-3M
            iScans = 150
        End If
        ' GetBmp and mainBuf are resized for each open at 3 bytes per pixel. The callback delegate
        ' is kept in a field so it stays reachable while previewDeviceA's native side holds it.
        GetBmp = New Bitmap(ImgWidth, ImgHeight)
        ReDim mainBuf(ImgHeight * ImgWidth * 3)
        callback = New CamCallFunc(AddressOf callback_do)
        bufo = getbuf(ImgWidth * ImgHeight * 3 - 1)
        ' The mode passed to previewDeviceA is myMainCam.videoMode, and the function returns the
        ' native result that callers test for 0.
        Return previewDeviceA(id, myMainCam.videoMode, ImgWidth, ImgHeight, callback)
    End Function
    Private Function OpenCamera2(ByVal id As Integer, ByVal format As Integer, ByVal w As Integer, ByVal h As Integer) As Integer
        callback2 = New CamCallFunc(AddressOf callback_do2)
        bufo2 = getbuf2(w * h * 3)
        ' The device id and mode come from mySecCam, while w and h size both the buffer and the
        ' preview.
        Return previewDeviceB(mySecCam.id, mySecCam.videoMode, w, h, callback2)
    End Function

    Private Sub jiupian(ByVal ptr As IntPtr, ByVal w As Integer, ByVal h As Integer)
        ' The temporary buffer holds an image downsampled by 裁边间隔 in each direction, at 3 bytes
        ' per pixel.
        ReDim jiupian_buf_tmp(w * h / 裁边间隔 / 裁边间隔 * 3)
        ' On success (Ret = 0) return_val2 holds 10 groups of 4 values in downsampled units. Each
        ' even-offset value is scaled by 裁边間隔 and mirrored from w, and each odd-offset value is
        ' only scaled. For example, with step 8 and w 1600, the values 50 and 30 become 1200 and
        ' 240.
        Dim Ret As Integer = jiupian5_sub(ptr, jiupian_buf_tmp, return_val2, w, h, 裁边间隔, 10, 50, 40, 20)
        If Ret = 0 Then
            For i = 0 To 9
                return_val(i * 4) = w - (return_val2(i * 4) * 裁边间隔)
                return_val(i * 4 + 1) = return_val2(i * 4 + 1) * 裁边间隔
                return_val(i * 4 + 2) = w - (return_val2(i * 4 + 2) * 裁边间隔)
                return_val(i * 4 + 3) = return_val2(i * 4 + 3) * 裁边间隔
            Next
            ' wiseShootCorners receives only the first two groups (8 values), using the same
            ' transform.
            If isWiseShoot Then
                For i = 0 To 1
                    wiseShootCorners(i * 4) = w - (return_val2(i * 4) * 裁边间隔)
                    wiseShootCorners(i * 4 + 1) = return_val2(i * 4 + 1) * 裁边间隔
                    wiseShootCorners(i * 4 + 2) = w - (return_val2(i * 4 + 2) * 裁边间隔)
                    wiseShootCorners(i * 4 + 3) = return_val2(i * 4 + 3) * 裁边间隔
                Next
            End If


            ' pVal takes all 40 converted values when either flag is set. When both are set, it is
            ' simply copied twice.
            If isGetBmp Then
                For i = 0 To 39
                    pVal(i) = return_val(i)
                Next
            End If
            If isWiseShoot Then
                For i = 0 To 39
                    pVal(i) = return_val(i)
                Next
            End If
        Else
            ' On failure, both point arrays and the four bounds are zeroed, so readers see zeros
            ' rather than the previous frame's points.
            For i = 0 To 39
                return_val2(i) = 0
                return_val(i) = 0
            Next
            x_max = 0
            x_min = 0
            y_max = 0
            y_min = 0
        End If
    End Sub

    Private Sub getCutParameter(ByVal buf() As Integer, ByVal num As Integer)
        Dim I, temp1, temp2, temp3 As Integer
        Dim id As Integer
        ' Group num (1 to 5) starts at offset (num - 1)*8 in buf. Any other num leaves id at 0,
        ' the first group.
        If num = 1 Then
            id = 0
        End If
        If num = 2 Then
            id = 8
        End If
        If num = 3 Then
            id = 16
        End If
        If num = 4 Then
            id = 24
        End If
        If num = 5 Then
            id = 32
        End If
        temp1 = buf(0 + id)
        ' Even offsets of the group give x_min/x_max and odd offsets give y_min/y_max. The first
        ' comparison is with the starting element itself, so each bound is always written.
        For I = 0 + id To 7 + id Step 2
            If temp1 >= buf(I) Then
                temp1 = buf(I)
                x_min = temp1
            End If
        Next
        temp1 = buf(0 + id)
        For I = 0 + id To 7 + id Step 2
            If temp1 <= buf(I) Then
                temp1 = buf(I)
                x_max = temp1
            End If
        Next

        temp1 = buf(1 + id)
        For I = 1 + id To 7 + id Step 2
            If temp1 >= buf(I) Then
                temp1 = buf(I)
                y_min = temp1
            End If
        Next
        temp1 = buf(1 + id)
        For I = 1 + id To 7 + id Step 2
            If temp1 <= buf(I) Then
                temp1 = buf(I)
                y_max = temp1
            End If
        Next

        ' The angle comes from the first two points of the group and is converted with 3.14, so it
        ' lies near -90 to 90. If temp3 is 0 with temp2 nonzero, Atan of an infinite quotient
        ' gives about 90.05, which takes the above-45 branch.
        temp2 = buf(1 + id) - buf(3 + id)
        temp3 = buf(2 + id) - buf(0 + id)
        角度 = Math.Atan(temp2 / temp3)
        角度 = 角度 * 180 / 3.14
        ' The side lengths are measured from pVal, not buf. Above 45 degrees, the edge from point
        ' 0 to point 1 is taken as the height, otherwise as the width. For example, offsets of 300
        ' and 400 give a length of 500.
        If 角度 > 45 Then
            last_h = Math.Sqrt((Math.Abs(pVal(3 + id) - pVal(1 + id)) ^ 2) + (Math.Abs(pVal(2 + id) - pVal(0 + id)) ^ 2))
            last_w = Math.Sqrt((Math.Abs(pVal(7 + id) - pVal(1 + id)) ^ 2) + (Math.Abs(pVal(6 + id) - pVal(0 + id)) ^ 2))
        Else
            last_w = Math.Sqrt((Math.Abs(pVal(3 + id) - pVal(1 + id)) ^ 2) + (Math.Abs(pVal(2 + id) - pVal(0 + id)) ^ 2))
            last_h = Math.Sqrt((Math.Abs(pVal(7 + id) - pVal(1 + id)) ^ 2) + (Math.Abs(pVal(6 + id) - pVal(0 + id)) ^ 2))
        End If
        ' Angles above 45 are moved into the 315 to 360 range. For example, 60 becomes 330.
        If 角度 > 45 Then
            角度 += 270
        End If
    End Sub

End Class
