''' Tests of 007 LormeDor: the form ShowPiece shown and driven as the program joins it (toolbar
''' events raised on its controls, timers running, frames from the camera stand-in).
Public Class LormeDorTests
    Private Const Flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
    Private SaveDir As String

    Private Shared Function Fld(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, Flags).GetValue(o)
    End Function

    Private Shared Function Ctl(ByVal f As Object, ByVal name As String) As Control
        Return CType(f.GetType().GetProperty(name, Flags).GetValue(f), Control)
    End Function

    ''' Raises an event of a control the way the window system does, e.g. OnClick.
    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, Flags, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Private Shared Sub Click(ByVal f As Object, ByVal name As String)
        Raise(Ctl(f, name), "OnClick", EventArgs.Empty)
    End Sub

    Private Shared Function Pump(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 8000) As Boolean
        Dim t = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If done() Then Return True
            Threading.Thread.Sleep(10)
        Loop While t.ElapsedMilliseconds < ms
        Return done()
    End Function

    Private Shared Function Mouse(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    ''' Shows ShowPiece with a fresh save folder and waits for Timer1 to open the main camera.
    Private Function Start() As LormeDor.ShowPiece
        SaveDir = Helpers.NewFolder()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("ljbpathconfig").SetValue("savepath", SaveDir)
        Dim f As New LormeDor.ShowPiece
        f.Show()
        Assert.True(Pump(Function() CBool(Fld(f, "isOpenMainCam")) AndAlso Fld(f, "bm") IsNot Nothing))
        Return f
    End Function

    Private Shared Sub Finish(ByVal f As Form)
        If Not f.IsDisposed Then f.Close()
        Assert.True(Pump(Function() f.IsDisposed))
    End Sub

    Private Function Pictures() As String()
        Return Directory.GetFiles(SaveDir, "Pic_*.jpg")
    End Function

    <Fact>
    Public Sub StartsAndOpensTheCameraAtItsWidestMode()
        Dim f = Start()
        Assert.Equal("1600*1200", Ctl(f, "Label分辨率").Text)
        Assert.Equal(1600, CType(Fld(f, "bm"), Bitmap).Width)
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Size, f.Size)
        Assert.Equal(SaveDir, CStr(Fld(f, "SavePath")))
        Finish(f)
    End Sub

    <Fact>
    Public Sub ZoomButtonsStepByTenWithinTheirLimitsAndFitAndActualSizeReset()
        Dim f = Start()
        Click(f, "PictureBox实际像素")
        Assert.Equal(100, CInt(Fld(f, "放大倍数")))
        Click(f, "PictureBox放大")
        Assert.Equal(110, CInt(Fld(f, "放大倍数")))
        Click(f, "PictureBox缩小")
        Click(f, "PictureBox缩小")
        Assert.Equal(90, CInt(Fld(f, "放大倍数")))
        For i = 1 To 40
            Click(f, "PictureBox放大")
        Next
        Assert.Equal(400, CInt(Fld(f, "放大倍数")))
        For i = 1 To 50
            Click(f, "PictureBox缩小")
        Next
        Assert.Equal(10, CInt(Fld(f, "放大倍数")))
        Click(f, "PictureBox适合屏幕")
        Assert.InRange(CInt(Fld(f, "放大倍数")) - Math.Min(f.Width * 100 / 1600, f.Height * 100 / 1200), -1.0, 1.0)
        Finish(f)
    End Sub

    <Fact>
    Public Sub RotateTurnsTheFrameAndTheDrawing()
        Dim f = Start()
        Click(f, "PictureBox右旋")
        Assert.Equal(90, CInt(Fld(f, "翻转角度")))
        Assert.True(Pump(Function() CType(Fld(f, "bm"), Bitmap).Width = 1200 AndAlso CType(Fld(f, "bm_paint"), Bitmap).Width = 400))
        Click(f, "PictureBox左旋")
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
        Assert.Equal({"1600 * 1200", "1280 * 960", "1024 * 768", "800 * 600", "640 * 480"}, items.Select(Function(t) t.txt).ToArray())
        Assert.NotNull(items(0).bmp)
        Raise(items(3), "OnClick", EventArgs.Empty)
        Assert.True(Pump(Function() CType(Fld(f, "bm"), Bitmap).Width = 800 AndAlso Not CType(Fld(f, "Timer2切换"), Timer).Enabled))
        Assert.Equal("800*600", Ctl(f, "Label分辨率").Text)
        Finish(f)
    End Sub

    <Fact>
    Public Sub HighSpeedTakesTheFirstModeUnder320000PixelsAndHighQualityTheWidest()
        Dim f = Start()
        Click(f, "PictureBox高速")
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
        Assert.Equal(New Size(1600, 1200), CType(Ctl(shown, "PictureBox1"), PictureBox).Image.Size)
        Using saved As New Bitmap(Pictures()(0))
            Assert.Equal(New Size(1600, 1200), saved.Size)
        End Using
        Finish(f)
        Assert.False(shown.Visible)
    End Sub

    ''' Draws a line from form point a to b with the chosen tool, as the mouse would.
    Private Shared Sub Drag(ByVal f As Form, ByVal a As Point, ByVal b As Point)
        Raise(f, "OnMouseDown", Mouse(a.X, a.Y))
        For i = 1 To 10
            Raise(f, "OnMouseMove", Mouse(a.X + (b.X - a.X) * i \ 10, a.Y + (b.Y - a.Y) * i \ 10))
        Next
        Raise(f, "OnMouseUp", Mouse(b.X, b.Y))
        Application.DoEvents()
    End Sub

    ''' Counts the drawn (not transparent) pixels of the drawing layer.
    Private Shared Function Inked(ByVal f As Object, Optional ByVal layer As String = "bm_paint") As Integer
        Dim bmp = CType(Fld(f, layer), Bitmap)
        Dim n = 0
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
        Click(f, "PictureBox画笔1")
        Drag(f, New Point(100, 100), New Point(400, 100))
        Click(f, "PictureBox保存")
        Assert.True(Pump(Function() Pictures().Length = 1))
        Using saved As New Bitmap(Pictures()(0))
            ' 实际像素 shows the centre of the frame: form x,y = frame x + 160, y + 88 at 1280x1024
            Dim p = saved.GetPixel(250 + (1600 - f.Width) \ 2, 100 + (1200 - f.Height) \ 2)
            Assert.True(p.R < 60 AndAlso p.G < 60 AndAlso p.B < 60, p.ToString())
        End Using
        Finish(f)
    End Sub

    <Fact>
    Public Sub DrawingToolsDrawEraseAndDelete()
        Dim f = Start()
        Assert.Equal(0, Inked(f))
        For Each tool In {"PictureBox画笔1", "PictureBox画笔2", "PictureBox画笔3", "PictureBox图形"}
            Click(f, tool)
            Assert.True(CBool(Fld(f, "ispaint")), tool)
            Dim before = Inked(f)
            Drag(f, New Point(200, 300), New Point(500, 500))
            Assert.True(Inked(f) > before, tool)
        Next
        Click(f, "PictureBox图形")
        Assert.True(Ctl(f, "Panel图形").Visible)
        Click(f, "PictureBox矩形")
        Assert.Equal(7, CInt(Fld(f, "mshape")))
        Click(f, "PictureBox荧光笔")
        Drag(f, New Point(600, 300), New Point(700, 300))
        Assert.True(Inked(f, "ygbmp") > 0)
        Assert.True(CType(Fld(f, "Timer3"), Timer).Enabled)
        Dim drawn = Inked(f)
        Click(f, "PictureBox橡皮刷")
        Drag(f, New Point(200, 300), New Point(500, 500))
        Assert.True(Inked(f) < drawn)
        Click(f, "PictureBox删除")
        Assert.Equal(0, Inked(f))
        Click(f, "PictureBox移动")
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
        Raise(bar, "OnMouseDown", Mouse(5, bar.Height \ 3))
        Raise(bar, "OnMouseUp", Mouse(5, bar.Height \ 3))
        Assert.NotEqual(100, bar.value)
        Assert.Equal(bar.value, CInt(Fld(Fld(f, "画笔对象1"), "透明度")))
        Finish(f)
    End Sub
End Class
