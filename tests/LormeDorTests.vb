''' Tests of 007 LormeDor: the form ShowPiece shown and driven as the program joins it (toolbar
''' events raised on its controls, timers running, frames from the camera stand-in).
Public Class LormeDorTests
    ''' <summary>
    ''' Instance members of either visibility, so the helpers reach both the form's private fields
    ''' and the properties that VB generates for WithEvents controls and timers.
    ''' </summary>
    Private Const Flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
    ''' <summary>
    ''' Set by each Start call to a new folder, which is also written to the registry as the save
    ''' path. Pictures and the assertions on SavePath read it, so it refers to the form from the
    ''' most recent Start.
    ''' </summary>
    Private SaveDir As String

    ''' A private field, or a WithEvents control or timer, of o.
    Private Shared Function Fld(ByVal o As Object, ByVal name As String) As Object
        Dim fi = o.GetType().GetField(name, Flags)
        ' A WithEvents member is exposed as a property, so the property is read when no field of
        ' that name exists. A name that is neither field nor property leaves GetProperty returning
        ' Nothing, and the call fails.
        If fi Is Nothing Then Return o.GetType().GetProperty(name, Flags).GetValue(o)
        Return fi.GetValue(o)
    End Function

    ''' <summary>
    ''' Controls are WithEvents members and are read through their property. The result is cast to
    ''' Control, so a non-control member fails here.
    ''' </summary>
    Private Shared Function Ctl(ByVal f As Object, ByVal name As String) As Control
        Return CType(f.GetType().GetProperty(name, Flags).GetValue(f), Control)
    End Function

    ''' Raises an event of a control the way the window system does, e.g. OnClick.
    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        ' Looks up the protected On... method whose single parameter is exactly the runtime type
        ' of e, so a MouseEventArgs selects OnMouseDown(MouseEventArgs). Invoking it fires the
        ' handlers the form joined to that event with no window message involved.
        c.GetType().GetMethod(method, Flags, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Private Shared Sub Click(ByVal f As Object, ByVal name As String)
        ' The handlers receive EventArgs.Empty, so a click carries no position or button.
        Raise(Ctl(f, name), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Turns the message loop so timers and queued calls run on the test thread, checking done
    ''' every 10 ms. It returns True as soon as done holds. A condition that is always False turns
    ''' it into a wait of ms milliseconds that still handles messages.
    ''' </summary>
    Private Shared Function Pump(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 8000) As Boolean
        Dim t = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If done() Then Return True
            Threading.Thread.Sleep(10)
        Loop While t.ElapsedMilliseconds < ms
        ' Checks once more after the deadline, so a condition met during the last sleep still
        ' counts.
        Return done()
    End Function

    Private Shared Function Mouse(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        ' Left button, one click, no wheel delta. The x and y are client coordinates of the
        ' control that receives the event.
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    ''' Shows ShowPiece with a fresh save folder (and unless kept, no saved camera settings) and
    ''' waits for Timer1 to open the main camera.
    Private Function Start(Optional ByVal keepSettings As Boolean = False) As LormeDor.ShowPiece
        ' DeleteSubKeyTree with False does not throw when the key is absent, so the first run and
        ' later runs start alike.
        If Not keepSettings Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("ljbshowconfig", False)
        SaveDir = Helpers.NewFolder()
        ' Written before the form is created. The first test checks that SavePath then equals
        ' SaveDir.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("ljbpathconfig").SetValue("savepath", SaveDir)
        Dim f As New LormeDor.ShowPiece
        f.Show()
        ' The camera is opened on a timer after Show, so the helper waits both for the open flag
        ' and for the first frame bitmap bm.
        Assert.True(Pump(Function() CBool(Fld(f, "isOpenMainCam")) AndAlso Fld(f, "bm") IsNot Nothing))
        Return f
    End Function

    Private Shared Sub Finish(ByVal f As Form)
        ' Close on a form shown with Show disposes it. Pump then lets any closing steps that run
        ' on later messages finish before disposal is checked.
        If Not f.IsDisposed Then f.Close()
        Assert.True(Pump(Function() f.IsDisposed))
    End Sub

    Private Function Pictures() As String()
        ' Only names matching Pic_*.jpg count, so other files in the folder, such as the one a
        ' test writes there, are ignored.
        Return Directory.GetFiles(SaveDir, "Pic_*.jpg")
    End Function

    <Fact>
    Public Sub StartsAndOpensTheCameraAtItsWidestMode()
        Dim f = Start()
        ' The label shows the mode without spaces around the asterisk, whereas the resolution list
        ' items are written with spaces.
        Assert.Equal("1600*1200", Ctl(f, "Label分辨率").Text)
        Assert.Equal(1600, CType(Fld(f, "bm"), Bitmap).Width)
        ' The form fills the primary screen's working area. The zoom and save tests base their
        ' coordinate arithmetic on this size.
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Size, f.Size)
        Assert.Equal(SaveDir, CStr(Fld(f, "SavePath")))
        Finish(f)
    End Sub

    <Fact>
    Public Sub ZoomButtonsStepByTenWithinTheirLimitsAndFitAndActualSizeReset()
        Dim f = Start()
        ' Actual size puts the zoom at 100 first, so the steps below start from a known value.
        Click(f, "PictureBox实际像素")
        Assert.Equal(100, CInt(Fld(f, "放大倍数")))
        Click(f, "PictureBox放大")
        Assert.Equal(110, CInt(Fld(f, "放大倍数")))
        Click(f, "PictureBox缩小")
        Click(f, "PictureBox缩小")
        Assert.Equal(90, CInt(Fld(f, "放大倍数")))
        ' Forty steps of 10 from 90 would reach 490, so the value ending at 400 shows the upper
        ' limit.
        For i = 1 To 40
            Click(f, "PictureBox放大")
        Next
        Assert.Equal(400, CInt(Fld(f, "放大倍数")))
        ' Fifty steps of 10 down from 400 would pass below zero, so the value ending at 10 shows
        ' the lower limit.
        For i = 1 To 50
            Click(f, "PictureBox缩小")
        Next
        Assert.Equal(10, CInt(Fld(f, "放大倍数")))
        Click(f, "PictureBox适合屏幕")
        ' Fit to screen takes the smaller of the form-to-frame ratios in percent. For a 1280x1024
        ' form that is min(80, 85.3) = 80, and one percent either way is allowed for rounding.
        Assert.InRange(CInt(Fld(f, "放大倍数")) - Math.Min(f.Width * 100 / 1600, f.Height * 100 / 1200), -1.0, 1.0)
        Finish(f)
    End Sub

    <Fact>
    Public Sub RotateTurnsTheFrameAndTheDrawing()
        Dim f = Start()
        Click(f, "PictureBox右旋")
        Assert.Equal(90, CInt(Fld(f, "翻转角度")))
        ' Rotation takes effect on later frames, so the bitmap widths are polled instead of read
        ' at once. The frame's 1600 width becomes 1200 after a quarter turn.
        Assert.True(Pump(Function() CType(Fld(f, "bm"), Bitmap).Width = 1200 AndAlso CType(Fld(f, "bm_paint"), Bitmap).Width = 400))
        Click(f, "PictureBox左旋")
        ' Two left turns from 90 pass through 0 and wrap to 270, not -90.
        Click(f, "PictureBox左旋")
        Assert.Equal(270, CInt(Fld(f, "翻转角度")))
        Finish(f)
    End Sub

    <Fact>
    Public Sub ResolutionListReopensTheCameraAtTheChosenSize()
        Dim f = Start()
        Click(f, "Label分辨率")
        Dim dpi = Ctl(f, "Panel_dpi")
        Assert.True(dpi.Visible)
        Dim items = dpi.Controls.OfType(Of ImageText.ImageText)().ToList()
        ' The modes are listed from widest to narrowest, each written with spaces around the
        ' asterisk.
        Assert.Equal({"1600 * 1200", "1280 * 960", "1024 * 768", "800 * 600", "640 * 480"}, items.Select(Function(t) t.txt).ToArray())
        ' The item for the mode in use is the one expected to carry a bitmap; here that is 1600 x
        ' 1200.
        Assert.NotNull(items(0).bmp)
        Raise(items(3), "OnClick", EventArgs.Empty)
        ' The switch is done through Timer2切换. Waiting both for an 800-wide frame and for that
        ' timer to stop ensures the reopening has finished before the label is read.
        Assert.True(Pump(Function() CType(Fld(f, "bm"), Bitmap).Width = 800 AndAlso Not CType(Fld(f, "Timer2切换"), Timer).Enabled))
        Assert.Equal("800*600", Ctl(f, "Label分辨率").Text)
        Finish(f)
    End Sub

    <Fact>
    Public Sub HighSpeedTakesTheFirstModeUnder320000PixelsAndHighQualityTheWidest()
        Dim f = Start()
        Click(f, "PictureBox高速")
        ' Of the listed modes, 640*480 (307,200 pixels) is the first under 320,000, since 800*600
        ' already has 480,000.
        Assert.Equal("640*480", Ctl(f, "Label分辨率").Text)
        Assert.True(Pump(Function() CType(Fld(f, "bm"), Bitmap).Width = 640))
        Click(f, "PictureBox高质")
        Assert.Equal("1600*1200", Ctl(f, "Label分辨率").Text)
        Assert.True(Pump(Function() CType(Fld(f, "bm"), Bitmap).Width = 1600))
        Finish(f)
    End Sub

    <Fact>
    Public Sub SnapshotShowsThePictureSavesAJpgAndPlaysTheSound()
        Dim f = Start()
        Click(f, "PictureBox拍照")
        Assert.True(Pump(Function() Pictures().Length = 1))
        Dim shown = Application.OpenForms.OfType(Of Form)().First(Function(x) x.Name = "showimg")
        ' The preview form is found by its Name among the open forms. It must hold the full
        ' 1600x1200 frame, not a scaled one.
        Assert.Equal(New Size(1600, 1200), CType(Ctl(shown, "PictureBox1"), PictureBox).Image.Size)
        Using saved As New Bitmap(Pictures()(0))
            Assert.Equal(New Size(1600, 1200), saved.Size)
        End Using
        Finish(f)
        ' Closing the main form must also hide the preview form it opened.
        Assert.False(shown.Visible)
    End Sub

    ''' Draws a line from form point a to b with the chosen tool, as the mouse would.
    Private Shared Sub Drag(ByVal f As Form, ByVal a As Point, ByVal b As Point)
        Raise(f, "OnMouseDown", Mouse(a.X, a.Y))
        For i = 1 To 10
            ' Ten moves reach b in equal integer steps. From (100,100) to (400,100), for example,
            ' x goes 130, 160, … 400.
            Raise(f, "OnMouseMove", Mouse(a.X + (b.X - a.X) * i \ 10, a.Y + (b.Y - a.Y) * i \ 10))
        Next
        ' freehand and highlighter strokes reach their layer on Timer画线's ticks
        Pump(Function() False, 250)
        ' The release comes after the pump, so strokes drawn on timer ticks are complete before
        ' the tool ends the line.
        Raise(f, "OnMouseUp", Mouse(b.X, b.Y))
    End Sub

    ''' Counts the drawn (not transparent) pixels of the drawing layer.
    Private Shared Function Inked(ByVal f As Object, Optional ByVal layer As String = "bm_paint") As Integer
        Dim bmp = CType(Fld(f, layer), Bitmap)
        Dim n = 0
        ' Samples every second pixel in each direction, so the count is about a quarter of the
        ' inked pixels. The tests only compare counts, so that precision is enough. Any alpha
        ' above zero counts, including faint highlighter pixels.
        For y = 0 To bmp.Height - 1 Step 2
            For x = 0 To bmp.Width - 1 Step 2
                If bmp.GetPixel(x, y).A > 0 Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub SaveWritesTheFrameWithTheDrawing()
        Dim f = Start()
        Click(f, "PictureBox实际像素")
        ' Pen 1 draws across form row 100 from x 100 to 400, and the saved file must show that
        ' stroke on the frame.
        Click(f, "PictureBox画笔1")
        Drag(f, New Point(100, 100), New Point(400, 100))
        Click(f, "PictureBox保存")
        Assert.True(Pump(Function() Pictures().Length = 1))
        Using saved As New Bitmap(Pictures()(0))
            ' 实际像素 shows the centre of the frame: form x,y = frame x + 160, y + 88 at 1280x1024
            Dim p = saved.GetPixel(250 + (1600 - f.Width) \ 2, 100 + (1200 - f.Height) \ 2)
            ' Each channel below 60 accepts a dark line even with smoothed edges. The colour is
            ' printed if the assertion fails.
            Assert.True(p.R < 60 AndAlso p.G < 60 AndAlso p.B < 60, p.ToString())
        End Using
        Finish(f)
    End Sub

    <Fact>
    Public Sub SaveWhileFrozenKeepsTheFrozenPictureWithItsDrawing()
        Dim f = Start()
        ' An error box from the frame handler is counted and closed, so it cannot hold the test.
        Dim boxes = 0
        Dim closer = Helpers.MessageBoxCloser(Sub() boxes += 1)
        Click(f, "PictureBox实际像素")
        ' The freeze item is in the settings panel, so the panel is opened and painted before the
        ' item is raised.
        Click(f, "PictureBox设置")
        Ctl(f, "Panel设置").Refresh()
        Click(f, "ImageText冻结视频")
        Assert.True(Pump(Function() CBool(Fld(f, "isLockVideo"))))
        Click(f, "PictureBox画笔1")
        Drag(f, New Point(100, 100), New Point(400, 100))
        Pump(Function() False, 300)
        ' Reads bm_All at each call instead of once, so every check sees the bitmap the form
        ' currently holds.
        Dim screen = Function(x As Integer, y As Integer) CType(Fld(f, "bm_All"), Bitmap).GetPixel(x, y)
        ' Point (250, 300) lies below the stroke, so its colour is the frozen frame's own pixel
        ' and must not change across saves.
        Dim picture = screen(250, 300)
        ' Two saves in a row: the second must still keep the frozen picture and the line, not only
        ' the first.
        For n = 1 To 2
            Click(f, "PictureBox保存")
            Assert.True(Pump(Function() Pictures().Length = n))
            ' the file name has one-second resolution
            Pump(Function() False, 1100)
            Assert.Equal(picture, screen(250, 300))
            ' The stroke at row 100 must still be dark after each save.
            Assert.True(screen(250, 100).R < 60)
        Next
        Click(f, "ImageText冻结视频")
        Assert.False(CBool(Fld(f, "isLockVideo")))
        Pump(Function() False, 500)
        closer.Dispose()
        ' No message box may appear at any point from the freeze to the unfreeze.
        Assert.Equal(0, boxes)
        Finish(f)
    End Sub

    <Fact>
    Public Sub DrawingToolsDrawEraseAndDelete()
        Dim f = Start()
        Assert.Equal(0, Inked(f))
        Dim y = 200
        ' Each tool draws on its own band, 100 pixels lower each time, so every stroke must add
        ' ink that was not there before.
        For Each tool In {"PictureBox画笔1", "PictureBox画笔2", "PictureBox画笔3", "PictureBox图形"}
            Click(f, tool)
            Assert.True(CBool(Fld(f, "ispaint")), tool)
            Dim before = Inked(f)
            y += 100
            Drag(f, New Point(200, y), New Point(500, y + 50))
            Assert.True(Inked(f) > before, tool)
        Next
        Click(f, "PictureBox图形")
        Assert.True(Ctl(f, "Panel图形").Visible)
        Click(f, "PictureBox矩形")
        Assert.Equal(7, CInt(Fld(f, "mshape")))
        Click(f, "PictureBox荧光笔")
        Drag(f, New Point(600, 300), New Point(700, 300))
        ' The highlighter's stroke is checked on its own layer ygbmp, not on bm_paint.
        Assert.True(Inked(f, "ygbmp") > 0)
        Assert.True(CType(Fld(f, "Timer3"), Timer).Enabled)
        Dim drawn = Inked(f)
        Click(f, "PictureBox橡皮刷")
        ' The eraser retraces the first pen stroke, from (200,300) to (500,350), so the ink count
        ' must fall.
        Drag(f, New Point(200, 300), New Point(500, 350))
        Assert.True(Inked(f) < drawn)
        Click(f, "PictureBox删除")
        Assert.Equal(0, Inked(f))
        Click(f, "PictureBox移动")
        ' The move tool leaves drawing mode, so ispaint is False afterwards.
        Assert.False(CBool(Fld(f, "ispaint")))
        Finish(f)
    End Sub

    <Fact>
    Public Sub WidthTypeColourAndTransparencyPopUpsSetThePen()
        Dim f = Start()
        Click(f, "PictureBox画笔1")
        Click(f, "PictureBox线宽")
        Dim panel = Ctl(f, "Panel线宽")
        Assert.True(panel.Visible)
        panel.Refresh()
        Raise(Ctl(f, "LineWidth5"), "OnClick", EventArgs.Empty)
        ' Each pop-up item is raised directly, and its effect is read from the fields of the pen
        ' object 画笔对象1.
        Assert.Equal(CByte(20), CByte(Fld(Fld(f, "画笔对象1"), "线宽")))
        Click(f, "PictureBox线型")
        Ctl(f, "PictureBox线型").Refresh()
        Raise(Ctl(f, "LineType3"), "OnClick", EventArgs.Empty)
        Assert.Equal(CByte(3), CByte(Fld(Fld(f, "画笔对象1"), "线型")))
        Click(f, "PictureBox颜色")
        Ctl(f, "Panel颜色").Refresh()
        Raise(Ctl(f, "MColor7"), "OnClick", EventArgs.Empty)
        Assert.Equal(Color.Red.ToArgb(), CType(Fld(Fld(f, "画笔对象1"), "颜色"), Color).ToArgb())
        Click(f, "PictureBox透明度")
        Dim bar = CType(Ctl(f, "VTrackBar1"), mTrack.vTrackBar)
        ' The value released is the one the very next stroke's pen takes, also back at 100 %.
        For Each y In {bar.Height \ 3, 0}
            Raise(bar, "OnMouseDown", Mouse(5, y))
            Raise(bar, "OnMouseMove", Mouse(5, y))
            Raise(bar, "OnMouseUp", Mouse(5, y))
            Assert.Equal(bar.value, CInt(Fld(Fld(f, "画笔对象1"), "透明度")))
            ' The pen's alpha is the percentage scaled to 255, one either way for rounding. At 33
            ' percent, for example, 255 * 33 \ 100 = 84, so 83 to 85 pass.
            Assert.InRange(CInt(CType(Fld(f, "myPen"), Pen).Color.A), 255 * bar.value \ 100 - 1, 255 * bar.value \ 100 + 1)
        Next
        Assert.Equal(100, bar.value)
        Finish(f)
    End Sub

    ''' A property of the main camera as the stand-in holds it (ids 0 brightness, 1 contrast, 2 saturation).
    Private Shared Function Camera(ByVal id As Integer) As Integer
        ' Reflection writes by-reference parameters back into the argument array, so the value is
        ' read from the seventh element after the call.
        Dim args As Object() = {id, 0, 0, 0, 0, 0, 0}
        GetType(LormeDor.ShowPiece).GetMethod("CAM_ProGetA", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(Nothing, args)
        Return CInt(args(6))
    End Function

    ''' Drags a slider to x as the mouse would.
    Private Shared Sub Slide(ByVal bar As Control, ByVal x As Integer)
        ' Press, move and release all at one point at mid-height, so the slider ends at x.
        Raise(bar, "OnMouseDown", Mouse(x, bar.Height \ 2))
        Raise(bar, "OnMouseMove", Mouse(x, bar.Height \ 2))
        Raise(bar, "OnMouseUp", Mouse(x, bar.Height \ 2))
    End Sub

    <Fact>
    Public Sub SettingsSlidersStartAtTheCameraDefaultsAndSetTheCamera()
        Dim f = Start()
        Click(f, "PictureBox设置")
        Dim panel = Ctl(f, "Panel设置")
        Assert.True(panel.Visible)
        panel.Refresh()
        Dim bright = CType(Ctl(f, "HTrackBar亮度"), hTrackBar.hTrackBar)
        Dim satur = CType(Ctl(f, "HTrackBar饱和度"), hTrackBar.hTrackBar)
        Assert.Equal({-64, 64, 0}, {bright.minValue, bright.maxValue, bright.value})
        Assert.Equal({0, 99, 60}, {satur.minValue, satur.maxValue, satur.value})
        ' Three quarters along the -64..64 brightness range must give a positive value. That value
        ' must reach both the camera and the label.
        Slide(bright, bright.Width * 3 \ 4)
        Assert.True(bright.value > 0)
        Assert.Equal(bright.value, Camera(0))
        Assert.Equal(CStr(bright.value), Ctl(f, "Label亮度").Text)
        ' x 10, near the left end of the 0..99 saturation bar, must give less than the default 60.
        Slide(satur, 10)
        Assert.True(satur.value < 60)
        Assert.Equal(satur.value, Camera(2))
        ' Contrast is read before the default buttons are pressed, and it must be the same
        ' afterwards, so those buttons touch only their own property.
        Dim contrast = Camera(1)
        Click(f, "PictureBox亮度默认")
        Click(f, "PictureBox饱和默认")
        Assert.Equal({0, contrast, 60}, {Camera(0), Camera(1), Camera(2)})
        Finish(f)
    End Sub

    <Fact>
    Public Sub SettingsItemsToggleExposureFocusFreezeSwitchDeviceAndShowVersion()
        Dim f = Start()
        Click(f, "PictureBox设置")
        Ctl(f, "Panel设置").Refresh()
        Click(f, "ImageText曝光")
        ' One click each must leave automatic exposure and automatic focus off in Config.
        Assert.False(CBool(Fld(Fld(f, "Config"), "是否自动曝光")))
        Click(f, "ImageText对焦")
        Assert.False(CBool(Fld(Fld(f, "Config"), "是否自动对焦")))
        Click(f, "ImageText冻结视频")
        Assert.True(Pump(Function() CBool(Fld(f, "isLockVideo"))))
        ' While frozen, the item's text changes to the release wording.
        Assert.Equal("解除视频冻结", CType(Ctl(f, "ImageText冻结视频"), ImageText.ImageText).txt)
        Click(f, "ImageText冻结视频")
        Assert.False(CBool(Fld(f, "isLockVideo")))
        Click(f, "ImageText设备列表")
        Dim devices = Ctl(f, "Panel设备列表")
        Assert.True(devices.Visible)
        Dim rows = devices.Controls.OfType(Of ImageText.ImageText)().ToList()
        ' Two devices are listed. Picking the second must reopen the main camera with a 640-wide
        ' frame and mark that row with a bitmap.
        Assert.Equal(2, rows.Count)
        Raise(rows(1), "OnClick", EventArgs.Empty)
        Assert.True(Pump(Function() CType(Fld(f, "bm"), Bitmap).Width = 640))
        Assert.NotNull(rows(1).bmp)
        Click(f, "PictureBox设置")
        Ctl(f, "Panel设置").Refresh()
        Click(f, "ImageText产品信息")
        Dim info = Application.OpenForms.OfType(Of Form)().First(Function(x) x.Name = "VersionInfo")
        Assert.True(info.Visible)
        info.Close()
        Finish(f)
    End Sub

    <Fact>
    Public Sub SecondaryCameraOpensTurnsMovesAndCloses()
        Dim f = Start()
        Click(f, "PictureBox开启辅助")
        Dim list = Ctl(f, "Panel开启辅助")
        Assert.True(list.Visible)
        Dim rows = list.Controls.OfType(Of ImageText.ImageText)().ToList()
        Assert.Equal(1, rows.Count)
        Raise(rows(0), "OnClick", EventArgs.Empty)
        Dim sec = Ctl(f, "PanelSecCam")
        Assert.True(sec.Visible)
        Assert.True(Pump(Function() Fld(f, "S_bm") IsNot Nothing AndAlso CType(Fld(f, "S_bm"), Bitmap).Width = 640))
        ' PictureBox4 turns the second camera's picture, so its 640 width becomes 480.
        Click(f, "PictureBox4")
        Assert.True(Pump(Function() CType(Fld(f, "S_bm"), Bitmap).Width = 480))
        Dim title = Ctl(f, "PanelSecCamTitle")
        Dim was = sec.Location
        ' The cursor moves from (600,400) to (650,430) while the event coordinates move by the
        ' same (50,30), and the panel must move by exactly that much.
        Cursor.Position = New Point(600, 400)
        Raise(title, "OnMouseDown", Mouse(10, 10))
        Cursor.Position = New Point(650, 430)
        Raise(title, "OnMouseMove", Mouse(60, 40))
        Raise(title, "OnMouseUp", Mouse(60, 40))
        Assert.Equal(New Point(was.X + 50, was.Y + 30), sec.Location)
        ' Away from the screen's left edge the panel still moves left.
        f.Left = sec.Right
        was = sec.Location
        ' The press starts with the cursor still at (650,430). Moving it back to (600,400) while
        ' the event stays at (10,10) must move the panel by (-50,-30), so the panel follows the
        ' cursor, not the event.
        Raise(title, "OnMouseDown", Mouse(10, 10))
        Cursor.Position = New Point(600, 400)
        Raise(title, "OnMouseMove", Mouse(10, 10))
        Raise(title, "OnMouseUp", Mouse(10, 10))
        Assert.Equal(New Point(was.X - 50, was.Y - 30), sec.Location)
        Click(f, "PictureBox1")
        Assert.False(sec.Visible)
        Assert.False(CBool(Fld(f, "isOpenSecCam")))
        Finish(f)
    End Sub

    <Fact>
    Public Sub ExitClosesInStagesAndSavesTheSettings()
        Dim f = Start()
        Click(f, "PictureBox设置")
        Ctl(f, "Panel设置").Refresh()
        Dim contrast = CType(Ctl(f, "HTrackBar对比度"), hTrackBar.hTrackBar)
        Slide(contrast, 10)
        Click(f, "ImageText曝光")
        Click(f, "PictureBox退出")
        ' Exit does not dispose the form at once. The close completes over later turns of the
        ' message loop, so disposal is polled.
        Assert.False(f.IsDisposed)
        Assert.True(Pump(Function() f.IsDisposed))
        Dim key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("ljbshowconfig")
        Assert.Equal(CStr(contrast.value), key.GetValue("contrast"))
        ' After the toggle, automatic exposure is stored as the text 否.
        Assert.Equal("否", key.GetValue("AutoExposure"))
        Assert.Equal(SaveDir, Microsoft.Win32.Registry.CurrentUser.OpenSubKey("ljbpathconfig").GetValue("savepath"))
        ' keepSettings leaves ljbshowconfig in place, so the new form must load the contrast saved
        ' on exit.
        Dim again = Start(keepSettings:=True)
        Assert.Equal(contrast.value, CInt(Fld(Fld(again, "Config"), "对比度值")))
        ' The camera keeps its properties: put them back for the tests that follow.
        Click(again, "PictureBox设置")
        Ctl(again, "Panel设置").Refresh()
        Click(again, "PictureBox对比默认")
        Click(again, "PictureBox曝光默认")
        Click(again, "ImageText曝光")
        Finish(again)
    End Sub

    <Fact>
    Public Sub RecordStartsAndStopsTheRecorder()
        ' The key is created first, so its display_status value can be read once recording has
        ' started.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GNU\XviD").Close()
        Dim f = Start()
        Click(f, "PictureBox录像")
        ' Recording runs as a separate process. It is polled by name until exactly one instance
        ' exists, and the second click must end it.
        Assert.True(Pump(Function() Process.GetProcessesByName("NimoScreen").Length = 1))
        Assert.Equal(0, Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GNU\XviD").GetValue("display_status"))
        Click(f, "PictureBox录像")
        Assert.True(Pump(Function() Process.GetProcessesByName("NimoScreen").Length = 0))
        Finish(f)
    End Sub


    ''' Processes running ZenvoRa.exe (under Mono their name is the runtime's, so the command line tells).
    Private Shared Function ZenvoRaIds() As List(Of Integer)
        ' Matches on the command line read from /proc, so only processes whose cmdline file exists
        ' are considered.
        Return Process.GetProcesses().Select(Function(p) p.Id).Where(Function(id) File.Exists("/proc/" & id & "/cmdline") AndAlso File.ReadAllText("/proc/" & id & "/cmdline").Contains("ZenvoRa.exe")).ToList()
    End Function

    <Fact>
    Public Sub CompareStartsZenvoRaFromTheProgramFolderAndCloses()
        Dim before = ZenvoRaIds()
        Dim f = Start()
        Click(f, "PictureBox图像比较")
        Dim started As New List(Of Integer)
        Assert.True(Pump(Function()
                             ' Only processes absent before the click count. started keeps the
                             ' list from the last poll for use after the wait.
                             started = ZenvoRaIds().Except(before).ToList()
                             Return f.IsDisposed AndAlso started.Count = 1
                         End Function))
        ' The one-second wait checks that the started process stays up, not just that it starts.
        Threading.Thread.Sleep(1000)
        Dim zenvora = Process.GetProcessById(started(0))
        Assert.False(zenvora.HasExited)
        zenvora.Kill()
    End Sub

    ''' Bytes of a camera buffer of ShowPiece.
    Private Shared Function Buffer(ByVal f As Object, ByVal name As String, ByVal size As Integer) As Byte()
        Dim b(size - 1) As Byte
        ' Copies size bytes from the unmanaged pointer stored in the named field. The callers pass
        ' 3 bytes per pixel of the frame size, e.g. 1600 * 1200 * 3 = 5,760,000.
        Runtime.InteropServices.Marshal.Copy(CType(Fld(f, name), IntPtr), b, 0, size)
        Return b
    End Function

    <Fact>
    Public Sub AQueuedFrameIsNotRewrittenBeforeItIsHandled()
        Dim f = Start()
        Click(f, "PictureBox开启辅助")
        Raise(Ctl(f, "Panel开启辅助").Controls.OfType(Of ImageText.ImageText)().First(), "OnClick", EventArgs.Empty)
        Assert.True(Pump(Function() Fld(f, "S_bm") IsNot Nothing))
        ' The interface thread is held while both cameras deliver frames (20 a second, each with its number).
        Threading.Thread.Sleep(200)
        Dim main = Buffer(f, "bufo", 1600 * 1200 * 3), second = Buffer(f, "bufo2", 640 * 480 * 3)
        ' The test thread sleeps without pumping, so no queued frame is handled. Equal buffers 300
        ' ms apart mean later frames did not overwrite them.
        Threading.Thread.Sleep(300)
        Assert.True(main.SequenceEqual(Buffer(f, "bufo", 1600 * 1200 * 3)))
        Assert.True(second.SequenceEqual(Buffer(f, "bufo2", 640 * 480 * 3)))
        Finish(f)
    End Sub

    <Fact>
    Public Sub PopUpsAndSettingsJoinTheirPointerHandlersOnce()
        Dim f = Start()
        Click(f, "PictureBox画笔1")
        Dim items = {"LineWidth1", "LineType4", "MColor8", "VTrackBar1", "HTrackBar亮度", "HTrackBar对焦", "ImageText曝光", "ImageText产品信息"}
        Dim first As Integer() = Nothing
        ' Opening every pop-up three times must leave each item's MouseEnter handler count as it
        ' was the first time.
        For n = 1 To 3
            Click(f, "PictureBox线宽")
            Ctl(f, "Panel线宽").Refresh()
            Ctl(f, "PictureBox线型").Refresh()
            Click(f, "PictureBox颜色")
            Ctl(f, "Panel颜色").Refresh()
            Click(f, "PictureBox透明度")
            Click(f, "PictureBox设置")
            Ctl(f, "Panel设置").Refresh()
            Dim now = items.Select(Function(x) Helpers.Handlers(Ctl(f, x), "MouseEnter")).ToArray()
            If first Is Nothing Then first = now
            Assert.Equal(first, now)
        Next
        ' LineWidth1 must have exactly one MouseEnter handler.
        Assert.Equal(1, Helpers.Handlers(Ctl(f, "LineWidth1"), "MouseEnter"))
        Finish(f)
    End Sub

    <Fact>
    Public Sub CamerasPluggedInAgainAreListedOnce()
        Dim f = Start()
        Try
            Environment.SetEnvironmentVariable("DOCCAM_CAMERAS", "0")
            ' With the variable at 0 the form is expected to lose the main camera. Clearing it in
            ' Finally restores the cameras even if the wait fails.
            Assert.True(Pump(Function() Not CBool(Fld(f, "isOpenMainCam"))))
        Finally
            Environment.SetEnvironmentVariable("DOCCAM_CAMERAS", Nothing)
        End Try
        Assert.True(Pump(Function() CBool(Fld(f, "isOpenMainCam"))))
        ' Once the cameras return, the lists must hold two and one entries, the same counts as a
        ' fresh form has, not added again.
        Assert.Equal(2, Ctl(f, "Panel设备列表").Controls.Count)
        Assert.Equal(1, Ctl(f, "Panel开启辅助").Controls.Count)
        Finish(f)
    End Sub

    <Fact>
    Public Sub SnapshotAndSaveThatCannotBeWrittenAreShownAndNotNamed()
        Dim f = Start()
        Dim boxes = 0
        Dim closer = Helpers.MessageBoxCloser(Sub() boxes += 1)
        ' The save folder's name is taken by a file.
        Dim taken = Path.Combine(SaveDir, "taken")
        ' A file with this name makes the path unusable as a folder, so both the snapshot and the
        ' save must fail to write.
        File.WriteAllText(taken, "")
        f.GetType().GetField("SavePath", Flags).SetValue(f, taken)
        Click(f, "PictureBox拍照")
        ' Each failure is expected to show one message box, which the closer counts.
        Assert.True(Pump(Function() boxes = 1))
        Click(f, "PictureBox保存")
        Assert.True(Pump(Function() boxes = 2))
        closer.Dispose()
        ' TipSavePath stays Nothing, since no file was written.
        Assert.Null(f.TipSavePath)
        Finish(f)
    End Sub
End Class
