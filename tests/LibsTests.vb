''' Tests of the picture pane 001 imageVSform, driven as a host form drives it: shown on a form,
''' its public methods called, mouse input raised on the control itself.
Public Class ImageVSformTests
    ''' <summary>
    ''' ARGB value of the pane's light gray background (211,211,211); assertions compare pixels with
    ''' it to prove nothing was drawn there.
    ''' </summary>
    Shared ReadOnly Gray As Integer = Color.LightGray.ToArgb()

    ''' A 300x200 pane on a shown form.
    Private Shared Function NewPane(ByRef f As Form) As imageVSform.imageVSform
        ' The form is 20 pixels larger each way than the pane so the whole 300x200 pane is inside
        ' the client area. Pane pixel (150,100) is its centre, where a centred picture always
        ' lands.
        f = New Form With {.ClientSize = New Size(320, 220)}
        ' ID 7 comes back from the pane as the string "7", the sender of its open and click
        ' callbacks, which the tests check.
        Dim p As New imageVSform.imageVSform With {.Size = New Size(300, 200), .ID = 7}
        f.Controls.Add(p)
        ' The form is shown before the callbacks are set and before any test calls a pane method.
        f.Show()
        ' Each of the three callbacks gets an empty handler, so every one has something to call; a
        ' test replaces only the one it watches.
        p.ClickEvent = Sub(s, e) Exit Sub
        p.OpenImgEvent = Sub(s, e) Exit Sub
        p.LinkageEvent = Sub(s, e) Exit Sub
        Return p
    End Function

    ''' <summary>
    ''' Returns a new w by h bitmap filled with one colour. Tests that need two colours paint a
    ''' rectangle over it afterwards.
    ''' </summary>
    Friend Shared Function Solid(w As Integer, h As Integer, c As Color) As Bitmap
        Dim b As New Bitmap(w, h)
        Using g = Graphics.FromImage(b)
            g.Clear(c)
        End Using
        Return b
    End Function

    ''' <summary>
    ''' Reads the pane's 显示区域缓冲 bitmap directly, so checks see exactly what the pane rendered
    ''' without going through the screen.
    ''' </summary>
    Private Shared Function Px(p As imageVSform.imageVSform, x As Integer, y As Integer) As Integer
        Return p.显示区域缓冲.GetPixel(x, y).ToArgb()
    End Function

    ''' Width of the picture along row y: pixels mostly of the picture, not the background.
    Private Shared Function ShownWidth(p As imageVSform.imageVSform, y As Integer) As Integer
        ' Counts pixels far from light gray: the sum of channel distances from 211 must pass 240.
        ' Pure red (255,0,0) gives 44+211+211 = 466, so it counts, and lime and blue count the
        ' same way. The background gives 0, so a row through a solid picture yields the picture's
        ' width in pixels.
        Dim n = 0
        For x = 0 To p.显示区域缓冲.Width - 1
            Dim c = p.显示区域缓冲.GetPixel(x, y)
            If Math.Abs(c.R - 211) + Math.Abs(c.G - 211) + Math.Abs(c.B - 211) > 240 Then n += 1
        Next
        Return n
    End Function

    Friend Shared Sub Mouse(c As Control, what As String, x As Integer, y As Integer, Optional b As MouseButtons = MouseButtons.Left, Optional clicks As Integer = 1)
        ' Calls the control's protected On<what> method by reflection, so the control's own mouse
        ' handlers run at once without real input or a message loop. The wheel delta is 0.
        GetType(Control).GetMethod("On" & what, BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(c, New Object() {New MouseEventArgs(b, clicks, x, y, 0)})
    End Sub

    Friend Shared Sub Pump(ms As Integer, Optional until As Func(Of Boolean) = Nothing)
        ' Time is measured with Environment.TickCount in milliseconds from the moment of the call.
        Dim t = Environment.TickCount
        ' Stops after ms milliseconds, or earlier once until returns True. When until is Nothing
        ' it waits the full time.
        While Environment.TickCount - t < ms AndAlso (until Is Nothing OrElse Not until())
            ' DoEvents lets timers, paints and queued work run between checks. The 10 ms sleep
            ' keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' Answers the pane's open dialog the way a user does: file name typed, Open pressed (again
    ''' while the dialog stays; Cancel after 5 s, so a failure ends the test instead of hanging it).
    Private Shared Sub OpenThroughDialog(p As imageVSform.imageVSform, file As String)
        ' The timer has to be armed before OpenImage is called, because the dialog blocks that
        ' call. Its ticks still fire inside the dialog's modal loop.
        Dim t As New Timer With {.Interval = 200}, tries = 0
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   ' Only a form with an AcceptButton is taken as the open dialog;
                                   ' the test form has none and is skipped.
                                   If f.AcceptButton Is Nothing Then Continue For
                                   tries += 1
                                   ' 25 ticks of 200 ms is about 5 s. After that Cancel is
                                   ' pressed, so OpenImage returns and the test's assertions fail
                                   ' instead of hanging.
                                   If tries > 25 Then DirectCast(f.CancelButton, Button).PerformClick() : Exit For
                                   For Each c As Control In f.Controls
                                       ' The editable (DropDown) combo box is taken as the file
                                       ' name field, and the full path is typed into it.
                                       If TypeOf c Is ComboBox AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = file
                                   Next
                                   ' Open is pressed again on every later tick while the dialog
                                   ' stays, until it closes.
                                   f.AcceptButton.PerformClick()
                                   Exit For
                               Next
                           End Sub
        t.Start()
        p.OpenImage()
        ' OpenImage has returned, so the dialog is gone. The timer is stopped and disposed so it
        ' cannot act on a later dialog.
        t.Stop()
        t.Dispose()
    End Sub

    <Fact>
    Public Sub OpensAnImageThroughTheDialogAndStepsThroughItsFolder()
        Dim dir = Helpers.NewFolder()
        Solid(40, 30, Color.Red).Save(Path.Combine(dir, "a.png"))
        Solid(40, 30, Color.Lime).Save(Path.Combine(dir, "b.png"))
        Solid(40, 30, Color.Blue).Save(Path.Combine(dir, "c.png"))
        ' A non-picture file in the same folder must not appear among the pictures the pane steps
        ' through.
        File.WriteAllText(Path.Combine(dir, "notes.txt"), "x")
        ' the folder's own order (unsorted here), pictures only
        Dim colour As New Dictionary(Of String, Color) From {{"a.png", Color.Red}, {"b.png", Color.Lime}, {"c.png", Color.Blue}}
        ' The expected stepping order is the folder listing's own order, filtered to .png files.
        Dim order = New DirectoryInfo(dir).GetFiles().Select(Function(x) x.Name).Where(Function(n) n.EndsWith(".png")).ToList()
        Dim f As Form = Nothing, p = NewPane(f)
        Dim opened As Object = Nothing
        p.OpenImgEvent = Sub(s, e) opened = s
        ' The middle picture is opened, so the test can step both forward and back from it.
        OpenThroughDialog(p, Path.Combine(dir, order(1)))
        ' The open callback's sender is the pane's ID as a string.
        Assert.Equal("7", opened)
        Assert.Equal(colour(order(1)).ToArgb(), Px(p, 150, 100))
        p.下一张()
        Assert.Equal(colour(order(2)).ToArgb(), Px(p, 150, 100))
        p.下一张()                                          ' stays at the last
        Assert.Equal(colour(order(2)).ToArgb(), Px(p, 150, 100))
        ' Two steps back from the last picture reach the first one.
        p.上一张() : p.上一张()
        Assert.Equal(colour(order(0)).ToArgb(), Px(p, 150, 100))
        f.Close()
    End Sub

    <Fact>
    Public Sub OpensJpegNamesAndKeepsThePictureForAFileThatIsNone()
        Dim dir = Helpers.NewFolder()
        Solid(40, 30, Color.Red).Save(Path.Combine(dir, "a.jpeg"), Imaging.ImageFormat.Jpeg)
        Solid(40, 30, Color.Lime).Save(Path.Combine(dir, "b.png"))
        File.WriteAllText(Path.Combine(dir, "notes.txt"), "x")
        ' The expected order includes the .jpeg file, so a picture with a four-letter extension
        ' must be stepped to like the others.
        Dim order = New DirectoryInfo(dir).GetFiles().Select(Function(x) x.Name).Where(Function(n) n <> "notes.txt").ToList()
        Dim f As Form = Nothing, p = NewPane(f)
        OpenThroughDialog(p, Path.Combine(dir, "a.jpeg"))
        ' Whichever side of a.jpeg the png lies on in the folder order, one step toward it must
        ' show lime.
        If order(0) = "a.jpeg" Then p.下一张() Else p.上一张()
        Assert.Equal(Color.Lime.ToArgb(), Px(p, 150, 100))   ' the jpeg is in the folder's list
        ' Opening a text file through the dialog leaves the lime picture displayed.
        OpenThroughDialog(p, Path.Combine(dir, "notes.txt"))  ' All files: no picture, no exception
        Assert.Equal(Color.Lime.ToArgb(), Px(p, 150, 100))
        f.Close()
    End Sub

    <Fact>
    Public Sub WheelOverThePaneZoomsWhereverItsFormStands()
        Dim f As Form = Nothing, p = NewPane(f)
        ' Moving the form and the pane means client and screen coordinates differ. The zoom must
        ' still centre on the pane.
        f.Location = New Point(400, 300) : p.Location = New Point(10, 10)
        p.SetBmp(Solid(60, 40, Color.Red))
        ' The cursor is placed over the pane's centre, and Pump lets the move take effect before
        ' the wheel event.
        Cursor.Position = p.PointToScreen(New Point(150, 100))
        Pump(200)
        ' A wheel delta of -120 turns the 60-pixel-wide picture into 90 pixels, the same result as
        ' one 放大.
        GetType(Control).GetMethod("OnMouseWheel", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(p, New Object() {New MouseEventArgs(MouseButtons.None, 0, 150, 100, -120)})
        Assert.Equal(90, ShownWidth(p, 100))
        f.Close()
    End Sub

    <Fact>
    Public Sub ZoomsInAndOutWithinItsLimits()
        Dim f As Form = Nothing, p = NewPane(f)
        p.SetBmp(Solid(60, 40, Color.Red))
        ' The picture's 60 pixels fit inside 300, so it is shown at its own size.
        Assert.Equal(60, ShownWidth(p, 100))     ' a small picture is not enlarged to fit
        p.放大()
        ' Each 放大 multiplies by 1.5: 60 becomes 90. Two more would give 202, but the width stops
        ' at 120.
        Assert.Equal(90, ShownWidth(p, 100))
        p.放大() : p.放大()
        Assert.Equal(120, ShownWidth(p, 100))    ' at most twice its size
        ' 缩小 divides by 1.5: 120 becomes 80. Ten more steps stop at 60/15 = 4 pixels.
        p.缩小()
        Assert.Equal(80, ShownWidth(p, 100))
        For i = 1 To 10 : p.缩小() : Next
        Assert.Equal(4, ShownWidth(p, 100))      ' at least a fifteenth
        f.Close()
    End Sub

    <Fact>
    Public Sub RotatesAQuarterTurnEachWay()
        Dim f As Form = Nothing, p = NewPane(f)
        Dim b = Solid(60, 40, Color.Red)
        Using g = Graphics.FromImage(b)
            ' Left half red, right half blue, so the direction of a quarter turn can be read off
            ' the colours.
            g.FillRectangle(Brushes.Blue, 30, 0, 30, 40)
        End Using
        p.SetBmp(b)
        ' After the turn the picture is 40 wide by 60 tall, centred at y 70..129. Row 75 lies in
        ' its top part and row 125 in its bottom part.
        p.右旋转()                                ' left half (red) turns to the top
        Assert.Equal(40, ShownWidth(p, 100))
        Assert.Equal(Color.Red.ToArgb(), Px(p, 150, 75))
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 150, 125))
        ' Two left turns after one right turn make a net quarter turn left from the original, so
        ' red ends up at the bottom.
        p.左旋转() : p.左旋转()                   ' now it is at the bottom
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 150, 75))
        Assert.Equal(Color.Red.ToArgb(), Px(p, 150, 125))
        f.Close()
    End Sub

    <Fact>
    Public Sub RotatesOpenedJpegBmpAndPngPicturesEachWayWithZoomBetween()
        Dim dir = Helpers.NewFolder()
        Dim f As Form = Nothing, p = NewPane(f)
        For Each kind In {"jpg", "bmp", "png"}
            ' A 400x300 picture in 24-bit format, red on the left and blue on the right, saved in
            ' each of the three formats.
            Dim b As New Bitmap(400, 300, Imaging.PixelFormat.Format24bppRgb)
            Using g = Graphics.FromImage(b)
                g.Clear(Color.Red)
                g.FillRectangle(Brushes.Blue, 200, 0, 200, 300)
            End Using
            Dim file = Path.Combine(dir, "p." & kind)
            b.Save(file, If(kind = "jpg", Imaging.ImageFormat.Jpeg, If(kind = "bmp", Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Png)))
            OpenThroughDialog(p, file)
            ' Net turn: right, left, left is one left turn, giving a 300x400 picture. Fitted to
            ' 200 rows, that is a scale of 0.5, so the width is 150. The zoom in and zoom out in
            ' between cancel out. The range of 149..151 allows for jpeg edge blur.
            p.右旋转() : p.放大() : p.左旋转() : p.缩小() : p.左旋转()      ' a quarter turn left: red at the bottom
            Assert.InRange(ShownWidth(p, 100), 149, 151)
            ' Channel thresholds rather than exact ARGB values, because jpeg compression shifts
            ' the colours.
            Assert.True(p.显示区域缓冲.GetPixel(150, 150).R > 200, kind)
            Assert.True(p.显示区域缓冲.GetPixel(150, 50).B > 200, kind)
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub ShowsActualSizeAndFitsAgain()
        Dim f As Form = Nothing, p = NewPane(f)
        ' 900x600 red with a 300x200 blue block at (300,200), exactly the pane's size at the
        ' picture's centre.
        Dim b = Solid(900, 600, Color.Red)
        Using g = Graphics.FromImage(b)
            g.FillRectangle(Brushes.Blue, 300, 200, 300, 200)
        End Using
        p.SetBmp(b)
        ' Fitting scales by 1/3, giving 300x200. Pane pixel (20,100) maps to picture (60,300),
        ' which is red.
        Assert.Equal(300, ShownWidth(p, 100))    ' fitted: the whole picture in the pane
        Assert.Equal(Color.Red.ToArgb(), Px(p, 20, 100))
        ' At 1:1 around the centre, the pane shows picture columns 300..599 and rows 200..399,
        ' which is the blue block alone. Both far corners are blue.
        p.实际大小()                              ' 1:1 around the centre: only the blue middle shows
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 20, 20))
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 280, 180))
        p.适合大小()
        Assert.Equal(Color.Red.ToArgb(), Px(p, 20, 100))
        f.Close()
    End Sub

    <Fact>
    Public Sub ClickReportsThePaneAndTheHostFramesIt()
        Dim f As Form = Nothing, p = NewPane(f)
        Dim clicked As Object = Nothing
        ' The host reacts to the click by selecting the pane, as a host form would.
        p.ClickEvent = Sub(s, e)
                           p.SetSelectStatus(True)
                           clicked = s
                       End Sub
        ' OnClick is called directly, so the pane's click handler runs synchronously.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p, New Object() {EventArgs.Empty})
        Assert.Equal("7", clicked)
        ' While selected, column 0 of the pane (its frame) is drawn red. Clearing the selection
        ' restores gray.
        Assert.Equal(Color.Red.ToArgb(), Px(p, 0, 100))
        p.SetSelectStatus(False)
        Assert.Equal(Gray, Px(p, 0, 100))
        f.Close()
    End Sub

    <Fact>
    Public Sub DragPansThePictureOrTellsTheHostWhenLinked()
        Dim f As Form = Nothing, p = NewPane(f)
        ' A 100x60 picture centred in 300x200 lands at x 100..199 and y 70..129.
        p.SetBmp(Solid(100, 60, Color.Red))      ' shown at x 100..199, y 70..129
        Mouse(p, "MouseDown", 150, 100)
        ' A drag of (+20,+10) with the left button moves the picture to x 120..219 and y 80..139.
        ' Pixel (110,75) is left behind as gray, and pixel (215,135) is now covered.
        Mouse(p, "MouseMove", 170, 110, MouseButtons.Left)
        Mouse(p, "MouseUp", 170, 110)
        Assert.Equal(Gray, Px(p, 110, 75))
        Assert.Equal(Color.Red.ToArgb(), Px(p, 215, 135))

        Dim sent As Object = Nothing
        p.LinkageEvent = Sub(s, e) sent = s
        ' With linkage on, a drag is not applied to the pane. Instead the offset goes to the host
        ' as a "dx*dy" string.
        p.SetIsLinkage(True)
        Mouse(p, "MouseDown", 150, 100)
        ' A move from (150,100) to (140,103) gives dx -10 and dy 3, so the string is "-10*3".
        Mouse(p, "MouseMove", 140, 103)
        Mouse(p, "MouseUp", 140, 103)
        Assert.Equal("-10*3", sent)
        Assert.Equal(Color.Red.ToArgb(), Px(p, 215, 135))   ' the host decides; the pane did not move
        f.Close()
    End Sub

    <Fact>
    Public Sub PanKeepsAHundredPixelsOfThePictureInView()
        Dim f As Form = Nothing, p = NewPane(f)
        p.SetBmp(Solid(100, 60, Color.Red))
        ' The offset is pushed far past the bottom-left. The picture is held at the pane's left
        ' edge (x 0..99), close to the bottom, while x 101 stays gray.
        p.Linkage(-1000, 1000)
        Assert.Equal(Color.Red.ToArgb(), Px(p, 50, p.显示区域缓冲.Height - 50))
        Assert.Equal(Gray, Px(p, 101, p.显示区域缓冲.Height - 50))
        f.Close()
    End Sub

    ''' Shape codes: 2 line, 3 dashed, 4 arrow, 5 triangle, 6 circle around the press point,
    ''' 7 rectangle; a press at (100,100) dragged to (140,140), a pixel on each outline.
    <Theory>
    <InlineData(2, 120, 120)>
    <InlineData(3, 102, 102)>
    <InlineData(4, 137, 137)>
    <InlineData(5, 120, 140)>
    <InlineData(6, 60, 100)>
    <InlineData(7, 140, 120)>
    Public Sub DrawsShapesFromThePressPoint(shape As Integer, x As Integer, y As Integer)
        Dim f As Form = Nothing, p = NewPane(f)
        ' Drawing is turned on. The arguments appear to be shape code, pen width 5, colour, and
        ' 100% opacity.
        p.EnablePaint(True)
        p.SetPainting(shape, 5, Color.Blue, 100)
        Mouse(p, "MouseDown", 100, 100)
        ' An intermediate move checks that the shape follows the latest pointer position, not the
        ' first move.
        Mouse(p, "MouseMove", 120, 130)
        Mouse(p, "MouseMove", 140, 140)
        ' Until the button is released, the shape is only previewed, not written into the buffer.
        Assert.Equal(Gray, Px(p, x, y))                     ' only a preview until release
        Mouse(p, "MouseUp", 140, 140)
        Assert.Equal(Color.Blue.ToArgb(), Px(p, x, y))
        ' A point far from every shape stays background.
        Assert.Equal(Gray, Px(p, 250, 30))
        ' delete removes the drawn shape, so the outline pixel returns to gray.
        p.delete()                                          ' clear
        Assert.Equal(Gray, Px(p, x, y))
        f.Close()
    End Sub

    <Fact>
    Public Sub DashedLineKeepsItsGaps()
        Dim f As Form = Nothing, p = NewPane(f)
        p.EnablePaint(True)
        ' Code 3 is the dashed line. It is drawn horizontally across the pane along row 100.
        p.SetPainting(3, 5, Color.Blue, 100)
        Mouse(p, "MouseDown", 20, 100)
        Mouse(p, "MouseMove", 280, 100)
        Mouse(p, "MouseUp", 280, 100)
        ' dashes of three widths, gaps of one: about a fifth of the line is background
        Dim gaps = Enumerable.Range(30, 240).Count(Function(x) Px(p, x, 100) = Gray)
        Assert.InRange(gaps, 30, 80)
        f.Close()
    End Sub

    ''' Freehand (1) and highlighter (8) follow the pointer, drawn by the timer while pressed;
    ''' the opacity is a percentage.
    <Theory>
    <InlineData(1)>
    <InlineData(8)>
    Public Sub DrawsFreehandAlongThePointer(shape As Integer)
        Dim f As Form = Nothing, p = NewPane(f)
        p.EnablePaint(True)
        ' Pen width 6 at 50% opacity, so red is blended with the gray background.
        p.SetPainting(shape, 6, Color.Red, 50)
        Mouse(p, "MouseDown", 50, 50)
        For x = 60 To 200 Step 10
            ' The points run from (50,50) to (200,100) with y = 50 + (x-50)\3. At x = 110 the path
            ' is at y = 70.
            Mouse(p, "MouseMove", x, 50 + (x - 50) \ 3)
        Next
        ' Pump lets the pane's timer run and draw the stroke while the button is still down.
        Pump(200)
        Mouse(p, "MouseUp", 200, 100)
        Dim c = p.显示区域缓冲.GetPixel(110, 70)
        ' Red at 50% over gray is about R (255+211)/2 = 233 and G 211/2 = 105, so the checks are R
        ' > 220 and G < 150.
        Assert.True(c.R > 220 AndAlso c.G < 150, c.ToString())
        Assert.Equal(Gray, Px(p, 110, 150))
        f.Close()
    End Sub

    <Fact>
    Public Sub EraserClearsStrokesAlongItsPath()
        Dim f As Form = Nothing, p = NewPane(f)
        p.EnablePaint(True)
        ' A rectangle from (50,50) to (250,150) gives a left edge at x = 50 and a right edge at x
        ' = 250, crossing row 100.
        p.SetPainting(7, 5, Color.Blue, 100)
        Mouse(p, "MouseDown", 50, 50)
        Mouse(p, "MouseMove", 250, 150)
        Mouse(p, "MouseUp", 250, 150)
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 50, 100))
        ' Code 9 with width 20 is the eraser. It is dragged across the left edge only.
        p.SetPainting(9, 20, Color.Blue, 100)
        Mouse(p, "MouseDown", 30, 100)
        Mouse(p, "MouseMove", 70, 100)
        Mouse(p, "MouseUp", 70, 100)
        Assert.Equal(Gray, Px(p, 50, 100))
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 250, 100))
        f.Close()
    End Sub
End Class

''' Tests of the folder tree 003 FileBrowse on a shown form.
Public Class FileBrowseTests
    ''' <summary>
    ''' Returns the first direct child with that exact text, or Nothing. Deeper nodes are not
    ''' searched.
    ''' </summary>
    Private Shared Function Find(nodes As TreeNodeCollection, text As String) As TreeNode
        For Each n As TreeNode In nodes
            If n.Text = text Then Return n
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ListsTheFileSystemAndLoadsTheSelectedFolder()
        Dim dir = Helpers.NewFolder()
        Directory.CreateDirectory(Path.Combine(dir, "sub1", "deep"))
        Directory.CreateDirectory(Path.Combine(dir, "sub2"))
        Directory.CreateDirectory(Path.Combine(dir, ".hidden"))
        Dim f As New Form With {.ClientSize = New Size(300, 500)}
        Dim fb As New FileBrowse.FileBrowse With {.Dock = DockStyle.Fill}
        f.Controls.Add(fb)
        f.Show()
        ' The tree is taken to be the FileBrowse's first child control.
        Dim tree = DirectCast(fb.Controls(0), TreeView)
        ' The second top-level node is 我的电脑. Its child with empty text stands for the root "/".
        Dim root = Find(tree.Nodes(1).Nodes, "")               ' 我的电脑 > the root "/"
        Assert.Equal("我的电脑", tree.Nodes(1).Text)
        ' Selecting a node is what loads its children. Each step of the walk below selects a node
        ' before searching inside it.
        tree.SelectedNode = root
        Assert.NotNull(Find(root.Nodes, "tmp"))                ' the root's folders are listed

        Dim raised = 0
        fb.SelectEvent = Sub(s, e) raised += 1
        Dim node = root
        ' Splitting an absolute path on "/" yields an empty first part for the root, which is
        ' skipped.
        For Each part In dir.Split("/"c).Skip(1)
            tree.SelectedNode = node
            node = Find(node.Nodes, part)
        Next
        tree.SelectedNode = node
        ' full_path is built under 我的电脑 using backslashes in place of "/".
        Assert.Equal("我的电脑\" & dir.Replace("/", "\"), fb.full_path)
        Assert.True(raised > 0)
        ' Only sub1 and sub2 are listed; the dot-prefixed folder is left out. Sorting makes the
        ' comparison independent of listing order.
        Assert.Equal({"sub1", "sub2"}, node.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(n) n))
        ' Children of the selected folder's subfolders are loaded as well, so "deep" is present
        ' under sub1 without sub1 being selected.
        Assert.Equal("deep", Find(node.Nodes, "sub1").Nodes(0).Text)   ' one level ahead
        f.Close()
    End Sub

    <Fact>
    Public Sub ExpandTreeOpensAGivenPath()
        Dim dir = Helpers.NewFolder()
        Directory.CreateDirectory(Path.Combine(dir, "a", "b"))
        Dim f As New Form With {.ClientSize = New Size(300, 500)}
        Dim fb As New FileBrowse.FileBrowse With {.Dock = DockStyle.Fill}
        f.Controls.Add(fb)
        f.Show()
        Dim tree = DirectCast(fb.Controls(0), TreeView)
        Dim target = Path.Combine(dir, "a")
        ' Walks from the root node along the target's parts. It returns Nothing if any part is not
        ' yet in the tree.
        Dim walk = Function()
                       Dim n = Find(tree.Nodes(1).Nodes, "")
                       For Each part In target.Split("/"c).Skip(1)
                           If n IsNot Nothing Then n = Find(n.Nodes, part)
                       Next
                       Return n
                   End Function
        fb.ExpandTree(target)
        ' ExpandTree may finish later, so the test pumps messages for up to 5 s until the target
        ' node exists and is expanded.
        ImageVSformTests.Pump(5000, Function() walk() IsNot Nothing AndAlso walk().IsExpanded)
        Dim node = Find(tree.Nodes(1).Nodes, "")
        ' Every ancestor on the path must be expanded, as well as the target itself.
        For Each part In Path.Combine(dir, "a").Split("/"c).Skip(1)
            Assert.True(node.IsExpanded, node.FullPath)
            node = Find(node.Nodes, part)
            Assert.NotNull(node)
        Next
        Assert.True(node.IsExpanded)
        ' The expanded target's only child folder, b, has been loaded.
        Assert.Equal("b", node.Nodes(0).Text)
        f.Close()
    End Sub
    <Fact>
    Public Sub ExpandTreeTakesTheFolderOnThePathNotASameNamedOneBeside()
        ' p/q and q/p: whichever of p and q the tree lists first holds the other's name
        Dim dir = Helpers.NewFolder()
        Directory.CreateDirectory(Path.Combine(dir, "p", "q"))
        Directory.CreateDirectory(Path.Combine(dir, "q", "p", "r"))
        ' p holds q and s, while q holds p, so a name match on the wrong branch would show
        ' different children.
        Directory.CreateDirectory(Path.Combine(dir, "p", "s"))
        Dim f As New Form With {.ClientSize = New Size(300, 500)}
        Dim fb As New FileBrowse.FileBrowse With {.Dock = DockStyle.Fill}
        f.Controls.Add(fb)
        f.Show()
        Dim tree = DirectCast(fb.Controls(0), TreeView)
        For Each name In {"q", "p"}
            Dim walk = Function()
                           Dim n = Find(tree.Nodes(1).Nodes, "")
                           For Each part In Path.Combine(dir, name).Split("/"c).Skip(1)
                               If n IsNot Nothing Then n = Find(n.Nodes, part)
                           Next
                           Return n
                       End Function
            ' Each name is expanded in turn on the same tree, so the second expansion starts from
            ' the state the first one left.
            fb.ExpandTree(Path.Combine(dir, name))
            ImageVSformTests.Pump(3000, Function() walk() IsNot Nothing AndAlso walk().IsExpanded)
            Assert.True(walk().IsExpanded, name)
            ' q must show {p} and p must show {q, s}. This proves the walk followed the path
            ' rather than a same-named folder elsewhere.
            Assert.Equal(If(name = "q", {"p"}, {"q", "s"}), walk().Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(n) n))
        Next
        f.Close()
    End Sub
End Class

''' Tests of the thumbnail strip 004 ImageList on a shown form, with its four callbacks assigned.
Public Class ImageListTests
    ''' <summary>
    ''' Each callback's sender is recorded. xUnit creates a new class instance for each test, so
    ''' these lists start empty every time.
    ''' </summary>
    ReadOnly clicked As New List(Of String), inits As New List(Of String), ups As New List(Of String)
    Dim deletes As Integer
    Dim f As Form, il As ImageList.ImageList, dir As String

    ''' Cell k is 100 wide from x = 8(k+1)+100k; y 3..128.
    Private Shared Function CellX(k As Integer) As Integer
        ' Returns the centre x of cell k. Cell 2, for example, starts at 8·3+200 = 224, so its
        ' centre is 274.
        Return 8 * (k + 1) + 100 * k + 50
    End Function

    ''' A strip 760 wide over a new folder holding the given pictures, loaded.
    Private Sub Strip(ParamArray names() As String)
        ' Every picture is the same 40x30 red bitmap; only the file names differ.
        dir = Helpers.NewFolder()
        For Each n In names
            ImageVSformTests.Solid(40, 30, Color.Red).Save(Path.Combine(dir, n))
        Next
        f = New Form With {.ClientSize = New Size(760, 160)}
        ' The strip fills a 760x160 client area, which holds seven 100-wide cells (cell 6 ends at
        ' 756).
        il = New ImageList.ImageList With {.Dock = DockStyle.Fill}
        f.Controls.Add(il)
        f.Show()
        il.ClickEvent = Sub(s, e) clicked.Add(CStr(s))
        il.InitEvent = Sub(s, e) inits.Add(CStr(s))
        il.DeleteEvent = Sub(s, e) deletes += 1
        il.ClickUpEvent = Sub(s, e) ups.Add(CStr(s))
        ImageVSformTests.Pump(300)                             ' the window is up and painted
        il.LoadImagePath(dir)
        ' LoadImagePath finishes later. InitEvent, which reports the current picture, signals that
        ' loading is done; up to 5 s is allowed.
        ImageVSformTests.Pump(5000, Function() inits.Count > 0)
        ImageVSformTests.Pump(100)
    End Sub

    Private Sub Click(k As Integer, Optional b As MouseButtons = MouseButtons.Left)
        ' A left button press and release at y = 40, inside the cell rows 3..128.
        ImageVSformTests.Mouse(il, "MouseDown", CellX(k), 40, b)
        ImageVSformTests.Mouse(il, "MouseUp", CellX(k), 40, b)
    End Sub

    Private Function Names() As List(Of String)
        ' The folder's listing order, which the strip uses as its cell order.
        Return New DirectoryInfo(dir).GetFiles().Select(Function(x) x.Name).ToList()
    End Function

    ''' <summary>
    ''' Context menu items by index: 0 deletes, 1 opens, 2 copies, 3 renames, 5 shows properties.
    ''' </summary>
    Private Function Menu(i As Integer) As ToolStripItem
        Return il.ContextMenuStrip.Items(i)
    End Function

    <Fact>
    Public Sub LoadsAFolderAndAClickReportsThePicture()
        Strip("a.jpg", "b.jpg", "c.jpg")
        Dim order = Names()
        Assert.Equal({order(0)}, inits)                        ' the first one is current
        Click(2)                                               ' cells are placed without any other repaint
        Assert.Equal({order(2)}, clicked)
        ' Selected paths join the folder and the name with a backslash.
        Assert.Equal({dir & "\" & order(2)}, il.HaveSeletPath)
        ' The last click-up reports "yes" when a picture is selected.
        Assert.Equal("yes", ups.Last())
        f.Close()
    End Sub

    ''' Only names ending in jpg, bmp or png (any case) are pictures.
    <Fact>
    Public Sub LoadsOnlyJpgBmpAndPngNames()
        Strip("a.jpg", "b.PNG", "c.bmp", "d.jpeg", "e.gif")
        File.WriteAllText(Path.Combine(dir, "f.txt"), "x")
        ' The extra text file arrives after the first load, so the folder is loaded again before
        ' clicking.
        il.LoadImagePath(dir)
        ImageVSformTests.Pump(300)
        For k = 0 To 4
            Click(k)
        Next
        ' d.jpeg and e.gif get no cells, so clicks on cells 3 and 4 report nothing. Distinct
        ' removes repeats.
        Assert.Equal({"a.jpg", "b.PNG", "c.bmp"}, clicked.Distinct().OrderBy(Function(n) n))
        f.Close()
    End Sub

    <Fact>
    Public Sub CtrlClickAddsToTheSelection()
        Strip("a.jpg", "b.jpg", "c.jpg")
        Dim order = Names()
        Click(0)
        ' A Control key-down before the second click adds cell 2 to cell 0 instead of replacing
        ' it.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(il, New Object() {New KeyEventArgs(Keys.ControlKey)})
        Click(2)
        Assert.Equal({dir & "\" & order(0), dir & "\" & order(2)}, il.HaveSeletPath)
        f.Close()
    End Sub

    <Fact>
    Public Sub DragOverTheStripSelectsTheCellsItCrosses()
        Strip("a.jpg", "b.jpg", "c.jpg", "d.jpg")
        Dim order = Names()
        ' Cell 3 ends at 432, so x = 520 is past every cell. Dragging back to x = 150 (inside cell
        ' 1, 116..216) crosses cells 3, 2 and 1.
        ImageVSformTests.Mouse(il, "MouseDown", 520, 60)       ' right of the last cell
        ImageVSformTests.Mouse(il, "MouseMove", 150, 60)       ' back over cells 1..3
        ImageVSformTests.Mouse(il, "MouseUp", 150, 60)
        Assert.Equal({1, 2, 3}.Select(Function(k) dir & "\" & order(k)), il.HaveSeletPath)
        f.Close()
    End Sub

    <Fact>
    Public Sub ScrollMovesTheStripByWholeCells()
        Strip("a.jpg", "b.jpg", "c.jpg", "d.jpg", "e.jpg", "f.jpg", "g.jpg", "h.jpg", "i.jpg", "j.jpg")
        Dim order = Names()
        Dim bar = il.Controls.OfType(Of HScrollBar)().Single()
        ' At three scroll units per cell, a value of 6 shifts the strip by two cells, so cell 0
        ' now shows order(2).
        bar.Value = 6                                          ' three units a cell
        ' OnScroll is called directly because setting Value alone does not raise Scroll.
        GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, New Object() {New ScrollEventArgs(ScrollEventType.EndScroll, 6)})
        Click(0)
        Assert.Equal({order(2)}, clicked)
        f.Close()
    End Sub

    <Fact>
    Public Sub AWiderStripDrawsAndHitsTheCellsItNowShows()
        Strip("a.jpg", "b.jpg", "c.jpg", "d.jpg", "e.jpg", "f.jpg", "g.jpg", "h.jpg", "i.jpg")
        Dim order = Names()
        ' At a width of 1100, cell 8 (872..972) comes into view. Before this it lay past 760, so
        ' both drawing and hit testing must follow the new size.
        f.ClientSize = New Size(1100, 160)
        ImageVSformTests.Pump(300)
        Click(8)
        Assert.Equal({order(8)}, clicked)
        f.Close()
    End Sub

    <Fact>
    Public Sub AnUnreadablePictureKeepsItsCellAndTheRestLoad()
        Strip("a.jpg")
        ImageVSformTests.Solid(40, 30, Color.Red).Save(Path.Combine(dir, "b.jpg"))
        ImageVSformTests.Solid(40, 30, Color.Red).Save(Path.Combine(dir, "c.jpg"))
        Dim order = Names()
        ' Overwriting the first file with text makes it unreadable. Its cell stays, so cells 1 and
        ' 2 still map to order(1) and order(2).
        File.WriteAllText(Path.Combine(dir, order(0)), "not a picture")
        inits.Clear()
        il.LoadImagePath(dir)
        ImageVSformTests.Pump(5000, Function() inits.Count > 0)
        ImageVSformTests.Pump(500)
        Click(2) : Click(1)
        Assert.Equal({order(2), order(1)}, clicked)
        f.Close()
    End Sub

    <Fact>
    Public Sub RenameWithNothingSelectedOrOntoATakenNameLeavesFileAndEntry()
        Strip("a.jpg", "b.jpg")
        Dim order = Names(), boxes = 0
        ' x = 700 lies right of the second cell (ending at 216), so the click selects nothing and
        ' the rename item does nothing.
        ImageVSformTests.Mouse(il, "MouseDown", 700, 40)       ' a click beside the cells selects none
        ImageVSformTests.Mouse(il, "MouseUp", 700, 40)
        DirectCast(Menu(3), ToolStripMenuItem).PerformClick()
        Click(0)
        Assert.Equal(order, Names())
        Click(1)
        DirectCast(Menu(3), ToolStripMenuItem).PerformClick()
        ' Giving picture 1 the name of picture 0 must be refused with a message box.
        il.Controls.OfType(Of TextBox)().Single().Text = Path.GetFileNameWithoutExtension(order(0))
        ' OnKeyDown blocks in the modal message box. The closer's timer runs inside that loop,
        ' counts the box and closes it.
        Dim closer = Helpers.MessageBoxCloser(Sub() boxes += 1)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(il.Controls.OfType(Of TextBox)().Single(), New Object() {New KeyEventArgs(Keys.Enter)})
        closer.Dispose()
        Assert.Equal(1, boxes)
        Assert.Equal(order, Names())
        Click(1)
        ' After the refused rename, cell 1 still reports its old name.
        Assert.Equal(order(1), clicked.Last())
        f.Close()
    End Sub

    ''' Double-click and the menu's Open hand the picture to the shell (the shell32 stand-in here).
    <Fact>
    Public Sub DoubleClickAndOpenHandThePictureToTheShell()
        Strip("a.jpg", "b.jpg")
        Dim order = Names()
        ' A double-click selects the picture and reports it like a single click does.
        ImageVSformTests.Mouse(il, "MouseDoubleClick", CellX(1), 40, MouseButtons.Left, 2)
        Assert.Equal({order(1)}, clicked)
        DirectCast(Menu(1), ToolStripMenuItem).PerformClick()  ' 打开
        DirectCast(Menu(5), ToolStripMenuItem).PerformClick()  ' 属性
        f.Close()
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedFilesFromDisk()
        Strip("a.jpg", "b.jpg", "c.jpg")
        Dim order = Names()
        Click(1)
        ' Deleting the selected picture removes its file and raises DeleteEvent once. The first
        ' picture becomes current.
        DirectCast(Menu(0), ToolStripMenuItem).PerformClick()  ' 删除
        Assert.Equal({order(0), order(2)}.OrderBy(Function(n) n), Names().OrderBy(Function(n) n))
        Assert.Equal(1, deletes)
        Assert.Equal(order(0), inits.Last())
        ' The cells close up after the deletion, so cell 1 now holds what was cell 2.
        Click(1)
        Assert.Equal(order(2), clicked.Last())
        f.Close()
    End Sub

    <Fact>
    Public Sub CopyPutsThePathOnTheClipboard()
        Strip("a.jpg", "b.jpg")
        Dim order = Names()
        Click(1)
        DirectCast(Menu(2), ToolStripMenuItem).PerformClick()  ' 复制
        ' The path is placed on the clipboard in the "FileNameW" format as a string array.
        Assert.Equal({dir & "\" & order(1)}, DirectCast(Clipboard.GetDataObject().GetData("FileNameW"), String()))
        f.Close()
    End Sub

    <Fact>
    Public Sub RenameTakesTheTypedNameToTheFile()
        Strip("a.jpg", "b.jpg")
        Dim order = Names()
        Click(1)
        DirectCast(Menu(3), ToolStripMenuItem).PerformClick()  ' 重命名
        Dim box = il.Controls.OfType(Of TextBox)().Single()
        ' The rename box appears with focus, holding the name without its extension.
        Assert.True(box.Visible AndAlso box.Focused)
        Assert.Equal(Path.GetFileNameWithoutExtension(order(1)), box.Text)
        box.Text = "renamed"
        ' Enter commits the rename, and the original .jpg extension is added back to the typed
        ' name.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {New KeyEventArgs(Keys.Enter)})
        Assert.Equal({order(0), "renamed.jpg"}.OrderBy(Function(n) n), Names().OrderBy(Function(n) n))
        Click(1)
        Assert.Equal("renamed.jpg", clicked.Last())
        f.Close()
    End Sub

    ''' A click on the strip commits the box as Enter does; an unchanged name is no rename.
    <Fact>
    Public Sub AClickCommitsTheRenameBox()
        Strip("a.jpg", "b.jpg")
        Dim order = Names()
        Click(0)
        DirectCast(Menu(3), ToolStripMenuItem).PerformClick()
        ' A click while the box holds the unchanged name commits it without renaming anything.
        Click(1)
        Assert.Equal(order, Names())
        DirectCast(Menu(3), ToolStripMenuItem).PerformClick()
        il.Controls.OfType(Of TextBox)().Single().Text = "z"
        ' A click with a changed name in the box renames the file just as Enter does.
        Click(0)
        Assert.Contains("z.jpg", Names())
        f.Close()
    End Sub

    <Fact>
    Public Sub AddImagePathPutsAPictureFirstAndSelectsIt()
        Strip("a.jpg", "b.jpg")
        ImageVSformTests.Solid(30, 40, Color.Blue).Save(Path.Combine(dir, "new.png"))
        ups.Clear()
        ' A bare file name is resolved against the loaded folder. The new picture goes into cell 0
        ' and becomes current and selected, with a single "yes".
        il.AddImagePath("new.png")
        Assert.Equal("new.png", inits.Last())
        Assert.Equal({dir & "\new.png"}, il.HaveSeletPath)
        Assert.Equal({"yes"}, ups)
        Click(0)
        Assert.Equal("new.png", clicked.Last())
        ' The older pictures move to cells 1 and 2, so cell 2 is not the new one.
        Click(2)
        Assert.NotEqual("new.png", clicked.Last())
        f.Close()
    End Sub

    <Fact>
    Public Sub NextOrLastImageMovesTheSelection()
        Strip("a.jpg", "b.jpg", "c.jpg", "d.jpg", "e.jpg", "f.jpg", "g.jpg", "h.jpg", "i.jpg", "j.jpg")
        Dim order = Names()
        For k = 1 To 7
            ' Each call moves the selection to index k. Index 7 lies past the seven cells that
            ' fit, so the strip shifts to show it.
            il.NextOrLast_Image(k)                             ' past the last visible cell, the strip shifts
        Next
        DirectCast(Menu(3), ToolStripMenuItem).PerformClick()  ' 重命名 acts on the selected picture
        Assert.Equal(Path.GetFileNameWithoutExtension(order(7)), il.Controls.OfType(Of TextBox)().Single().Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub DeleteImageDropsEntriesButKeepsTheFiles()
        Strip("a.jpg", "b.jpg", "c.jpg")
        Dim order = Names()
        ' DeleteImage removes only the listed entries; the files stay on disk. The remaining
        ' picture becomes current, and DeleteEvent fires once for the batch.
        il.DeleteImage(New List(Of String) From {dir & "\" & order(0), dir & "\" & order(2)})
        Assert.Equal(3, Names().Count)
        Assert.Equal(order(1), inits.Last())
        Assert.Equal(1, deletes)
        ' Dropping the last entry leaves nothing selected, which is reported as "no".
        il.DeleteImage2(dir & "\" & order(1))
        Assert.Equal("no", ups.Last())                         ' nothing left
        Assert.Equal(3, Names().Count)
        f.Close()
    End Sub
End Class
