''' Tests of 006 ZenvoRa: the form ImageVSImage driven as the program drives it, with panes of 001
''' and the camera stand-in (stubs/) delivering frames.
Public Class ZenvoRaTests
    ''' <summary>
    ''' The handlers and designer controls under test are not public, so every reflective lookup
    ''' here includes NonPublic members as well as public instance members.
    ''' </summary>
    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' A field or property of the form (controls are WithEvents properties), or of a pane.
    Private Shared Function G(o As Object, name As String) As Object
        ' Controls declared WithEvents are properties over hidden fields, so the property is tried
        ' first and a plain field is the fallback; if neither exists, GetField returns Nothing and
        ' the GetValue call throws.
        Dim p = o.GetType().GetProperty(name, Flags)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return o.GetType().GetField(name, Flags).GetValue(o)
    End Function

    ''' Calls a method or handler of the form by name.
    Private Shared Function C(o As Object, name As String, ParamArray args() As Object) As Object
        ' Handlers are invoked directly with a sender and event args, skipping the real timer or
        ' click; an overloaded name would make GetMethod throw instead of picking one.
        Return o.GetType().GetMethod(name, Flags).Invoke(o, args)
    End Function

    ''' <summary>
    ''' Runs the message loop in 10 ms steps until the condition holds or the time runs out; a
    ''' timeout is silent, so the assertion after the call is what reports a failure.
    ''' </summary>
    Private Shared Sub Pump(cond As Func(Of Boolean), Optional ms As Integer = 5000)
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop Until cond() OrElse sw.ElapsedMilliseconds > ms
    End Sub

    Private Shared Function Pane(f As Form, i As Integer) As imageVSform.imageVSform
        ' Index i follows the form's ImgForm array, not the order of the controls on screen.
        Return CType(G(f, "ImgForm"), imageVSform.imageVSform())(i)
    End Function

    Private Shared Function Panes(f As Form) As List(Of imageVSform.imageVSform)
        ' Counts only the panes currently placed on the form, which is how the tests see which
        ' layout is active.
        Return f.Controls.OfType(Of imageVSform.imageVSform)().ToList()
    End Function

    Private Shared Function ShowWidth(p As imageVSform.imageVSform) As Integer
        ' Reads the drawn width of the picture kept by the pane's mBmpObject, which changes with
        ' zoom, unlike the bitmap's own width.
        Return CInt(G(G(p, "mBmpObject"), "showWidth"))
    End Function

    Private Shared Function Centre(b As Bitmap) As Color
        ' Integer division picks the middle pixel, for example (30, 20) for a 60 by 40 bitmap;
        ' most checks read this pixel so that frames and borders do not affect them.
        Return b.GetPixel(b.Width \ 2, b.Height \ 2)
    End Function

    Private Shared Function Filled(w As Integer, h As Integer, col As Color) As Bitmap
        ' The bitmap goes to the caller undisposed, since SetBmp and Save receive it; only the
        ' Graphics is disposed here.
        Dim b As New Bitmap(w, h)
        Using g As Graphics = Graphics.FromImage(b)
            g.Clear(col)
        End Using
        Return b
    End Function

    ''' Starts the program's form, with its start-up timer run and the cameras polled once.
    Private Shared Function Start() As ZenvoRa.ImageVSImage
        Dim f As New ZenvoRa.ImageVSImage()
        f.Show()
        ' Showing the form starts TimerInit, and the test waits for it to turn itself off so that
        ' start-up has finished before anything is checked.
        Pump(Function() Not CType(G(f, "TimerInit"), Timer).Enabled)
        ' The camera poll is called once by hand, so the device lists are filled without waiting
        ' for the timer's interval.
        C(f, "Timer_check_Tick", Nothing, EventArgs.Empty)
        Return f
    End Function

    ''' Opens the camera in the selected pane and waits for a drawn frame.
    Private Shared Sub StartVideo(f As Form)
        ' The camera button acts on whichever pane is selected, so a caller selects its pane
        ' before calling this.
        CType(G(f, "ToolStripButton56"), ToolStripButton).PerformClick()
        ' Waits until the centre of bm_All is neither the 50,50,50 grey nor translucent, the point
        ' at which the tests treat a frame as drawn.
        Pump(Function() Centre(CType(G(f, "bm_All"), Bitmap)).ToArgb() <> Color.FromArgb(50, 50, 50).ToArgb() AndAlso Centre(CType(G(f, "bm_All"), Bitmap)).A = 255)
    End Sub

    ''' Answers the next modal box (file dialog, message) with its default button, as a user would.
    Private Shared Sub AnswerNextDialog(f As Form)
        ' Must be armed before the action that opens the box, because a modal call blocks this
        ' thread; the timer still ticks inside the modal message loop.
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms
                                   ' Takes the first modal form other than the main one and stops
                                   ' the timer, so each call answers a single box.
                                   If d IsNot f AndAlso d.Modal Then
                                       t.Stop()
                                       ' A box without an accept button, such as a plain message,
                                       ' is closed instead.
                                       If d.AcceptButton IsNot Nothing Then d.AcceptButton.PerformClick() Else d.Close()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' Presses, drags and releases the left button over PanelCam.
    Private Shared Sub DragOnVideo(f As Form, x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer)
        Dim cam = G(f, "PanelCam")
        C(f, "PanelCam_MouseDown", cam, New MouseEventArgs(MouseButtons.Left, 1, x0, y0, 0))
        For i = 1 To 4
            ' Four even steps with integer division, for example x0 = 20 and x1 = 120 give x = 45,
            ' 70, 95 and 120, so the stroke has points in between.
            C(f, "PanelCam_MouseMove", cam, New MouseEventArgs(MouseButtons.Left, 0, x0 + (x1 - x0) * i \ 4, y0 + (y1 - y0) * i \ 4, 0))
            ' The drawing timer's handler runs after each move so that every step is rendered, in
            ' the order a live drag would produce.
            C(f, "Timer画线_Tick", Nothing, EventArgs.Empty)
        Next
        ' The release comes at the end point, after the last move.
        C(f, "PanelCam_MouseUp", cam, New MouseEventArgs(MouseButtons.Left, 1, x1, y1, 0))
    End Sub

    <Fact>
    Public Sub StartShowsTwoPanesAndListsTheCameras()
        Dim f = Start()
        Try
            ' Start-up shows two panes, and pane 0 is the one selected.
            Assert.Equal(2, Panes(f).Count)
            Assert.Equal(0, CInt(G(f, "formId")))
            Assert.Equal(Color.LightGreen, CType(G(f, "PictureBox移动"), PictureBox).BackColor)
            ' The combo holds one entry per device counted, and the first device is selected.
            Assert.True(CInt(G(f, "DevCount")) > 0)
            Dim devices = CType(G(f, "ComboBox1"), ComboBox)
            Assert.Equal(CInt(G(f, "DevCount")), devices.Items.Count)
            Assert.Equal(0, devices.SelectedIndex)
            Assert.NotEqual("", devices.Items(0).ToString())
            ' The widest size of the device is chosen.
            Dim sizes = CType(G(f, "ComboBox2"), ComboBox)
            ' Sizes are listed as width*height text, so the part before the asterisk is the width.
            Dim widths = sizes.Items.Cast(Of Object).Select(Function(s) CInt(s.ToString().Split("*"c)(0)))
            Assert.Equal(widths.Max(), CInt(sizes.SelectedItem.ToString().Split("*"c)(0)))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LayoutsArrangeThePanesInTheirGridAndAPaneCanBeSelected()
        Dim f = Start()
        Try
            ' Each entry is the layout's picture box, its pane count and its column count; the
            ' rows are count divided by columns, for example 16 panes in 4 columns give 4 distinct
            ' tops.
            For Each l In {({"PictureBox9", 4, 2}), ({"PictureBox2", 16, 4}), ({"PictureBox10", 6, 3}), ({"PictureBox4", 64, 8}),
                           ({"PictureBox6", 1, 1}), ({"PictureBox8", 3, 3}), ({"PictureBox1", 8, 4}), ({"PictureBox3", 32, 8}), ({"PictureBox7", 2, 2})}
                C(f, CStr(l(0)) & "_Click", Nothing, EventArgs.Empty)
                Dim ps = Panes(f)
                Assert.Equal(CInt(l(1)), ps.Count)
                Assert.Equal(CInt(l(2)), ps.Select(Function(p) p.Left).Distinct().Count())
                Assert.Equal(CInt(l(1)) \ CInt(l(2)), ps.Select(Function(p) p.Top).Distinct().Count())
            Next
            ' A click on a pane selects it (red frame), the other loses its frame.
            C(Pane(f, 1), "OnClick", EventArgs.Empty)
            Assert.Equal(1, CInt(G(f, "formId")))
            ' Pixel (0, 5) lies on the pane's left edge, where a selected pane draws its red
            ' frame.
            Assert.Equal(Color.Red.ToArgb(), Pane(f, 1).显示区域缓冲.GetPixel(0, 5).ToArgb())
            Assert.NotEqual(Color.Red.ToArgb(), Pane(f, 0).显示区域缓冲.GetPixel(0, 5).ToArgb())
            ' A layout without the selected pane falls back to pane 0.
            C(f, "PictureBox6_Click", Nothing, EventArgs.Empty)
            ' The single-pane layout has no pane 1, so the selection returns to index 0.
            Assert.Equal(0, CInt(G(f, "formId")))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OpensAnImageIntoTheSelectedPaneAndPagesThroughItsFolder()
        Dim dir = Helpers.NewFolder()
        Dim cols As New Dictionary(Of String, Color) From {{"p0.bmp", Color.Red}, {"p1.bmp", Color.Blue}, {"p2.bmp", Color.Green}}
        For Each kv In cols
            Using b = Filled(60, 40, kv.Value)
                b.Save(Path.Combine(dir, kv.Key), Imaging.ImageFormat.Bmp)
            End Using
        Next
        ' The pane pages through its folder in the order the folder lists its files.
        Dim order = New DirectoryInfo(dir).GetFiles().Select(Function(x) cols(x.Name).ToArgb()).ToArray()
        Dim f = Start()
        Try
            C(Pane(f, 1), "OnClick", EventArgs.Empty)
            ' The dialog is preset to the second listed file, so paging has a file on each side of
            ' it.
            CType(G(Pane(f, 1), "OpenFileDialog1"), OpenFileDialog).FileName = Path.Combine(dir, New DirectoryInfo(dir).GetFiles()(1).Name)
            AnswerNextDialog(f)
            CType(G(f, "ToolStripButton49"), ToolStripButton).PerformClick()
            ' Only the selected pane loads the file; pane 0 stays light grey.
            Assert.Equal(order(1), Centre(Pane(f, 1).显示区域缓冲).ToArgb())
            Assert.Equal(Color.LightGray.ToArgb(), Centre(Pane(f, 0).显示区域缓冲).ToArgb())
            ' One step forward reaches the third file; two steps back from there land on the
            ' first.
            CType(G(f, "ToolStripButton8"), ToolStripButton).PerformClick()
            Assert.Equal(order(2), Centre(Pane(f, 1).显示区域缓冲).ToArgb())
            CType(G(f, "ToolStripButton7"), ToolStripButton).PerformClick()
            CType(G(f, "ToolStripButton7"), ToolStripButton).PerformClick()
            Assert.Equal(order(0), Centre(Pane(f, 1).显示区域缓冲).ToArgb())
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ZoomRotateSizeAndPanActOnTheSelectedPaneOrOnAllWhenLinked()
        Dim f = Start()
        Try
            ' Both panes hold a 200 by 100 picture, so the zoom results can be traced on either
            ' one.
            Pane(f, 0).SetBmp(Filled(200, 100, Color.Red))
            Pane(f, 1).SetBmp(Filled(200, 100, Color.Blue))
            C(Pane(f, 1), "OnClick", EventArgs.Empty)
            Dim zoomIn = CType(G(f, "ToolStripButton1"), ToolStripButton)
            zoomIn.PerformClick()
            ' Zooming in multiplies the drawn width by 1.5 (200 becomes 300) on the selected pane
            ' only.
            Assert.Equal(300, ShowWidth(Pane(f, 1)))
            Assert.Equal(200, ShowWidth(Pane(f, 0)))
            ' Zoom stops at twice the picture size.
            zoomIn.PerformClick()
            zoomIn.PerformClick()
            ' 300 times 1.5 would be 450, so the width is capped at 400, twice the picture width,
            ' and the third click leaves it there.
            Assert.Equal(400, ShowWidth(Pane(f, 1)))
            CType(G(f, "ToolStripButton4"), ToolStripButton).PerformClick()
            ' A turn of the 200 by 100 picture makes the kept bitmap 100 wide.
            Assert.Equal(100, CType(G(G(Pane(f, 1), "mBmpObject"), "BMP"), Bitmap).Width)
            CType(G(f, "ToolStripButton5"), ToolStripButton).PerformClick()
            ' After the turn, ToolStripButton5 brings the drawn width to 100.
            Assert.Equal(100, ShowWidth(Pane(f, 1)))
            ' Linked: every pane takes the action, and a drag on one pans all.
            C(f, "PictureBox联动_Click", Nothing, EventArgs.Empty)
            CType(G(f, "ToolStripButton2"), ToolStripButton).PerformClick()
            ' Linked, zooming out divides every pane by 1.5: 200 becomes 133 and 100 becomes 67,
            ' rounded.
            Assert.Equal(133, ShowWidth(Pane(f, 0)))
            Assert.Equal(67, ShowWidth(Pane(f, 1)))
            CType(G(f, "ToolStripButton6"), ToolStripButton).PerformClick()
            Dim left0 = CInt(G(G(Pane(f, 0), "mBmpObject"), "mLeft"))
            Dim left1 = CInt(G(G(Pane(f, 1), "mBmpObject"), "mLeft"))
            ' A 20 px drag to the right on pane 1 moves the left offset of both panes by 20.
            C(Pane(f, 1), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
            C(Pane(f, 1), "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 120, 100, 0))
            C(Pane(f, 1), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 120, 100, 0))
            Assert.Equal(left0 + 20, CInt(G(G(Pane(f, 0), "mBmpObject"), "mLeft")))
            Assert.Equal(left1 + 20, CInt(G(G(Pane(f, 1), "mBmpObject"), "mLeft")))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub VideoZoomFollowsTheSelectedVideoPaneOrTheLinkAndStaysWithinItsLimits()
        Dim f = Start()
        Try
            StartVideo(f)
            Pane(f, 1).SetBmp(Filled(200, 100, Color.Blue))
            Dim zoomIn = CType(G(f, "ToolStripButton1"), ToolStripButton)
            Dim zoomOut = CType(G(f, "ToolStripButton2"), ToolStripButton)
            ' Records the video zoom value before the first click, since each click adds or
            ' removes 10 from it.
            Dim fit = CInt(G(f, "放大倍数"))
            zoomIn.PerformClick()
            Assert.Equal(fit + 10, CInt(G(f, "放大倍数")))
            ' While the video pane is selected, zooming does not reach pane 1, which keeps its
            ' width of 200.
            Assert.Equal(200, ShowWidth(Pane(f, 1)))
            For i = 1 To 50
                zoomIn.PerformClick()
            Next
            ' Fifty clicks in stop at 400, and fifty clicks out stop at 10, the video zoom's
            ' limits.
            Assert.Equal(400, CInt(G(f, "放大倍数")))
            For i = 1 To 50
                zoomOut.PerformClick()
            Next
            Assert.Equal(10, CInt(G(f, "放大倍数")))
            ' Another pane selected: the video keeps its zoom; linked: both move.
            C(Pane(f, 1), "OnClick", EventArgs.Empty)
            zoomIn.PerformClick()
            ' With pane 1 selected, only the picture zooms, from 200 to 300, and the video stays
            ' at 10.
            Assert.Equal(10, CInt(G(f, "放大倍数")))
            Assert.Equal(300, ShowWidth(Pane(f, 1)))
            C(f, "PictureBox联动_Click", Nothing, EventArgs.Empty)
            zoomIn.PerformClick()
            ' Linked, the video moves from 10 to 20 and the picture from 300 to a capped 400.
            Assert.Equal(20, CInt(G(f, "放大倍数")))
            Assert.Equal(400, ShowWidth(Pane(f, 1)))
            ' Linked or not, the left turn turns the video left (270 degrees clockwise).
            CType(G(f, "ToolStripButton3"), ToolStripButton).PerformClick()
            ' The left turn sets 翻转角度 to 270 even while the panes are linked.
            Assert.Equal(270, CInt(G(f, "翻转角度")))
            CType(G(f, "ToolStripButton6"), ToolStripButton).PerformClick()
            ' After ToolStripButton6 the video zoom is expected to be at most 100.
            Assert.True(CInt(G(f, "放大倍数")) <= 100)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ShowsLiveVideoInThePaneAndChangesItsResolution()
        Dim f = Start()
        Try
            C(Pane(f, 1), "OnClick", EventArgs.Empty)
            StartVideo(f)
            Dim cam = CType(G(f, "PanelCam"), Panel)
            Assert.True(cam.Visible)
            ' The video panel sits 2 px inside the selected pane on each side, so it is 4 px
            ' narrower.
            Assert.Equal(Pane(f, 1).Left + 2, cam.Left)
            Assert.Equal(Pane(f, 1).Width - 4, cam.Width)
            Assert.True(CBool(G(f, "isOpenMainCam")))
            Dim frame = Centre(CType(G(f, "bm_All"), Bitmap))
            Assert.NotEqual(Color.FromArgb(50, 50, 50).ToArgb(), frame.ToArgb())
            ' Another size, applied with OK in the settings panel: the camera restarts at that size.
            CType(G(f, "ToolStripButton9"), ToolStripButton).PerformClick()
            Dim sizes = CType(G(f, "ComboBox2"), ComboBox)
            ' Picks an index other than the current one, so the size really changes.
            sizes.SelectedIndex = If(sizes.SelectedIndex = 0, 1, 0)
            Dim w = CInt(sizes.SelectedItem.ToString().Split("*"c)(0))
            CType(G(f, "Button1"), Button).PerformClick()
            ' Waits for Timer切换 to finish the restart before reading the new width.
            Pump(Function() Not CType(G(f, "Timer切换"), Timer).Enabled)
            Assert.Equal(w, CInt(G(f, "ImgWidth")))
            Assert.True(CBool(G(f, "isOpenMainCam")))
            ' The new size shows up in frames only after some delay, so the test waits for a frame
            ' of width w.
            Pump(Function() CType(G(f, "bm"), Bitmap).Width = w)
            Assert.Equal(w, CType(G(f, "bm"), Bitmap).Width)
            ' The camera button on another pane moves the video there.
            C(Pane(f, 0), "OnClick", EventArgs.Empty)
            CType(G(f, "ToolStripButton56"), ToolStripButton).PerformClick()
            ' Pressing the camera button again with pane 0 selected moves the panel onto pane 0
            ' and updates VideoFormID.
            Assert.Equal(Pane(f, 0).Left + 2, cam.Left)
            Assert.Equal(0, CInt(G(f, "VideoFormID")))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UnpluggingTheLastCameraClosesTheVideo()
        Dim f = Start()
        Try
            StartVideo(f)
            ' With the variable set to "0", the next poll is expected to find no cameras and close
            ' the open video.
            Environment.SetEnvironmentVariable("DOCCAM_CAMERAS", "0")
            C(f, "Timer_check_Tick", Nothing, EventArgs.Empty)
            Assert.False(CBool(G(f, "isOpenMainCam")))
            Assert.False(CType(G(f, "PanelCam"), Panel).Visible)
            Assert.Equal(0, CType(G(f, "ComboBox1"), ComboBox).Items.Count)
        Finally
            ' Clearing the variable in Finally keeps the camera count at its default for the tests
            ' that follow.
            Environment.SetEnvironmentVariable("DOCCAM_CAMERAS", Nothing)
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SnapshotPutsTheFrameIntoThePaneAndClosesTheVideo()
        Dim f = Start()
        Try
            StartVideo(f)
            CType(G(f, "ToolStripButton55"), ToolStripButton).PerformClick()
            ' The snapshot closes the panel, so the test waits for it to hide before checking.
            Pump(Function() Not CType(G(f, "PanelCam"), Panel).Visible)
            Assert.False(CBool(G(f, "isOpenMainCam")))
            Dim shot = CType(G(G(Pane(f, 0), "mBmpObject"), "BMP"), Bitmap)
            ' The snapshot goes to pane 0 at the camera's width, which the pane no longer shows as
            ' empty light grey.
            Assert.Equal(CInt(G(f, "ImgWidth")), shot.Width)
            Assert.NotEqual(Color.LightGray.ToArgb(), Centre(Pane(f, 0).显示区域缓冲).ToArgb())
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DrawsOnTheVideoWithEveryToolWidthTypeColourAndTransparencyAndClears()
        Dim f = Start()
        Try
            StartVideo(f)
            Dim see = Function() CType(G(f, "seeBmp"), Bitmap)
            ' Pen 1 (line), 10 px, red, 50 %.
            C(f, "PictureBox画笔1_Click", Nothing, EventArgs.Empty)
            C(f, "LineWidthClick", "10", EventArgs.Empty)
            C(f, "ColorClick", "红色", EventArgs.Empty)
            C(f, "PictureBox透明度_Click", Nothing, EventArgs.Empty)
            Dim track = G(f, "VTrackBar1")
            ' The bar's value and its isScroll flag are both set before the mouse-up handler runs,
            ' as a drag of the bar leaves them, and pane 1 then reads 50.
            track.GetType().GetMethod("setValue").Invoke(track, {50})
            track.GetType().GetField("isScroll").SetValue(track, True)
            C(f, "VTrackBar1_MouseUp", track, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal(50, CInt(G(Pane(f, 1), "透明度")))
            DragOnVideo(f, 20, 30, 120, 30)
            Dim px = see().GetPixel(70, 30)
            ' 50 % of 255 is 127.5, stored as alpha 128; (70, 30) lies midway along the line drawn
            ' from x 20 to x 120.
            Assert.Equal(128, CInt(px.A))
            Assert.True(px.R > 200 AndAlso px.G < 50)
            ' Fifteen pixels below a 10 px line is outside its 5 px half width, so that pixel
            ' stays transparent.
            Assert.Equal(0, CInt(see().GetPixel(70, 45).A))
            ' Pen 2 (dashed), pen 3 (freehand), the circle shape: each leaves its stroke.
            C(f, "PictureBox画笔2_Click", Nothing, EventArgs.Empty)
            DragOnVideo(f, 20, 80, 120, 80)
            Dim inked = Enumerable.Range(20, 100).Count(Function(x) see().GetPixel(x, 80).A > 0)
            ' The dashed pen inks between 30 and 95 of the 100 pixels along its path, so it has
            ' both dashes and gaps.
            Assert.InRange(inked, 30, 95)
            C(f, "PictureBox画笔3_Click", Nothing, EventArgs.Empty)
            DragOnVideo(f, 20, 120, 120, 160)
            ' (70, 140) is the midpoint of the freehand drag from (20, 120) to (120, 160).
            Assert.True(see().GetPixel(70, 140).A > 0)
            C(f, "PictureBox图形_Click", Nothing, EventArgs.Empty)
            C(f, "PictureBox矩形_Click", Nothing, EventArgs.Empty)
            DragOnVideo(f, 150, 150, 200, 200)
            ' The shape fills the dragged box from 150 to 200; its left edge at (150, 175) is
            ' inked and its centre (175, 175) is empty.
            Assert.True(see().GetPixel(150, 175).A > 0)
            Assert.Equal(0, CInt(see().GetPixel(175, 175).A))
            ' The highlighter draws on its own layer; the eraser clears the pens' layer.
            C(f, "PictureBox荧光笔_Click", Nothing, EventArgs.Empty)
            DragOnVideo(f, 20, 250, 120, 250)
            ' The highlighter writes to glitterBmp, not to seeBmp.
            Assert.Equal(Color.LightGreen.ToArgb(), CType(G(f, "glitterBmp"), Bitmap).GetPixel(70, 250).ToArgb())
            C(f, "PictureBox橡皮刷_Click", Nothing, EventArgs.Empty)
            ' The eraser's vertical drag through (70, 140) clears the freehand stroke there.
            DragOnVideo(f, 70, 130, 70, 150)
            Assert.Equal(0, CInt(see().GetPixel(70, 140).A))
            Assert.Equal(9, CInt(G(Pane(f, 0), "myshape")))
            ' Clear removes every drawing.
            C(f, "PictureBox删除_Click", Nothing, EventArgs.Empty)
            ' Clearing empties both layers.
            Assert.Equal(0, CInt(see().GetPixel(70, 30).A))
            Assert.Equal(0, CInt(CType(G(f, "glitterBmp"), Bitmap).GetPixel(70, 250).A))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SavesTheSelectedPaneAsJpgInTheSaveFolder()
        Dim dir = Helpers.NewFolder()
        ' The save folder is read from the current user's registry, so the old value is kept here
        ' and restored in Finally.
        Dim key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("ljbpathconfig")
        Dim before = key.GetValue("savepath")
        key.SetValue("savepath", dir)
        Dim f = Start()
        Try
            Pane(f, 0).SetBmp(Filled(100, 80, Color.Blue))
            AnswerNextDialog(f)
            C(f, "PictureBox保存_Click", Nothing, EventArgs.Empty)
            ' Exactly one Pic_*.jpg file is expected, and its path must match tipsPath once
            ' backslashes become forward slashes.
            Dim file = Directory.GetFiles(dir, "Pic_*.jpg").Single()
            Assert.Equal(file, CStr(G(f, "tipsPath")).Replace("\", "/"))
            Using b As New Bitmap(file)
                Assert.Equal(Pane(f, 0).Width, b.Width)
                Assert.True(Centre(b).B > 200 AndAlso Centre(b).R < 50)
                ' In the pane's buffer, (0, 5) holds the red selection frame; a red value under
                ' 250 shows the frame is absent from the saved file while allowing for JPEG colour
                ' loss.
                Assert.True(b.GetPixel(0, 5).R < 250)
            End Using
            ' With the video over the selected pane, the frame is saved with its drawing.
            StartVideo(f)
            ' Gives the video time to deliver frames before saving.
            Threading.Thread.Sleep(1000)
            AnswerNextDialog(f)
            C(f, "PictureBox保存_Click", Nothing, EventArgs.Empty)
            Using b As New Bitmap(CStr(G(f, "tipsPath")).Replace("\", "/"))
                ' A save made while the video covers the selected pane has the width of the video
                ' panel.
                Assert.Equal(CType(G(f, "PanelCam"), Panel).Width, b.Width)
                Assert.NotEqual(Color.LightGray.ToArgb(), Centre(b).ToArgb())
            End Using
        Finally
            f.Close()
            If before Is Nothing Then key.DeleteValue("savepath") Else key.SetValue("savepath", before)
        End Try
    End Sub

    <Fact>
    Public Sub ClosesWithTheCamera()
        Dim f = Start()
        StartVideo(f)
        ' PictureBox12 then PictureBox13 close the form; the form is disposed afterwards, so there
        ' is no Finally to close it.
        C(f, "PictureBox12_Click", Nothing, EventArgs.Empty)
        C(f, "PictureBox13_Click", Nothing, EventArgs.Empty)
        Assert.True(f.IsDisposed)
        Assert.False(CBool(G(f, "isOpenMainCam")))
    End Sub

    <Fact>
    Public Sub RepaintedPopupsKeepOneSetOfHandlers()
        Dim f = Start()
        Try
            Dim items = {"LineWidth1", "LineType1", "MColor1"}
            ' Each repaint calls all three popup paint handlers once with a Graphics of the form.
            Dim repaint = Sub()
                              For Each n In {"Panel线宽_Paint", "PictureBox线型_Paint", "Panel颜色_Paint"}
                                  Using g = f.CreateGraphics()
                                      C(f, n, Nothing, New PaintEventArgs(g, f.ClientRectangle))
                                  End Using
                              Next
                          End Sub
            repaint()
            ' The MouseEnter handler counts after the first repaint are the baseline, and two more
            ' repaints must leave them unchanged.
            Dim counts = items.Select(Function(n) Helpers.Handlers(CType(G(f, n), Control), "MouseEnter")).ToList()
            repaint() : repaint()
            Assert.Equal(counts, items.Select(Function(n) Helpers.Handlers(CType(G(f, n), Control), "MouseEnter")).ToList())
        Finally
            f.Close()
        End Try
    End Sub
End Class
