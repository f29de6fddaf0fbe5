''' Runs the Scan program's main form as the program does (the My.Forms default instance that the
''' other forms reach as Scan), with the stand-in document camera delivering frames.
Friend Module ScanRun
    ''' Pumps the message loop until cond holds or ms pass.
    Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 15000) As Boolean
        ' The loop calls Application.DoEvents on the test thread, so the form's timers, paint and
        ' event handlers keep running while the test waits. The 5 ms sleep stops the loop from
        ' spinning a core, and the stopwatch bounds the total wait, not each pass.
        Dim sw = Stopwatch.StartNew()
        While Not cond() AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        ' The condition is checked once more after the loop, so it can still turn true on the last
        ' pass. Callers hand the Boolean to Assert.True, which turns a timeout into a failed
        ' assertion. WaitFor(Function() False, n) always waits the full n ms and serves as a plain
        ' message pump.
        Return cond()
    End Function

    Function Field(Of T)(ByVal obj As Object, ByVal name As String) As T
        ' The lookup covers public and non-public instance fields of the runtime type. A
        ' misspelled name makes GetField return Nothing, and the following GetValue then throws
        ' NullReferenceException. CType unboxes value types, so Field(Of Integer) reads fields
        ' such as ImgWidth directly.
        Return CType(obj.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj), T)
    End Function

    Sub SetField(ByVal obj As Object, ByVal name As String, ByVal value As Object)
        ' Uses the same lookup as Field but writes the value instead of reading it.
        obj.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).SetValue(obj, value)
    End Sub

    ''' Calls a protected On... method of a control, as the window system would raise the event.
    Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        ' The overload is picked by the runtime type of e. A MouseEventArgs therefore finds
        ' OnMouseDown(MouseEventArgs), and a KeyEventArgs finds OnKeyDown(KeyEventArgs). The
        ' form's handlers then see the event without the real pointer or keyboard being used.
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Sub Handler(ByVal f As Object, ByVal name As String)
        ' The handler is invoked with the form itself as sender and EventArgs.Empty. This matters
        ' because setting TrackBar.Value in code does not raise Scroll; Windows Forms raises it
        ' only for user input.
        f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
    End Sub

    ''' Starts Scan on first-run settings with its save folder set in the registry; returns once
    ''' the document camera is open and a frame has been drawn.
    Function Start(ByVal folder As String) As Global.Scan.Scan
        ' The camera count is read from this environment variable. The first test sets it to "0"
        ' to take the devices away and back to "2" to bring them back. Later tests choose device
        ' index 1, so two must be listed.
        Environment.SetEnvironmentVariable("DOCCAM_CAMERAS", "2")
        ' Deleting ljbscanconfig (with throwOnMissingSubKey False, so a missing key is no error)
        ' before Show makes every run start from first-run settings. The first test reads back the
        ' values the form writes, such as NameRule "img".
        Registry.CurrentUser.DeleteSubKeyTree("ljbscanconfig", False)
        ' The save path is written before the form is shown. The first test then expects
        ' TextBox文件目录 to hold exactly this folder.
        Registry.CurrentUser.CreateSubKey("ljbpathconfig").SetValue("savepath", folder)
        ' The My.Forms default instance hands out a new form once the previous one is disposed.
        ' This is why Quit waits for IsDisposed before the next test calls Start.
        Dim f = Global.Scan.My.MyProject.Forms.Scan
        f.Show()
        ' The wait needs both the open flag and a non-null bm. Captures taken before a frame has
        ' arrived would have nothing to save.
        Assert.True(WaitFor(Function() f.isOpenMainCam AndAlso Field(Of Bitmap)(f, "bm") IsNot Nothing), "camera not open")
        Return f
    End Function

    Sub Quit(ByVal f As Global.Scan.Scan)
        If Not f.IsDisposed Then f.Close()
        ' Closing can be staged rather than immediate, as the exit test shows. The wait keeps
        ' pumping until disposal, so the next Start gets a fresh instance.
        Assert.True(WaitFor(Function() f.IsDisposed))
    End Sub

    ''' Presses the capture button and waits for the new thumbnail; returns the saved file.
    Function Capture(ByVal f As Global.Scan.Scan) As String
        ' The count is taken before the click, and the new file is read from index n. This relies
        ' on each new thumbnail being appended at the end and its text being the bare file name
        ' with extension.
        Dim n = f.ListView1.Items.Count
        f.Button主头拍照.PerformClick()
        Assert.True(WaitFor(Function() f.ListView1.Items.Count > n), "no capture")
        Return Path.Combine(f.TextBox文件目录.Text, f.ListView1.Items(n).Text)
    End Function

    ''' Runs another program while the message loop goes on; returns what it printed.
    Function Run(ByVal program As String, ByVal args As String) As String
        ' UseShellExecute must be False for RedirectStandardOutput to work. Output is read
        ' asynchronously before the exit wait, so a child that fills the pipe cannot block while
        ' the test waits for it.
        Using p = Process.Start(New ProcessStartInfo(program, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim text = p.StandardOutput.ReadToEndAsync()
            ' WaitFor is used instead of WaitForExit so the form keeps handling messages. The
            ' typed keys, mouse moves and clipboard requests from xdotool and xclip need that
            ' message loop to be served.
            Assert.True(WaitFor(Function() p.HasExited, 10000), program)
            ' Pumps messages for another 200 ms so input the tool sent just before exiting reaches
            ' the form. text.Result then blocks only until the output stream ends.
            WaitFor(Function() False, 200)
            Return text.Result
        End Using
    End Function

    ''' Brings the button's tab page, if any, to the front and clicks it.
    Sub Click(ByVal b As Button)
        Dim p As Control = b.Parent
        ' Walks up to the nearest TabPage ancestor. PerformClick does nothing on a button that
        ' cannot be selected, which includes one on a hidden tab page.
        While p IsNot Nothing AndAlso Not TypeOf p Is TabPage
            p = p.Parent
        End While
        ' The tab page's parent is cast to TabControl and that page is selected. A button outside
        ' any tab page is clicked as it is.
        If p IsNot Nothing Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
        b.PerformClick()
    End Sub

    Function LoadImage(ByVal file As String) As Bitmap
        Using s As New FileStream(file, FileMode.Open, FileAccess.Read)
            Return New Bitmap(s)
        End Using
    End Function

    Function Mean(ByVal b As Bitmap) As Double
        Dim sum As Double
        ' Samples the green channel on a 16-pixel grid starting at 0,0, which is enough to tell
        ' bright frames from dark ones.
        For y = 0 To b.Height - 1 Step 16
            For x = 0 To b.Width - 1 Step 16
                sum += b.GetPixel(x, y).G
            Next
        Next
        ' The divisors count the samples in each direction. For 640x480 that is (480+15)\16 = 30
        ' rows and (640+15)\16 = 40 columns, 1200 samples. For 1600x1200 it is 75 by 100.
        Return sum / ((b.Height + 15) \ 16) / ((b.Width + 15) \ 16)
    End Function
End Module

''' <summary>
''' Every test starts the form through ScanRun.Start and closes it through ScanRun.Quit in Finally.
''' A failed assertion therefore never leaves a live default instance for the next test.
''' </summary>
Public Class ScanTests
    <Fact>
    Public Sub StartReadsSettingsOpensTheDocumentCameraAndClosesItWhenUnplugged()
        Dim dir = Helpers.NewFolder()
        Dim f = ScanRun.Start(dir)
        Try
            ' This key was deleted in Start, so these values are the defaults the form wrote on
            ' this first run.
            Dim key = Registry.CurrentUser.OpenSubKey("ljbscanconfig")
            Assert.Equal("img", key.GetValue("NameRule"))
            Assert.Equal("50", key.GetValue("ImgQuality"))
            Assert.Equal(dir, f.TextBox文件目录.Text)
            Assert.StartsWith("高拍仪 USB2.0 Document Camera", f.ComboBox主摄像头.Text)
            Assert.Equal("1600*1200", f.ComboBox主头分辨率.Text)
            ' The field holds the width part of the "1600*1200" entry shown in the combo box.
            Assert.Equal(1600, Field(Of Integer)(f, "ImgWidth"))

            ' manual exposure stays manual when the camera opens again
            f.CheckBox自动曝光.Checked = False
            ' With the count at "0", the test waits for the camera to close and the device list to
            ' empty. Restoring "2" reopens it, and both the check box and Config must still say
            ' manual exposure.
            Environment.SetEnvironmentVariable("DOCCAM_CAMERAS", "0")
            Assert.True(WaitFor(Function() Not f.isOpenMainCam AndAlso f.ComboBox主摄像头.Items.Count = 0))
            Environment.SetEnvironmentVariable("DOCCAM_CAMERAS", "2")
            Assert.True(WaitFor(Function() f.isOpenMainCam))
            Assert.False(f.CheckBox自动曝光.Checked)
            Assert.False(f.Config.是否自动曝光)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub PreviewZoomsPansRotatesAndGoesFullScreen()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            ' the live frame is drawn into the back buffer: the page is light, the desk dark
            Dim back = Field(Of Bitmap)(f, "bm_All")
            ' Scans the middle row of bm_All for any pixel whose green is below 200, showing the
            ' live frame was drawn and not left blank.
            Assert.True(Enumerable.Range(0, back.Width).Any(Function(x) back.GetPixel(x, back.Height \ 2).G < 200))

            f.ToolStripButton实际像素.PerformClick()
            ' Zoom starts from 100% (actual pixels). 35 presses must stop at 400% and 45 presses
            ' must stop at 10%, so the zoom is clamped at both ends, not just stepped.
            For i = 1 To 35
                f.ToolStripButton放大.PerformClick()
            Next
            Assert.Equal("400%", f.临时文字)
            For i = 1 To 45
                f.ToolStripButton缩小.PerformClick()
            Next
            Assert.Equal("10%", f.临时文字)
            f.ToolStripButton实际像素.PerformClick()
            Assert.Equal("100%", f.临时文字)
            ' One wheel notch (delta 120) moves 100% to 110%.
            Raise(f.Panel11, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, 120))
            Assert.Equal("110%", f.临时文字)
            f.ToolStripButton适合大小.PerformClick()
            ' If the panel is wider than 4:3, height limits the fit; otherwise width does. For
            ' example, a 800x500 panel gives 1.33 < 1.6, so 500*100/1200 = 41.67, which converts
            ' to 42 on assignment to Integer.
            Dim fit As Integer = If(1600 / 1200 < f.Panel11.Width / f.Panel11.Height, f.Panel11.Height * 100 / 1200, f.Panel11.Width * 100 / 1600)
            Assert.Equal(fit & "%", f.临时文字)

            f.ToolStripButton实际像素.PerformClick()
            Dim x0 = Field(Of Integer)(f, "图片起始X")
            ' The drag goes from x 300 to x 250 at the same y. The test expects 图片起始X to change by
            ' exactly +50.
            Raise(f.Panel11, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 300, 200, 0))
            Raise(f.Panel11, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 250, 200, 0))
            Raise(f.Panel11, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 250, 200, 0))
            Assert.Equal(x0 + 50, Field(Of Integer)(f, "图片起始X"))

            ' a quarter turn: the frames come 1200 wide and 1600 high, the red mark moves to the right
            f.ToolStripButton右旋.PerformClick()
            ' The rotation is applied to incoming frames, so the test waits until bm arrives 1200
            ' wide before capturing.
            Assert.True(WaitFor(Function() Field(Of Bitmap)(f, "bm").Width = 1200))
            Dim file = ScanRun.Capture(f)
            Using b = ScanRun.LoadImage(file)
                Assert.Equal(New Size(1200, 1600), b.Size)
                ' The red mark sits near the top-left at 60,60. After the quarter turn it must be
                ' near the top-right of the 1200-wide file, and the top-left must no longer be
                ' red.
                Assert.True(b.GetPixel(1200 - 60, 60).R > 150 AndAlso b.GetPixel(60, 60).R < 150)
            End Using
            f.ToolStripButton左旋.PerformClick()
            Assert.True(WaitFor(Function() Field(Of Bitmap)(f, "bm").Width = 1600))

            ' Esc outside full screen leaves the window as it is
            Dim bounds = f.Bounds
            ' Esc is delivered to the form itself; outside full screen the bounds must not change.
            Raise(f, "OnKeyDown", New KeyEventArgs(Keys.Escape))
            Assert.Equal(bounds, f.Bounds)
            f.ToolStripButton全屏.PerformClick()
            Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
            ' In full screen the preview panel spans the primary screen's width and the thumbnail
            ' list is hidden. Esc brings back the sizable border and the list.
            Assert.Equal(Screen.PrimaryScreen.Bounds.Width, f.Panel11.Width)
            Assert.False(f.ListView1.Visible)
            Raise(f, "OnKeyDown", New KeyEventArgs(Keys.Escape))
            Assert.Equal(FormBorderStyle.Sizable, f.FormBorderStyle)
            Assert.True(f.ListView1.Visible)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub CaptureIsSavedUnderEachNamingRuleAndListed()
        Dim dir = Helpers.NewFolder()
        Dim f = ScanRun.Start(dir)
        Try
            ' With 命名方式 1, prefix "doc" and counter 6, the counter is raised before naming and
            ' padded to four digits: doc_0007, then doc_0008.
            f.Config.命名方式 = 1
            f.Config.命名规则 = "doc"
            f.Config.图像序号 = 6
            Dim file = ScanRun.Capture(f)
            Assert.Equal(Path.Combine(dir, "doc_0007.jpg"), file)
            Assert.True(IO.File.Exists(file))
            Assert.Equal(1, f.ImageList1.Images.Count)
            Assert.Equal("doc_0008.jpg", Path.GetFileName(ScanRun.Capture(f)))

            f.Config.命名方式 = 2
            ' 命名方式 2 names the file with 14 digits and no prefix. Three captures give three files
            ' in the folder.
            Assert.Matches("^\d{14}\.jpg$", Path.GetFileName(ScanRun.Capture(f)))
            Assert.Equal(3, Directory.GetFiles(dir).Length)

            ' the camera looks at a page with a barcode: the code names the file, repeats get _1, _2
            Dim writer As New ZXing.BarcodeWriter With {.Format = ZXing.BarcodeFormat.CODE_128}
            ' An 800x300 CODE_128 barcode is drawn at 400,450 on a white 1600x1200 page. The page
            ' is saved as scene.bmp, and DOCCAM_SCENE is pointed at it.
            writer.Options.Width = 800
            writer.Options.Height = 300
            Using code = writer.Write("DOC-4711"), page As New Bitmap(1600, 1200, Imaging.PixelFormat.Format24bppRgb)
                Using g = Graphics.FromImage(page)
                    g.Clear(Color.White)
                    g.DrawImage(code, 400, 450)
                End Using
                page.Save(Path.Combine(dir, "scene.bmp"), Imaging.ImageFormat.Bmp)
            End Using
            Environment.SetEnvironmentVariable("DOCCAM_SCENE", Path.Combine(dir, "scene.bmp"))
            Try
                ' The wait ends when the top-left pixel of bm is near white (green above 240),
                ' which shows the page has replaced the earlier frames.
                Assert.True(WaitFor(Function() Field(Of Bitmap)(f, "bm").GetPixel(10, 10).G > 240))
                f.Config.命名方式 = 3
                ' 命名方式 3 names the file by the decoded barcode. The same code again gets the
                ' suffix _1 rather than overwriting.
                Assert.Equal("DOC-4711.jpg", Path.GetFileName(ScanRun.Capture(f)))
                Assert.Equal("DOC-4711_1.jpg", Path.GetFileName(ScanRun.Capture(f)))
            Finally
                ' The scene is cleared in an inner Finally so the form's remaining captures, and
                ' later tests, use the default frames.
                Environment.SetEnvironmentVariable("DOCCAM_SCENE", Nothing)
            End Try
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub CaptureWritesEachFileTypeColourModeAndQuality()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            ' ComboBox文件类型 indexes 0 to 5 map to these extensions in this order. The PDF at index
            ' 3 is checked only by its "%PDF" header, and the other types by their decoded size.
            Dim exts = {".bmp", ".jpg", ".tif", ".pdf", ".png", ".gif"}
            For i = 0 To 5
                f.ComboBox文件类型.SelectedIndex = i
                Dim file = ScanRun.Capture(f)
                Assert.Equal(exts(i), Path.GetExtension(file))
                If i = 3 Then
                    Assert.StartsWith("%PDF", IO.File.ReadAllText(file))
                Else
                    Using b = ScanRun.LoadImage(file)
                        Assert.Equal(New Size(1600, 1200), b.Size)
                    End Using
                End If
            Next

            ' PNG (index 4) is lossless, so pixel values can be compared exactly. With 颜色格式 index
            ' 1, the red mark at 60,60 must come out with R = G = B.
            f.ComboBox文件类型.SelectedIndex = 4
            f.ComboBox颜色格式.SelectedIndex = 1
            Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                Dim c = b.GetPixel(60, 60)     ' the red mark, gray now
                Assert.True(c.R = c.G AndAlso c.G = c.B)
            End Using
            f.ComboBox颜色格式.SelectedIndex = 2
            Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                ' With 颜色格式 index 2, each sampled point (mark, centre, corner and another spot)
                ' must be pure black or pure white.
                For Each p In {New Point(60, 60), New Point(800, 600), New Point(5, 5), New Point(900, 300)}
                    Dim c = b.GetPixel(p.X, p.Y)
                    Assert.True((c.R = 0 OrElse c.R = 255) AndAlso c.R = c.G AndAlso c.G = c.B)
                Next
            End Using

            f.ComboBox颜色格式.SelectedIndex = 0
            f.ComboBox文件类型.SelectedIndex = 1
            ' JPEG (index 1) at quality 10 and then 95 from the same scene: the higher quality
            ' file must be more than twice as large.
            f.Config.图像质量 = 10
            Dim low = New FileInfo(ScanRun.Capture(f)).Length
            f.Config.图像质量 = 95
            Assert.True(New FileInfo(ScanRun.Capture(f)).Length > low * 2)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub CameraSettingsChangeResolutionCameraBrightnessAndExposure()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.ComboBox文件类型.SelectedIndex = 4
            f.ComboBox主头分辨率.SelectedIndex = f.ComboBox主头分辨率.Items.IndexOf("640*480")
            ' All three conditions are needed. ImgWidth changes first, Timer2切换 must have stopped,
            ' and bm must already be 640 wide, or the capture could still hold a 1600-wide frame.
            Assert.True(WaitFor(Function() Field(Of Integer)(f, "ImgWidth") = 640 AndAlso Not f.Timer2切换.Enabled AndAlso Field(Of Bitmap)(f, "bm").Width = 640))
            Dim darker As Double
            Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                Assert.Equal(New Size(640, 480), b.Size)
                darker = ScanRun.Mean(b)
            End Using

            f.TrackBar亮度.Value = 60
            ' The slider is set in code, so its Scroll handler is called by hand. The live frame's
            ' mean green, and then the saved file's, must rise more than 20 above the earlier
            ' mean.
            ScanRun.Handler(f, "TrackBar亮度_Scroll")
            Assert.Equal(60, f.Config.亮度值)
            Assert.True(WaitFor(Function() ScanRun.Mean(Field(Of Bitmap)(f, "bm")) > darker + 20))
            Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                Assert.True(ScanRun.Mean(b) > darker + 20)
            End Using
            ' Button主图像设置 may sit on a hidden tab page, so ScanRun.Click selects that page before
            ' clicking.
            ScanRun.Click(f.Button主图像设置)

            f.CheckBox自动曝光.Checked = False
            Assert.False(f.Config.是否自动曝光)
            Assert.True(f.TrackBar曝光.Enabled)
            ' With auto exposure off the exposure slider is enabled. Its maximum must reach Config
            ' through the Scroll handler, and Button默认 must turn auto exposure back on.
            f.TrackBar曝光.Value = f.TrackBar曝光.Maximum
            ScanRun.Handler(f, "TrackBar曝光_Scroll")
            Assert.Equal(f.TrackBar曝光.Maximum, f.Config.曝光值)
            ScanRun.Click(f.Button默认)
            Assert.True(f.CheckBox自动曝光.Checked)
            Assert.True(f.Config.是否自动曝光)
            ' the default brightness reaches the slider and the kept value, not only the label
            Assert.NotEqual(60, f.TrackBar亮度.Value)
            ' Comparing two arrays checks in one assertion that the label text matches both the
            ' slider value and the kept Config value.
            Assert.Equal({f.Label亮度.Text, f.Label亮度.Text}, {CStr(f.TrackBar亮度.Value), CStr(f.Config.亮度值)})

            ' the second camera of the stand-in is a listed device too: choosing it reopens at its own modes
            f.ComboBox主摄像头.SelectedIndex = 1
            ' Choosing device index 1 reopens the camera. The test waits for the new id, the
            ' switch timer to stop and the open flag, then expects that device's 640*480 mode.
            Assert.True(WaitFor(Function() f.myMainCam.id = 1 AndAlso Not f.Timer2切换.Enabled AndAlso f.isOpenMainCam))
            Assert.Equal("640*480", f.ComboBox主头分辨率.Text)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub NameRuleDialogContinuesTheCounterOfThePrefix()
        Dim dir = Helpers.NewFolder()
        ' scan_0011.jpg and scan_0004.png share the prefix "scan_" with different extensions,
        ' while other_0050.jpg has another prefix and must not count.
        IO.File.WriteAllText(Path.Combine(dir, "scan_0011.jpg"), "")
        IO.File.WriteAllText(Path.Combine(dir, "scan_0004.png"), "")
        IO.File.WriteAllText(Path.Combine(dir, "other_0050.jpg"), "")
        Dim f = ScanRun.Start(dir)
        Try
            Dim nr = Global.Scan.My.MyProject.Forms.NameRule
            f.Button命名规则.PerformClick()
            Assert.True(nr.Visible)
            Assert.Equal("img", nr.TextBox命名.Text)
            nr.TextBox命名.Text = "scan"
            nr.RadioButton1.Checked = True
            nr.Button1.PerformClick()
            Assert.Equal("scan", f.Config.命名规则)
            ' The counter takes the highest number after "scan_" across extensions: 11, not 4 and
            ' not 50. The next capture is scan_0012.jpg.
            Assert.Equal(11, f.Config.图像序号)
            Assert.Equal("scan_0012.jpg", Path.GetFileName(ScanRun.Capture(f)))

            ' other files after the prefix are skipped; past 9999 the number goes on in full
            For Each name In {"img_7.jpg", "img_new.png", "img_10020.jpg"}
                ' img_7 has fewer than four digits, img_new has no number, and img_10020 has five.
                ' The counter must become 10020, and the next name must keep all five digits.
                IO.File.WriteAllText(Path.Combine(dir, name), "")
            Next
            f.Button命名规则.PerformClick()
            ' The dialog is fetched from My.Forms again because the instance used before may have
            ' been disposed when it closed.
            nr = Global.Scan.My.MyProject.Forms.NameRule
            nr.TextBox命名.Text = "img"
            nr.Button1.PerformClick()
            Assert.Equal(10020, f.Config.图像序号)
            Assert.Equal("img_10021.jpg", Path.GetFileName(ScanRun.Capture(f)))
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub BrowseChoosesTheSaveFolderAndContinuesItsCounter()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            ' One capture in the first folder puts an item in the list. After switching folders
            ' the list must be empty, even though dir2 already holds files.
            ScanRun.Capture(f)
            Dim dir2 = Helpers.NewFolder()
            ' Of these names, img_0005 gives the highest counter, so the next capture in dir2 is
            ' img_0006.jpg.
            For Each name In {"img_0005.jpg", "img_3.jpg", "img_x.bmp"}
                IO.File.WriteAllText(Path.Combine(dir2, name), "")
            Next
            f.FolderBrowserDialog1.SelectedPath = dir2
            ' the dialog is answered with OK once it is up
            Dim t As New Timer With {.Interval = 300}
            ' ShowDialog keeps pumping messages, so this Windows Forms timer still ticks while the
            ' dialog is modal. The handler waits for a modal form other than f, stops the timer so
            ' it fires only once, and presses the dialog's "OK" button.
            AddHandler t.Tick, Sub()
                                   Dim dlg = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(w) w IsNot f AndAlso w.Modal)
                                   If dlg Is Nothing Then Return
                                   t.Stop()
                                   dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                               End Sub
            t.Start()
            ScanRun.Click(f.Button浏览)
            ' ScanRun.Click returns only after the dialog has closed, so the timer can be disposed
            ' here.
            t.Dispose()
            Assert.Equal(dir2, f.TextBox文件目录.Text)
            Assert.Equal(0, f.ListView1.Items.Count)
            ' The chosen folder is also written to ljbpathconfig savepath, the same value Start
            ' wrote for the first folder.
            Assert.Equal(dir2, Registry.CurrentUser.OpenSubKey("ljbpathconfig").GetValue("savepath"))
            Assert.Equal(Path.Combine(dir2, "img_0006.jpg"), ScanRun.Capture(f))
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub WatermarkIsWrittenOnTheCaptureWhenTurnedOn()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.ComboBox文件类型.SelectedIndex = 4
            f.mWaterMark.水印内容 = "WWWWWW"
            f.mWaterMark.colorIndex = 2
            f.mWaterMark.offsetX = 200
            f.mWaterMark.offsetY = 20
            ' The lambda looks for a strongly blue pixel (blue above 150, red below 80) in the
            ' region from the watermark offsets: x 200 to 499, y 20 to 79.
            Dim blue = Function(file As String)
                           Using b = ScanRun.LoadImage(file)
                               Return Enumerable.Range(200, 300).Any(Function(x) Enumerable.Range(20, 60).Any(Function(y) b.GetPixel(x, y).B > 150 AndAlso b.GetPixel(x, y).R < 80))
                           End Using
                       End Function
            ' With the same watermark settings, the region has no such pixel until CheckBox打水印 is
            ' on.
            Assert.False(blue(ScanRun.Capture(f)))
            f.CheckBox打水印.Checked = True
            Assert.True(blue(ScanRun.Capture(f)))
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub MergeJoinsTwoShotsSideBySideOrStacked()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            Dim join = Global.Scan.My.MyProject.Forms.ImagesJoin
            f.CheckBox图像合并.Checked = True
            Assert.True(join.Visible)
            For Each horizontal In {True, False}
                ' Checking one direction must uncheck the other, so exactly one of the two is set.
                If horizontal Then f.CheckBox水平.Checked = True Else f.CheckBox垂直.Checked = True
                Assert.NotEqual(f.CheckBox水平.Checked, f.CheckBox垂直.Checked)
                ' The preview image is cleared so the wait below sees the first shot arrive in
                ' ImagesJoin. The Capture that follows is the second shot and saves the joined
                ' file.
                join.PictureBox1.BackgroundImage = Nothing
                f.Button主头拍照.PerformClick()
                Assert.True(WaitFor(Function() join.PictureBox1.BackgroundImage IsNot Nothing))
                Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                    ' Two 1600x1200 shots join to 3200x1200 side by side, or 1600x2400 stacked.
                    Assert.Equal(If(horizontal, New Size(3200, 1200), New Size(1600, 2400)), b.Size)
                End Using
            Next
            ' Closing the join window unchecks CheckBox图像合并.
            join.Close()
            Assert.False(f.CheckBox图像合并.Checked)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub MergedDeskewedPairIsNamedByTheBarcodeOfItsSecondShot()
        ' a light page with a barcode on a dark desk
        Dim scene = Path.Combine(Helpers.NewFolder(), "scene.bmp")
        ' A 600x200 barcode is drawn at 500,450 inside an 800x900 light rectangle at 400,150, on a
        ' dark 1600x1200 desk.
        Dim writer As New ZXing.BarcodeWriter With {.Format = ZXing.BarcodeFormat.CODE_128}
        writer.Options.Width = 600
        writer.Options.Height = 200
        Using code = writer.Write("DOC-4711"), page As New Bitmap(1600, 1200, Imaging.PixelFormat.Format24bppRgb), g = Graphics.FromImage(page)
            g.Clear(Color.FromArgb(58, 58, 58))
            g.FillRectangle(New SolidBrush(Color.FromArgb(232, 234, 234)), 400, 150, 800, 900)
            g.DrawImage(code, 500, 450)
            page.Save(scene, Imaging.ImageFormat.Bmp)
        End Using
        ' The scene is set before Start so the very first frames already show this page. It is
        ' cleared only after Quit.
        Environment.SetEnvironmentVariable("DOCCAM_SCENE", scene)
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            Dim join = Global.Scan.My.MyProject.Forms.ImagesJoin
            f.Config.命名方式 = 3
            f.CheckBox自动纠偏.Checked = True
            ' Once deskew is on, the test waits for the first entry of return_val to become
            ' non-zero before capturing.
            Assert.True(WaitFor(Function() Field(Of Integer())(f, "return_val")(0) <> 0))
            f.CheckBox图像合并.Checked = True
            join.PictureBox1.BackgroundImage = Nothing
            f.Button主头拍照.PerformClick()
            Assert.True(WaitFor(Function() join.PictureBox1.BackgroundImage IsNot Nothing))
            ' The joined pair is saved once, and its name comes from the barcode read in the
            ' second shot.
            Assert.Equal("DOC-4711.jpg", Path.GetFileName(ScanRun.Capture(f)))
            join.Close()
        Finally
            ScanRun.Quit(f)
            Environment.SetEnvironmentVariable("DOCCAM_SCENE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub CaptureIntoAMissingFolderListsNothing()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            Dim dir = f.TextBox文件目录.Text
            ' The save folder is pointed at a path that does not exist.
            f.TextBox文件目录.Text = Path.Combine(Helpers.NewFolder(), "gone")
            For Each deskew In {False, True}
                f.CheckBox自动纠偏.Checked = deskew
                ' Every mix of deskew off/on and PNG/JPEG is tried. Each capture must finish, with
                ' isGetBmp back to False, and add no thumbnail.
                If deskew Then Assert.True(WaitFor(Function() Field(Of Integer())(f, "return_val")(0) <> 0))
                For Each type In {4, 1}
                    f.ComboBox文件类型.SelectedIndex = type
                    f.Button主头拍照.PerformClick()
                    Assert.True(WaitFor(Function() Not Field(Of Boolean)(f, "isGetBmp")))
                    Assert.Equal(0, f.ListView1.Items.Count)
                Next
            Next
            ' the preview goes on: the next capture into the folder is saved
            f.TextBox文件目录.Text = dir
            ' After the folder is restored, the next capture must be saved, so the failed ones
            ' left no state behind that blocks capturing.
            Assert.True(IO.File.Exists(ScanRun.Capture(f)))
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub CameraFramesWaitInTheirBuffersUntilTheWindowHasShownThem()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.CheckBox打开副摄像头.Checked = True
            Assert.True(WaitFor(Function() Field(Of Bitmap)(f, "S_bm") IsNot Nothing))
            ' the window is busy: the frames delivered meanwhile do not overwrite the waiting ones
            Dim copy = Function() As Byte()()
                           ' The buffer sizes are 3 bytes per pixel at 1600x1200 for bufo and
                           ' 640x480 for bufo2.
                           Dim main(1600 * 1200 * 3 - 1) As Byte, second(640 * 480 * 3 - 1) As Byte
                           Runtime.InteropServices.Marshal.Copy(Field(Of IntPtr)(f, "bufo"), main, 0, main.Length)
                           Runtime.InteropServices.Marshal.Copy(Field(Of IntPtr)(f, "bufo2"), second, 0, second.Length)
                           Return {main, second}
                       End Function
            ' Thread.Sleep keeps the UI thread busy without pumping messages, so the window cannot
            ' show frames. Frames delivered in the 400 ms between the copies must not change
            ' either buffer.
            Threading.Thread.Sleep(200)
            Dim before = copy()
            Threading.Thread.Sleep(400)
            Dim after = copy()
            Assert.True(before(0).SequenceEqual(after(0)), "main frame overwritten")
            Assert.True(before(1).SequenceEqual(after(1)), "second frame overwritten")
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub ThumbnailMenuAndSelectionPdf()
        Dim dir = Helpers.NewFolder()
        Dim f = ScanRun.Start(dir)
        Try
            ' Three captures are taken. With CheckBox保留素材 checked, ButtonPDF must build a PDF from
            ' only the two selected items and keep all three source files.
            Dim files = {ScanRun.Capture(f), ScanRun.Capture(f), ScanRun.Capture(f)}
            f.CheckBox保留素材.Checked = True
            f.ListView1.Items(0).Selected = True
            f.ListView1.Items(2).Selected = True
            ScanRun.Click(f.ButtonPDF)
            Dim pdf = Directory.GetFiles(dir, "*.pdf").Single()
            ' The regex counts page objects; \b keeps "/Type /Pages" from being counted.
            Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(IO.File.ReadAllText(pdf), "/Type\s*/Page\b").Count)
            Assert.True(files.All(Function(x) IO.File.Exists(x)))

            f.ListView1.Items(0).Selected = True
            ' Deleting the first item removes its file and its image. The remaining items'
            ' ImageIndex must be renumbered to 0 and 1.
            f.删除ToolStripMenuItem.PerformClick()
            Assert.False(IO.File.Exists(files(0)))
            Assert.Equal(2, f.ListView1.Items.Count)
            Assert.Equal(2, f.ImageList1.Images.Count)
            Assert.Equal({0, 1}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.ImageIndex).ToArray())

            ' rename: the name typed with the pointer moving over the list, ended with Enter
            f.ListView1.Items(0).Selected = True
            ' The rename is driven by real input from xdotool. The pointer is moved over the list,
            ' "page one" is typed and Enter ends the edit.
            f.重命名ToolStripMenuItem.PerformClick()
            Dim at = f.ListView1.PointToScreen(New Point(40, 40))
            Run("xdotool", $"mousemove {at.X} {at.Y} sleep 0.3 mousemove {at.X + 30} {at.Y + 20} sleep 0.3")
            Run("xdotool", "type --delay 50 ""page one""")
            Run("xdotool", "key Return")
            Assert.True(WaitFor(Function() IO.File.Exists(Path.Combine(dir, "page one.jpg")), 5000), String.Join(",", Directory.GetFiles(dir)))
            Assert.Equal("page one.jpg", f.ListView1.Items(0).Text)
            ' After the deletion, item 0 is the second capture, so its old file name must be gone.
            Assert.False(IO.File.Exists(files(1)))
            ' copy: the file list, and the paths as text for another program
            f.复制ToolStripMenuItem.PerformClick()
            ' Copy must place the path both in the file drop list and as plain text, which xclip
            ' reads back.
            Assert.Equal(Path.Combine(dir, "page one.jpg"), Clipboard.GetFileDropList()(0))
            Assert.Equal(Path.Combine(dir, "page one.jpg"), Run("xclip", "-o -selection clipboard"))
            ' Open and properties are only clicked; no result is checked.
            f.打开ToolStripMenuItem.PerformClick()
            f.属性ToolStripMenuItem.PerformClick()
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub AreaCropSavesTheDraggedRectangle()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.ComboBox文件类型.SelectedIndex = 4
            f.ToolStripButton实际像素.PerformClick()
            ' Crop mode changes the cursor. A drag from 100,100 to 300,250 at actual pixels is
            ' expected to save 200x148, after which the cursor returns to default.
            f.ToolStripButton裁剪.PerformClick()
            Assert.NotEqual(Cursors.Default, f.Cursor)
            Raise(f.Panel11, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
            Raise(f.Panel11, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 300, 250, 0))
            Raise(f.Panel11, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 300, 250, 0))
            Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                Assert.Equal(New Size(200, 148), b.Size)
            End Using
            Assert.Equal(Cursors.Default, f.Cursor)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub DeskewCutsOutTheStraightenedPage()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.ComboBox文件类型.SelectedIndex = 4
            f.CheckBox自动纠偏.Checked = True
            Assert.True(f.RadioButton单图.Enabled)
            ' the stand-in's page is A4, 960 px high, turned by 3 degrees on a dark desk
            Assert.True(WaitFor(Function() Field(Of Integer())(f, "return_val")(0) <> 0))
            Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                Assert.InRange(b.Height, 900, 1000)
                Assert.InRange(b.Width, 640, 720)
                Assert.True(ScanRun.Mean(b) > 180)
            End Using
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub SecondCameraShowsItsPanelAndCaptures()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.ComboBox文件类型.SelectedIndex = 4
            f.CheckBox打开副摄像头.Checked = True
            Assert.True(WaitFor(Function() f.Panel10.Visible AndAlso Field(Of Bitmap)(f, "S_bm") IsNot Nothing))
            ' The second device's name is compared after trimming trailing NUL characters.
            Assert.Equal("USB2.0 PC Camera", f.ComboBox副摄像头.Text.TrimEnd(ChrW(0)))
            ' With the counter at 10000, the second camera's capture is named img_10001.png with
            ' five digits, and it has that camera's 640x480 size.
            f.Config.图像序号 = 10000
            f.Button副头拍照.PerformClick()
            Assert.True(WaitFor(Function() f.ListView1.Items.Count = 1))
            Assert.Equal("img_10001.png", f.ListView1.Items(0).Text)
            Using b = ScanRun.LoadImage(Path.Combine(f.TextBox文件目录.Text, f.ListView1.Items(0).Text))
                Assert.Equal(New Size(640, 480), b.Size)
            End Using
            ' joined into the main picture: the second camera's colour bars show in the capture
            f.CheckBox与主画合并.Checked = True
            ' The 100 by 75 grid samples every 16th pixel of the 1600x1200 capture, looking for a
            ' bright green bar from the second camera.
            Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                Assert.Equal(New Size(1600, 1200), b.Size)
                Assert.True(Enumerable.Range(0, 100).Any(Function(i) Enumerable.Range(0, 75).Any(Function(j)
                                                                                                  Dim c = b.GetPixel(i * 16, j * 16)
                                                                                                  Return c.G > 200 AndAlso c.R < 60 AndAlso c.B < 60
                                                                                              End Function)))
            End Using
            f.CheckBox与主画合并.Checked = False
            f.CheckBox打开副摄像头.Checked = False
            ' Turning the second camera off hides Panel10 again.
            Assert.False(f.Panel10.Visible)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub ExitClosesTheCameraAndWritesTheSettings()
        Dim dir = Helpers.NewFolder()
        Dim f = ScanRun.Start(dir)
        f.Config.命名规则 = "page"
        f.ComboBox文件类型.SelectedIndex = 4
        ScanRun.Capture(f)
        ' No Try/Finally here, because closing the form is what the test checks. One capture
        ' raises the counter to 1, and file type index 4 must be written back as "4".
        f.Button退出.PerformClick()
        Assert.False(f.IsDisposed)     ' the first close only starts the staged shutdown
        Assert.True(WaitFor(Function() f.IsDisposed))
        Dim key = Registry.CurrentUser.OpenSubKey("ljbscanconfig")
        Assert.Equal("page", key.GetValue("NameRule"))
        Assert.Equal("1", key.GetValue("ImgIndex"))
        Assert.Equal("4", key.GetValue("FileIndex"))
        Assert.Equal(dir, Registry.CurrentUser.OpenSubKey("ljbpathconfig").GetValue("savepath"))
    End Sub
End Class
