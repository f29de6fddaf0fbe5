''' Tests of the Controls library (mColor, LineWidth, LineType, vTrackBar, hTrackBar, ImageText),
''' placed on a shown form and driven the way 002, 006 and 007 drive them.
Public Class ControlsLibraryTests
    ' The protected On* methods stand for the mouse: they raise the events a host handles.
    Private Shared Sub Mouse(ByVal c As Control, ByVal what As String, ByVal x As Integer, ByVal y As Integer)
        ' The method is found on Control itself, and Invoke dispatches virtually, so overrides
        ' such as TrackBarBase.OnMouseDown run. OnClick takes plain EventArgs, so Click gets
        ' EventArgs.Empty instead of a left-button MouseEventArgs at x, y.
        Dim m = GetType(Control).GetMethod("On" & what, BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim arg As Object = New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        If what = "Click" Then arg = EventArgs.Empty
        m.Invoke(c, New Object() {arg})
    End Sub

    Private Shared Function Host(ByVal ParamArray cs() As Control) As Form
        ' The controls sit on an opaque light grey panel so that transparent ones have something
        ' to paint through to. DoEvents lets handle creation and the first paints happen before
        ' the test goes on.
        Dim f As New Form With {.Width = 400, .Height = 300}
        Dim p As New Panel With {.Dock = DockStyle.Fill, .BackColor = Color.LightGray}
        p.Controls.AddRange(cs)
        f.Controls.Add(p)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub ClickHandsEachControlsValueToClickEvent()
        Dim got As New List(Of String)
        ' The handler records the sender as text, since each control passes its value as the
        ' sender.
        Dim h As New EventHandler(Sub(s, e) got.Add(s.ToString()))
        Dim c As New mColor.mColor With {.BackColor = Color.Red, .myColor = "红色", .ClickEvent = h}
        Dim w As New LineWidth.LineWidth With {.BackColor = Color.Transparent, .LinWidth = 20, .ClickEvent = h}
        Dim t As New LineType.LineType With {.BackColor = Color.Transparent, .LinType = 3, .mStr = "箭头", .ClickEvent = h}
        ' This device entry expects its id, "2", to be handed over rather than its text, which
        ' carries five trailing NUL characters.
        Dim dev As New ImageText.ImageText With {.ControlType = 1, .id = 2, .txt = "Cam" & New String(ChrW(0), 5), .ClickEvent = h}
        Dim setting As New ImageText.ImageText With {.ControlType = 2, .txt = "自动曝光", .ClickEvent = h}
        Dim pixels As New ImageText.ImageText With {.txt = "640 * 480", .ClickEvent = h}
        ' This row has no ClickEvent, so clicking it must raise nothing and must not throw; seven
        ' clicks therefore give six entries.
        Dim unassigned As New LineWidth.LineWidth
        Dim f = Host(c, w, t, dev, setting, pixels, unassigned)
        For Each x As Control In New Control() {c, w, t, dev, setting, pixels, unassigned}
            Mouse(x, "Click", 1, 1)
        Next
        f.Close()
        Assert.Equal(New String() {"红色", "20", "3", "2", "自动曝光", "640 * 480"}, got.ToArray())
        ' The width arrives as the text "20" and converts back to the Byte 20.
        Assert.Equal(CByte(20), CByte(got(1)))
    End Sub

    <Fact>
    Public Sub SliderRaisesMouseMoveWithTheNewValueAndMouseUpBeforeClearingIsScroll()
        Dim v As New mTrack.vTrackBar With {.Size = New Size(42, 127)}
        Dim seen As New List(Of String)
        Dim f = Host(v) ' handlers after the host shows: the pointer over a new window is no test input
        AddHandler v.MouseMove, Sub(s, e) seen.Add("move " & v.value & " " & v.isScroll)
        AddHandler v.MouseUp, Sub(s, e) seen.Add("up " & v.value & " " & v.isScroll)
        v.minValue = 0
        v.maxValue = 100
        ' The value starts at 40, so the drag has to change it.
        v.setValue(40)
        ' y is Height - 8, which maps to 0. The move to -50 maps to about 152, which is clamped to
        ' 100, and the handler already sees 100 with isScroll set.
        Mouse(v, "MouseDown", 20, v.Height - 8)
        Assert.True(v.isScroll)
        Mouse(v, "MouseMove", 20, -50)
        Mouse(v, "MouseUp", 20, -50)
        f.Close()
        ' Top is the maximum; a drag past the end stays at it.
        Assert.Equal(New String() {"move 100 True", "up 100 True"}, seen.ToArray())
        ' isScroll is cleared only after the MouseUp handlers have run.
        Assert.False(v.isScroll)
    End Sub

    <Fact>
    Public Sub HorizontalSliderClampsNegativeRangesAndSetValueRaisesNothing()
        Dim h As New hTrackBar.hTrackBar With {.Size = New Size(210, 42), .BackColor = Color.LightGray}
        Dim raised As Integer = 0
        Dim f = Host(h)
        AddHandler h.MouseMove, Sub(s, e) raised += 1
        AddHandler h.MouseUp, Sub(s, e) raised += 1
        ' Each range setter calls setValue, so the value 0 stays 0 for the range -13..100 and then
        ' becomes -1 once maxValue is -1.
        h.minValue = -13
        h.maxValue = -1
        h.setValue(150)
        Assert.Equal(-1, h.value)
        h.setValue(-40)
        Assert.Equal(-13, h.value)
        Assert.Equal(0, raised)
        Assert.False(h.isScroll)
        ' x 105 is the middle of the 210 px slider and maps to -7. x 0 maps to about -0.5, which
        ' rounds to the minimum, -13.
        Mouse(h, "MouseDown", h.Width \ 2, 20)
        Mouse(h, "MouseUp", h.Width \ 2, 20)
        Assert.Equal(-7, h.value)
        Mouse(h, "MouseDown", 0, 20)
        Mouse(h, "MouseUp", 0, 20)
        f.Close()
        Assert.Equal(-13, h.value)
    End Sub

    <Fact>
    Public Sub RefreshingFromTheParentsPaintComesToRest()
        ' As Board's Panel线宽_Paint and Panel透明度_Paint: the parent's Paint sets the rows and calls
        ' NormalRefresh, setValue and Refresh; the transparent rows paint the parent again.
        Dim rows = Enumerable.Range(0, 3).Select(Function(i) New LineWidth.LineWidth With {.BackColor = Color.Transparent, .Top = i * 32, .Size = New Size(197, 32)}).ToArray()
        ' The slider is opaque and has its own area, so Refresh repaints it without painting the
        ' panel again.
        Dim v As New mTrack.vTrackBar With {.Left = 200, .Size = New Size(42, 127)}
        Dim f As New Form With {.Width = 400, .Height = 300}
        Dim p As New Panel With {.Dock = DockStyle.Fill, .BackColor = Color.LightGray}
        p.Controls.AddRange(rows)
        p.Controls.Add(v)
        Dim paints As Integer = 0
        ' Each paint sets the same state. A row invalidates only on its first paint, and
        ' setValue(70) invalidates only the first time it changes the value, so the chain of
        ' paints has to stop.
        AddHandler p.Paint, Sub(s, e)
                                paints += 1
                                If paints > 100 Then Return ' a paint loop: stop it so the test fails, not hangs
                                For i = 0 To rows.Length - 1
                                    rows(i).isSelect = (i = 1)
                                    rows(i).LinWidth = i * 10 + 1
                                    rows(i).NormalRefresh()
                                Next
                                v.Refresh()
                                v.setValue(70)
                            End Sub
        f.Controls.Add(p)
        f.Show()
        For i = 1 To 50
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Next
        ' The paint count is taken after about 250 ms of pumping, and the next 250 ms must not add
        ' a single paint.
        Dim settled = paints
        For i = 1 To 50
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Next
        f.Close()
        ' At least one paint shows the form was painted, and more than 20 would mean the rows and
        ' the panel kept repainting each other.
        Assert.InRange(settled, 1, 20)
        Assert.Equal(settled, paints)
        Assert.Equal(70, v.value)
    End Sub
End Class
