Imports System.Reflection

''' Tests of the picture pane 001 imageVSform, driven as a host form drives it: shown on a form,
''' its public methods called, mouse input raised on the control itself.
Public Class ImageVSformTests
    Shared ReadOnly Gray As Integer = Color.LightGray.ToArgb()

    ''' A 300x200 pane on a shown form.
    Private Shared Function NewPane(ByRef f As Form) As imageVSform.imageVSform
        f = New Form With {.ClientSize = New Size(320, 220)}
        Dim p As New imageVSform.imageVSform With {.Size = New Size(300, 200), .ID = 7}
        f.Controls.Add(p)
        f.Show()
        p.ClickEvent = Sub(s, e) Exit Sub
        p.OpenImgEvent = Sub(s, e) Exit Sub
        p.LinksgeEvent = Sub(s, e) Exit Sub
        Return p
    End Function

    Friend Shared Function Solid(w As Integer, h As Integer, c As Color) As Bitmap
        Dim b As New Bitmap(w, h)
        Using g = Graphics.FromImage(b)
            g.Clear(c)
        End Using
        Return b
    End Function

    Private Shared Function Px(p As imageVSform.imageVSform, x As Integer, y As Integer) As Integer
        Return p.显示区域缓冲.GetPixel(x, y).ToArgb()
    End Function

    ''' Width of the picture along row y: pixels mostly of the picture, not the background.
    Private Shared Function ShownWidth(p As imageVSform.imageVSform, y As Integer) As Integer
        Dim n = 0
        For x = 0 To p.显示区域缓冲.Width - 1
            Dim c = p.显示区域缓冲.GetPixel(x, y)
            If Math.Abs(c.R - 211) + Math.Abs(c.G - 211) + Math.Abs(c.B - 211) > 240 Then n += 1
        Next
        Return n
    End Function

    Friend Shared Sub Mouse(c As Control, what As String, x As Integer, y As Integer, Optional b As MouseButtons = MouseButtons.Left, Optional clicks As Integer = 1)
        GetType(Control).GetMethod("On" & what, BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(c, New Object() {New MouseEventArgs(b, clicks, x, y, 0)})
    End Sub

    Friend Shared Sub Pump(ms As Integer, Optional until As Func(Of Boolean) = Nothing)
        Dim t = Environment.TickCount
        While Environment.TickCount - t < ms AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' Answers the pane's open dialog the way a user does: file name typed, Open pressed.
    Private Shared Sub OpenThroughDialog(p As imageVSform.imageVSform, file As String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.AcceptButton Is Nothing Then Continue For
                                   t.Stop()
                                   For Each c As Control In f.Controls
                                       If TypeOf c Is ComboBox AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = file
                                   Next
                                   f.AcceptButton.PerformClick()
                                   Exit For
                               Next
                           End Sub
        t.Start()
        p.OpenImage()
        t.Dispose()
    End Sub

    <Fact>
    Public Sub OpensAnImageThroughTheDialogAndStepsThroughItsFolder()
        Dim dir = Helpers.NewFolder()
        Solid(40, 30, Color.Red).Save(Path.Combine(dir, "a.png"))
        Solid(40, 30, Color.Lime).Save(Path.Combine(dir, "b.png"))
        Solid(40, 30, Color.Blue).Save(Path.Combine(dir, "c.png"))
        File.WriteAllText(Path.Combine(dir, "notes.txt"), "x")
        ' the folder's own order (unsorted here), pictures only
        Dim colour As New Dictionary(Of String, Color) From {{"a.png", Color.Red}, {"b.png", Color.Lime}, {"c.png", Color.Blue}}
        Dim order = New DirectoryInfo(dir).GetFiles().Select(Function(x) x.Name).Where(Function(n) n.EndsWith(".png")).ToList()
        Dim f As Form = Nothing, p = NewPane(f)
        Dim opened As Object = Nothing
        p.OpenImgEvent = Sub(s, e) opened = s
        OpenThroughDialog(p, Path.Combine(dir, order(1)))
        Assert.Equal("7", opened)
        Assert.Equal(colour(order(1)).ToArgb(), Px(p, 150, 100))
        p.下一张()
        Assert.Equal(colour(order(2)).ToArgb(), Px(p, 150, 100))
        p.下一张()                                          ' stays at the last
        Assert.Equal(colour(order(2)).ToArgb(), Px(p, 150, 100))
        p.上一张() : p.上一张()
        Assert.Equal(colour(order(0)).ToArgb(), Px(p, 150, 100))
        f.Close()
    End Sub

    <Fact>
    Public Sub ZoomsInAndOutWithinItsLimits()
        Dim f As Form = Nothing, p = NewPane(f)
        p.SetBmp(Solid(60, 40, Color.Red))
        Assert.Equal(60, ShownWidth(p, 100))     ' a small picture is not enlarged to fit
        p.放大()
        Assert.Equal(90, ShownWidth(p, 100))
        p.放大() : p.放大()
        Assert.Equal(120, ShownWidth(p, 100))    ' at most twice its size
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
            g.FillRectangle(Brushes.Blue, 30, 0, 30, 40)
        End Using
        p.SetBmp(b)
        p.右旋转()                                ' left half (red) turns to the top
        Assert.Equal(40, ShownWidth(p, 100))
        Assert.Equal(Color.Red.ToArgb(), Px(p, 150, 75))
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 150, 125))
        p.左旋转() : p.左旋转()                   ' now it is at the bottom
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 150, 75))
        Assert.Equal(Color.Red.ToArgb(), Px(p, 150, 125))
        f.Close()
    End Sub

    <Fact>
    Public Sub ShowsActualSizeAndFitsAgain()
        Dim f As Form = Nothing, p = NewPane(f)
        Dim b = Solid(900, 600, Color.Red)
        Using g = Graphics.FromImage(b)
            g.FillRectangle(Brushes.Blue, 300, 200, 300, 200)
        End Using
        p.SetBmp(b)
        Assert.Equal(300, ShownWidth(p, 100))    ' fitted: the whole picture in the pane
        Assert.Equal(Color.Red.ToArgb(), Px(p, 20, 100))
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
        p.ClickEvent = Sub(s, e)
                           p.SetSelectStatus(True)
                           clicked = s
                       End Sub
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p, New Object() {EventArgs.Empty})
        Assert.Equal("7", clicked)
        Assert.Equal(Color.Red.ToArgb(), Px(p, 0, 100))
        p.SetSelectStatus(False)
        Assert.Equal(Gray, Px(p, 0, 100))
        f.Close()
    End Sub

    <Fact>
    Public Sub DragPansThePictureOrTellsTheHostWhenLinked()
        Dim f As Form = Nothing, p = NewPane(f)
        p.SetBmp(Solid(100, 60, Color.Red))      ' shown at x 100..199, y 70..129
        Mouse(p, "MouseDown", 150, 100)
        Mouse(p, "MouseMove", 170, 110, MouseButtons.Left)
        Mouse(p, "MouseUp", 170, 110)
        Assert.Equal(Gray, Px(p, 110, 75))
        Assert.Equal(Color.Red.ToArgb(), Px(p, 215, 135))

        Dim sent As Object = Nothing
        p.LinksgeEvent = Sub(s, e) sent = s
        p.SetIsLinkage(True)
        Mouse(p, "MouseDown", 150, 100)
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
        p.EnablePaint(True)
        p.SetPainting(shape, 5, Color.Blue, 100)
        Mouse(p, "MouseDown", 100, 100)
        Mouse(p, "MouseMove", 120, 130)
        Mouse(p, "MouseMove", 140, 140)
        Assert.Equal(Gray, Px(p, x, y))                     ' only a preview until release
        Mouse(p, "MouseUp", 140, 140)
        Assert.Equal(Color.Blue.ToArgb(), Px(p, x, y))
        Assert.Equal(Gray, Px(p, 250, 30))
        p.delete()                                          ' clear
        Assert.Equal(Gray, Px(p, x, y))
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
        p.SetPainting(shape, 6, Color.Red, 50)
        Mouse(p, "MouseDown", 50, 50)
        For x = 60 To 200 Step 10
            Mouse(p, "MouseMove", x, 50 + (x - 50) \ 3)
        Next
        Pump(200)
        Mouse(p, "MouseUp", 200, 100)
        Dim c = p.显示区域缓冲.GetPixel(110, 70)
        Assert.True(c.R > 220 AndAlso c.G < 150, c.ToString())
        Assert.Equal(Gray, Px(p, 110, 150))
        f.Close()
    End Sub

    <Fact>
    Public Sub EraserClearsStrokesAlongItsPath()
        Dim f As Form = Nothing, p = NewPane(f)
        p.EnablePaint(True)
        p.SetPainting(7, 5, Color.Blue, 100)
        Mouse(p, "MouseDown", 50, 50)
        Mouse(p, "MouseMove", 250, 150)
        Mouse(p, "MouseUp", 250, 150)
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 50, 100))
        p.SetPainting(9, 20, Color.Blue, 100)
        Mouse(p, "MouseDown", 30, 100)
        Mouse(p, "MouseMove", 70, 100)
        Mouse(p, "MouseUp", 70, 100)
        Assert.Equal(Gray, Px(p, 50, 100))
        Assert.Equal(Color.Blue.ToArgb(), Px(p, 250, 100))
        f.Close()
    End Sub
End Class
