''' Tests of 002 Board, the screen whiteboard: the form as the program shows it, driven through its
''' buttons, the mouse on its canvas Panel2 and its timer; results read from its layers, the
''' registry and the saved file. Each test points HKCU\ljbpathconfig\savepath at a new folder.
Public Class BoardTests
    Implements IDisposable

    ''' <summary>
    ''' These flags reach both private and public instance members. The tests read the board's
    ''' controls, bitmaps and fields by name and call its protected On* methods with them.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own save folder.
    ''' SaveFolderIsWritten and SavesTheDrawing check this folder.
    ''' </summary>
    Private ReadOnly dir As String = Helpers.NewFolder()
    ''' <summary>
    ''' This holds the user's previous savepath value, or Nothing when there was none; Dispose puts
    ''' it back.
    ''' </summary>
    Private ReadOnly oldPath As Object
    Private ReadOnly f As Board.Board

    Public Sub New()
        ' The registry must point at dir before the form is built, because StartsFullScreen
        ' expects the form to have read SavePath from it on start.
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("ljbpathconfig")
            oldPath = k.GetValue("savepath")
            k.SetValue("savepath", dir)
        End Using
        f = New Board.Board()
        f.Show()
        Settle()
    End Sub

    ''' <summary>
    ''' The form is closed unless the test already disposed it, as the exit test does. CreateSubKey
    ''' rebuilds the key if a test deleted it, and DeleteValue with False does not throw when the
    ''' value is absent.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not f.IsDisposed Then f.Close()
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("ljbpathconfig")
            If oldPath Is Nothing Then k.DeleteValue("savepath", False) Else k.SetValue("savepath", oldPath)
        End Using
    End Sub

    ''' <summary>
    ''' This pumps the message queue ten times with 10 ms pauses, about 100 ms in all, so that
    ''' paints, popups and handlers queued by the last action run before the next step.
    ''' </summary>
    Private Shared Sub Settle()
        For i = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    ''' <summary>
    ''' A property is tried first, then a field. A name that matches neither makes GetField return
    ''' Nothing, and the GetValue call then throws, which fails the test.
    ''' </summary>
    Private Function Member(ByVal name As String) As Object
        Dim p = GetType(Board.Board).GetProperty(name, Flags)
        If p IsNot Nothing Then Return p.GetValue(f, Nothing)
        Return GetType(Board.Board).GetField(name, Flags).GetValue(f)
    End Function

    ' The protected On* methods stand for the user: they raise the events the board handles.
    Private Shared Sub Raise(ByVal target As Object, ByVal what As String, ByVal arg As EventArgs)
        ' The method is looked up on the runtime type. Without DeclaredOnly, the lookup also finds
        ' the protected On* methods inherited from Control, and Invoke calls overrides such as the
        ' slider's.
        target.GetType().GetMethod("On" & what, Flags).Invoke(target, New Object() {arg})
    End Sub

    ''' <summary>
    ''' Names are clicked in order, settling after each one, so a popup opened by one click exists
    ''' before the next name is clicked, as with PictureBox线宽 followed by LineWidth6.
    ''' </summary>
    Private Sub Click(ByVal ParamArray names() As String)
        For Each n In names
            Raise(Member(n), "Click", EventArgs.Empty)
            Settle()
        Next
    End Sub

    ''' <summary>
    ''' The arguments are a left button, one click and no wheel delta. Stroke and the slider tests
    ''' pass these to OnMouseDown, OnMouseMove and OnMouseUp.
    ''' </summary>
    Private Shared Function Press(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    ''' A left-button stroke over Panel2 through the points given as x, y pairs; a running timer
    ''' ticks once before the release, as it does while the button is held.
    Private Sub Stroke(ByVal ParamArray xy() As Integer)
        ' The first pair is the press, each later pair is a move, and the last pair is also the
        ' release point. Stroke(300,100,500,100,700,100) presses at 300,100, moves to 500,100 and
        ' then 700,100, and releases at 700,100.
        Dim p2 = Member("Panel2")
        Raise(p2, "MouseDown", Press(xy(0), xy(1)))
        For i = 2 To xy.Length - 1 Step 2
            Raise(p2, "MouseMove", Press(xy(i), xy(i + 1)))
        Next
        ' The tick happens only while Timer1 runs, so a stroke made before the lock, with the
        ' timer off, gets no tick.
        If CType(Member("Timer1"), Timer).Enabled Then Tick()
        Raise(p2, "MouseUp", Press(xy(xy.Length - 2), xy(xy.Length - 1)))
    End Sub

    ''' <summary>
    ''' OnTick is called directly rather than waiting for the interval, so the composite layer is
    ''' updated at a known point in each test.
    ''' </summary>
    Private Sub Tick()
        Raise(Member("Timer1"), "Tick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The results of this are compared with ToArgb, because a Color returned by GetPixel never
    ''' equals a named Color such as Color.Red, even when the ARGB values match.
    ''' </summary>
    Private Function Layer(ByVal name As String, ByVal x As Integer, ByVal y As Integer) As Color
        Return CType(Member(name), Bitmap).GetPixel(x, y)
    End Function

    <Fact>
    Public Sub StartsFullScreenWithTheToolbarAndTheSaveFolderFromTheRegistry()
        Dim screen = Windows.Forms.Screen.PrimaryScreen.Bounds.Size
        Assert.Equal(screen, f.Size)
        Assert.Equal(screen, CType(Member("Panel2"), Panel).Size)
        Dim bar = CType(Member("Panel1"), Panel)
        Assert.Equal(0, bar.Left)
        ' The toolbar must be centred vertically; one pixel either way allows for rounding when
        ' half the height is odd.
        Assert.InRange(bar.Top, (screen.Height - bar.Height) \ 2 - 1, (screen.Height - bar.Height) \ 2 + 1)
        Assert.Equal(dir, Member("SavePath"))
    End Sub

    <Fact>
    Public Sub SaveFolderIsWrittenToTheRegistryWhenThereIsNone()
        ' With the whole key gone, ReadSavePath must create the folder, write it to the registry
        ' and return True.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKey("ljbpathconfig")
        Dim folder = Path.Combine(dir, "MyIMG")
        Assert.True(f.ReadSavePath(folder))
        Assert.True(Directory.Exists(folder))
        Assert.Equal(folder, Microsoft.Win32.Registry.CurrentUser.OpenSubKey("ljbpathconfig").GetValue("savepath"))
        ' A key without values gets the folder too.
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("ljbpathconfig", True).DeleteValue("savepath")
        ' The key now exists but has no savepath value, which must be treated like a missing key.
        f.ReadSavePath(dir)
        Assert.Equal(dir, Member("SavePath"))
        Assert.Equal(dir, Microsoft.Win32.Registry.CurrentUser.OpenSubKey("ljbpathconfig").GetValue("savepath"))
    End Sub

    <Fact>
    Public Sub DragsTheToolbar()
        Dim bar = CType(Member("Panel1"), Panel)
        Dim start = bar.Location
        ' The screen cursor is moved as well as the event arguments, so the drag gives the same
        ' result whichever it reads. Both go from 20,10 to 320,-90, so the toolbar is expected to
        ' move by +300 and -100.
        Cursor.Position = New Point(20, start.Y + 10)
        Raise(bar, "MouseDown", Press(20, 10))
        Cursor.Position = New Point(320, start.Y - 90)
        Raise(bar, "MouseMove", Press(320, -90))
        Raise(bar, "MouseUp", Press(320, -90))
        Assert.Equal(New Point(start.X + 300, start.Y - 100), bar.Location)
    End Sub

    <Fact>
    Public Sub EachLockShowsTheScreenBeneathTheBoardAndUnlockReturns()
        ' 700,375 is the centre of this red form, whose bounds are 600..800 by 300..450, and that
        ' is the point the asserts sample.
        Dim under As New Form With {.BackColor = Color.Red, .FormBorderStyle = FormBorderStyle.None,
                                    .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(600, 300, 200, 150)}
        under.Show()
        ' The board is shown again after the other form, so that form lies beneath the board.
        f.Hide()
        f.Show()
        Settle()
        ' Several locks in a row, each with another picture behind the board.
        For Each c In {Color.Blue, Color.Lime, Color.Yellow, Color.Magenta, Color.Cyan, Color.Red}
            ' Each lock captures the screen again, so BackBmp must show the colour set just before
            ' the lock. Every colour except the last red is unlocked again before the next one.
            under.BackColor = c
            Click("PictureBox锁屏")
            Assert.Equal(c.ToArgb(), Layer("BackBmp", 700, 375).ToArgb())
            If c <> Color.Red Then Click("PictureBox锁屏")
        Next
        under.Close()
        ' The board is still locked, on red, after the loop, and the timer runs while it is
        ' locked.
        Assert.True(CType(Member("Timer1"), Timer).Enabled)
        Assert.Equal(Color.Red.ToArgb(), Layer("BackBmp", 700, 375).ToArgb())
        ' Drawing needs a tool, so pen 1 is chosen when none was.
        Assert.Equal(Color.LightGreen, CType(Member("PictureBox画笔1"), PictureBox).BackColor)
        ' One tick brings the captured screen into the composite AllBmp at the same point.
        Tick()
        Assert.Equal(Color.Red.ToArgb(), Layer("AllBmp", 700, 375).ToArgb())
        Click("PictureBox锁屏")
        Assert.False(CType(Member("Timer1"), Timer).Enabled)
    End Sub

    <Fact>
    Public Sub PensDrawLineDashAndFreehandAndTheShapesFromThePressPoint()
        ' Locking first starts the timer, so each Stroke ticks once before its release.
        Click("PictureBox锁屏")
        Stroke(300, 100, 500, 100, 700, 100)
        Click("PictureBox画笔2")
        Stroke(300, 150, 700, 150)
        Click("PictureBox画笔3")
        Stroke(300, 200, 400, 260, 500, 200)
        Dim see = CType(Member("seeBmp"), Bitmap)
        Assert.Equal(255, see.GetPixel(400, 100).A)
        ' This counts the opaque pixels in columns 300..699 of row 150. A dashed line must leave
        ' gaps but still cover a good share, so it can be neither solid nor empty.
        Dim dashed = Enumerable.Range(300, 400).Count(Function(x) see.GetPixel(x, 150).A > 0)
        Assert.InRange(dashed, 150, 350)
        ' 350,230 is the midpoint of the first freehand segment, from 300,200 to 400,260.
        Assert.Equal(255, see.GetPixel(350, 230).A)
        ' Circle around the press point, then triangle and rectangle in the box it spans.
        Click("PictureBox图形", "PictureBox圆形")
        ' The circle is centred on the press point 400,500, with a radius of about 50 to the
        ' release point 450,510. Its centre stays empty while 450,500 and 400,450 lie on the
        ' outline.
        Stroke(400, 500, 450, 510)
        Click("PictureBox图形", "PictureBox三角")
        Stroke(600, 450, 700, 550)
        Click("PictureBox图形", "PictureBox矩形")
        Stroke(800, 450, 900, 550)
        Assert.Equal(0, see.GetPixel(400, 500).A)
        ' The triangle's box is 600..700 by 450..550: 650,550 lies on its base and 650,450 is its
        ' apex. For the rectangle, 850,450 and 900,500 lie on its edges and 850,500 inside it
        ' stays empty.
        For Each p In {New Point(450, 500), New Point(400, 450), New Point(650, 550), New Point(650, 450), New Point(850, 450), New Point(900, 500)}
            Assert.Equal(255, see.GetPixel(p.X, p.Y).A)
        Next
        Assert.Equal(0, see.GetPixel(850, 500).A)
        Tick()
        ' After a tick, the first line shows in the composite in the default black.
        Assert.Equal(Color.Black.ToArgb(), Layer("AllBmp", 400, 100).ToArgb())
    End Sub

    <Fact>
    Public Sub HighlighterLastsUntilTheNextPressAndTheEraserClearsThePenLayer()
        Click("PictureBox锁屏")
        Stroke(300, 100, 700, 100)
        Click("PictureBox荧光笔")
        Stroke(300, 300, 500, 300, 700, 300)
        Assert.Equal(Color.LightGreen.ToArgb(), Layer("glitterBmp", 500, 300).ToArgb())
        Click("PictureBox橡皮刷")
        ' This eraser stroke runs down x 500 and crosses the pen line at 500,100. Only that part
        ' of the pen line goes while 400,100 stays, and the highlighter stroke at 500,300 is gone
        ' although the eraser never passed over it.
        Stroke(500, 50, 500, 150)
        Assert.Equal(0, Layer("glitterBmp", 500, 300).A)
        Assert.Equal(0, Layer("seeBmp", 500, 100).A)
        Assert.Equal(255, Layer("seeBmp", 400, 100).A)
        ' The timer stops for the eraser's press and runs again after the release.
        Assert.True(CType(Member("Timer1"), Timer).Enabled)
    End Sub

    <Fact>
    Public Sub PopupsSetWidthLineTypeColourAndTransparencyOfTheSelectedPen()
        Click("PictureBox锁屏", "PictureBox线宽")
        Assert.True(CType(Member("Panel线宽"), Panel).Visible)
        Click("LineWidth6")
        Assert.False(CType(Member("Panel线宽"), Panel).Visible)
        ' The line type popup is used to pick LineType3, the colour popup to pick MColor7, and
        ' then the transparency popup is opened.
        Click("PictureBox线型", "LineType3", "PictureBox颜色", "MColor7", "PictureBox透明度")
        Dim bar = CType(Member("VTrackBar1"), Control)
        ' A press and release at mid height is expected to give the stroke roughly half opacity,
        ' an alpha of 110 to 145 out of 255.
        Raise(bar, "MouseDown", Press(20, bar.Height \ 2))
        Raise(bar, "MouseUp", Press(20, bar.Height \ 2))
        Stroke(300, 400, 700, 400)
        ' A 30 px line centred on y 400 spans about 385..415, so 500,412 lies inside it and
        ' 500,420 lies outside.
        Dim c = Layer("seeBmp", 500, 412)
        Assert.InRange(CInt(c.A), 110, 145)
        Assert.True(c.R > 240 AndAlso c.G < 15 AndAlso c.B < 15, c.ToString())
        Assert.Equal(0, Layer("seeBmp", 500, 420).A)
        ' The arrow head stands out beyond the 30 px line at its end.
        Assert.True(Layer("seeBmp", 650, 420).A > 0)
    End Sub

    <Fact>
    Public Sub ASeeThroughFreehandStrokeKeepsItsTransparencyOverTicks()
        ' Three ticks fall inside this drag. If the translucent stroke were laid down again on
        ' each tick, its alpha at 400,400 would build past the half-way range.
        Click("PictureBox锁屏", "PictureBox画笔3", "PictureBox透明度")
        Dim bar = CType(Member("VTrackBar1"), Control)
        Raise(bar, "MouseDown", Press(20, bar.Height \ 2))
        Raise(bar, "MouseUp", Press(20, bar.Height \ 2))
        Dim p2 = Member("Panel2")
        Raise(p2, "MouseDown", Press(300, 400))
        Raise(p2, "MouseMove", Press(500, 400))
        Tick() : Tick()
        Raise(p2, "MouseMove", Press(700, 400))
        Tick()
        Raise(p2, "MouseUp", Press(700, 400))
        Assert.InRange(CInt(Layer("seeBmp", 400, 400).A), 110, 145)
    End Sub

    <Fact>
    Public Sub RepaintedPopupsKeepOneSetOfHandlers()
        Click("PictureBox锁屏", "PictureBox线宽", "PictureBox线型", "PictureBox颜色", "PictureBox透明度")
        ' These are the MouseLeave handler counts of one control in each popup, taken before the
        ' popups' panels are painted twice more.
        Dim counts = {"LineWidth1", "LineType1", "MColor1", "VTrackBar1"}.Select(Function(n) Helpers.Handlers(CType(Member(n), Control), "MouseLeave")).ToList()
        For Each n In {"Panel线宽", "PictureBox线型", "Panel颜色", "Panel透明度"}
            Dim c = CType(Member(n), Control)
            Using g = c.CreateGraphics()
                ' Paint is raised directly with a Graphics from CreateGraphics, as a repaint would
                ' raise it. If the counts are equal afterwards, no Paint added handlers.
                Raise(c, "Paint", New PaintEventArgs(g, c.ClientRectangle))
                Raise(c, "Paint", New PaintEventArgs(g, c.ClientRectangle))
            End Using
        Next
        Assert.Equal(counts, {"LineWidth1", "LineType1", "MColor1", "VTrackBar1"}.Select(Function(n) Helpers.Handlers(CType(Member(n), Control), "MouseLeave")).ToList())
    End Sub

    <Fact>
    Public Sub ClearRemovesTheDrawingAndKeepsTheScreen()
        Click("PictureBox锁屏")
        Stroke(300, 100, 700, 100)
        Click("PictureBox删除")
        Tick()
        ' After the delete and a tick, the composite shows the captured screen again where the
        ' line was.
        Assert.Equal(Layer("BackBmp", 500, 100).ToArgb(), Layer("AllBmp", 500, 100).ToArgb())
    End Sub

    <Fact>
    Public Sub SavesTheDrawingAsJpgInTheSaveFolder()
        Click("PictureBox锁屏", "PictureBox颜色", "MColor7")
        Stroke(300, 100, 700, 100)
        ' The confirmation box is closed as soon as it shows.
        Dim closer As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot f).ToList().ForEach(Sub(x) x.Close())
        Click("PictureBox保存")
        closer.Dispose()
        ' Single fails the test unless exactly one Pic_*.jpg was written.
        Dim saved = Directory.GetFiles(dir, "Pic_*.jpg").Single()
        ' A JPEG file starts with the bytes FF D8.
        Assert.Equal(New Byte() {&HFF, &HD8}, File.ReadAllBytes(saved).Take(2).ToArray())
        Using jpg As New Bitmap(saved)
            Dim c = jpg.GetPixel(500, 100)
            ' The wide limits allow for JPEG compression changing the red of the line.
            Assert.True(c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60, c.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub ExitsByButtonOrEscape()
        Click("PictureBox退出")
        Assert.True(f.IsDisposed)
        ' f is already disposed here, so a second board is made to try Escape, and Dispose then
        ' skips closing f.
        Dim g As New Board.Board()
        g.Show()
        Settle()
        Raise(g, "KeyDown", New KeyEventArgs(Keys.Escape))
        Assert.True(g.IsDisposed)
    End Sub

    <Fact>
    Public Sub APressBeforeTheLockDrawsAndShowsOnceLocked()
        Click("PictureBox画笔1")
        ' The timer is off before the lock, so this stroke is drawn without a tick and must still
        ' appear in AllBmp at the first tick after locking.
        Stroke(300, 100, 700, 100)
        Click("PictureBox锁屏")
        Tick()
        Assert.Equal(Color.Black.ToArgb(), Layer("AllBmp", 500, 100).ToArgb())
    End Sub

    <Fact>
    Public Sub SettingsGoOnlyToTheSelectedToolAndTheEraserTakesNoColour()
        Click("PictureBox锁屏", "PictureBox画笔2", "PictureBox线宽", "LineWidth6")
        Click("PictureBox橡皮刷", "PictureBox颜色", "MColor7")
        Click("PictureBox画笔1")
        Stroke(300, 100, 700, 100)
        Click("PictureBox画笔2")
        Stroke(300, 300, 700, 300)
        ' Width 6 went to pen 2 and the colour to the eraser, so pen 1 still draws thin and black:
        ' 500,110 is empty, while pen 2 reaches 320,310, 10 px below its line.
        Assert.Equal(0, Layer("seeBmp", 500, 110).A)
        Assert.Equal(Color.Black.ToArgb(), Layer("seeBmp", 500, 100).ToArgb())
        Assert.Equal(255, Layer("seeBmp", 320, 310).A)
        ' The highlighter takes the colour.
        Click("PictureBox荧光笔", "PictureBox颜色", "MColor5")
        Stroke(300, 500, 700, 500)
        Assert.Equal(Color.Blue.ToArgb(), Layer("glitterBmp", 500, 500).ToArgb())
    End Sub

    <Fact>
    Public Sub TransparencyStaysWithinNoneToFull()
        Click("PictureBox锁屏", "PictureBox透明度")
        Dim bar = CType(Member("VTrackBar1"), Control)
        ' Pressing 50 px below the slider clamps the value to its minimum, which the label shows
        ' as 0% and which makes the stroke fully transparent. Pressing above the top gives full
        ' opacity.
        Raise(bar, "MouseDown", Press(20, bar.Height + 50))
        Raise(bar, "MouseMove", Press(20, bar.Height + 50))
        Assert.Equal("0%", CType(Member("Label_Tran"), Label).Text)
        Raise(bar, "MouseUp", Press(20, bar.Height + 50))
        Stroke(300, 100, 700, 100)
        Assert.Equal(0, Layer("seeBmp", 500, 100).A)
        Click("PictureBox透明度")
        Raise(bar, "MouseDown", Press(20, -50))
        Raise(bar, "MouseUp", Press(20, -50))
        Stroke(300, 200, 700, 200)
        Assert.Equal(255, Layer("seeBmp", 500, 200).A)
    End Sub
End Class
