''' <summary>
''' A full-screen drawing board. A draggable toolbar (Panel1) and its flyout panels pick one of six
''' tool records and edit its width, line type, colour, opacity and shape, while Panel2, sized to
''' the primary screen, takes the strokes. The settings live in pObject structures, and the active
''' tool is found by testing chageBackColor in a fixed order. A press on Panel2 copies that tool's
''' settings through CheckShape into 线宽, 颜色 and 透明度 and builds Lpen; moves then extend LinePath,
''' redraw a shape preview in bufBmp or erase seeBmp, and the release commits the stroke to seeBmp
''' or glitterBmp. The lock button captures the screen into BackBmp before it enables Timer1, whose
''' ticks stack BackBmp, seeBmp, glitterBmp and bufBmp into AllBmp and paint the result on Panel2;
''' that order of calls matters because the tick draws BackBmp without checking it. Saving writes
''' the same stack as a JPEG into a folder whose path is kept under a current-user registry key.
''' </summary>
Public Class Board

    ''' <summary>
    ''' Values 1 to 4 are the same numbers as the line-type choices, so a pen's 线型 n gives 形状 n in
    ''' AssignObjLinType. The values are stored in Byte fields.
    ''' </summary>
    Public Enum shape As Integer
        直线 = 1
        虚线 = 2
        箭头 = 3
        任意线 = 4
        三角 = 5
        圆形 = 6
        矩形 = 7
        荧光笔 = 8
        橡皮刷 = 9
    End Enum
    ''' <summary>
    ''' Settings of one tool. The toolbar flyouts edit its fields, CheckShape copies them into the
    ''' drawing fields on each press, and ChangCursor sizes and tints the cursor from 线宽 and 颜色.
    ''' </summary>
    Structure pObject
        ''' <summary>
        ''' Pen width in pixels, passed straight to New Pen; the width flyout offers 1, 3, 5, 10, 20
        ''' and 30.
        ''' </summary>
        Dim 线宽 As Byte
        ''' <summary>
        ''' Line-type number 1 to 4, matching LineType1 to LineType4 in the line-type flyout; only
        ''' the three pens ever change it.
        ''' </summary>
        Dim 线型 As Byte
        Dim 颜色 As Color
        ''' <summary>
        ''' Opacity as a percentage from 0 to 100, turned into an alpha value as 255 * 透明度 / 100, so
        ''' 100 gives 255 and 40 gives 102.
        ''' </summary>
        Dim 透明度 As Integer
        Dim 形状 As Byte
        ''' <summary>
        ''' Marks the active tool. The tool click handlers set it on one record and clear it on the
        ''' other five, and the If/ElseIf chains take the first one set, in the order 画笔对象1, 画笔对象2,
        ''' 画笔对象3, 荧光笔对象, 橡皮刷对象, 图形对象.
        ''' </summary>
        Dim chageBackColor As Boolean
    End Structure
    ''' <summary>
    ''' These are Structure values, so assigning one to a variable copies it; a setting has to be
    ''' written into the field itself to take effect, which is why each Assign method repeats the
    ''' If/ElseIf chain.
    ''' </summary>
    Private 画笔对象1, 画笔对象2, 画笔对象3, 荧光笔对象, 橡皮刷对象, 图形对象 As pObject
    Private isPaint As Boolean = False
    ''' <summary>
    ''' The frozen screen capture, made by the lock button. It stays Nothing until the first lock,
    ''' so the save and press handlers test it, while Timer1_Tick and AllPaint draw it unchecked.
    ''' </summary>
    Private BackBmp As Bitmap
    ''' <summary>
    ''' Screen-sized drawing layers: seeBmp holds finished strokes and shapes, glitterBmp
    ''' highlighter strokes, bufBmp the preview of the stroke in progress, and AllBmp the stack of
    ''' all of them that is painted or saved.
    ''' </summary>
    Private bufBmp, seeBmp, glitterBmp, AllBmp As Bitmap
    Private PaintThread As System.Threading.Thread
    Dim SavePath As String
    Private isMouseDown As Boolean = False
    ''' <summary>
    ''' Cursor position in screen coordinates at the previous toolbar move; the next move shifts
    ''' Panel1 by the difference.
    ''' </summary>
    Private lastx, lasty As Integer
    ''' <summary>
    ''' Toggled by the lock button. While it is set, Timer1 keeps repainting Panel2, the eraser
    ''' shows its result at once, and ChangCursor replaces the cursor.
    ''' </summary>
    Private isLockScreen As Boolean = False

    ''' <summary>
    ''' Panel2's MouseUp and MouseMove are attached here by AddHandler, once per form, while its
    ''' MouseDown is bound through Handles.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Panel2.MouseUp, AddressOf Panel2_MouseUp
        AddHandler Panel2.MouseMove, AddressOf Panel2_MouseMove
    End Sub

    ''' <summary>
    ''' Closes the five option flyouts. Tool clicks, presses on Panel2 and toolbar drags call it, so
    ''' no flyout stays open across those actions.
    ''' </summary>
    Private Sub HidePanel()
        Panel线型.Visible = False
        Panel线宽.Visible = False

        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False
    End Sub
    ''' <summary>
    ''' Writes the width into the first active tool in chain order. With no tool active, nothing
    ''' changes.
    ''' </summary>
    Private Sub AssignObjLinWidth(ByVal LWidth As Byte)
        If 画笔对象1.chageBackColor Then
            画笔对象1.线宽 = LWidth
        ElseIf 画笔对象2.chageBackColor Then
            画笔对象2.线宽 = LWidth
        ElseIf 画笔对象3.chageBackColor Then
            画笔对象3.线宽 = LWidth
        ElseIf 荧光笔对象.chageBackColor Then
            荧光笔对象.线宽 = LWidth
        ElseIf 橡皮刷对象.chageBackColor Then
            橡皮刷对象.线宽 = LWidth
        ElseIf 图形对象.chageBackColor Then
            图形对象.线宽 = LWidth
        End If
    End Sub
    ''' <summary>
    ''' Only the three pens take a line type: with the highlighter, eraser or shape tool active,
    ''' nothing changes. For a pen, both 线型 and 形状 are set, because the enum values 1 to 4 equal the
    ''' line-type numbers, and the pen's toolbar icon is swapped to match. A value outside 1 to 4
    ''' would be stored in 线型 but leave 形状 and the icon as they were.
    ''' </summary>
    Private Sub AssignObjLinType(ByVal LType As Byte)

        If 画笔对象1.chageBackColor Then
            画笔对象1.线型 = LType
            Select Case LType
                Case 1
                    PictureBox画笔1.BackgroundImage = My.Resources.PenLine_Normal_0
                    画笔对象1.形状 = shape.直线
                Case 2
                    PictureBox画笔1.BackgroundImage = My.Resources.PenDash_Normal_0
                    画笔对象1.形状 = shape.虚线
                Case 3
                    PictureBox画笔1.BackgroundImage = My.Resources.PenArrow_Normal_0
                    画笔对象1.形状 = shape.箭头
                Case 4
                    PictureBox画笔1.BackgroundImage = My.Resources.PenCurve_Normal_0
                    画笔对象1.形状 = shape.任意线
            End Select
        ElseIf 画笔对象2.chageBackColor Then
            画笔对象2.线型 = LType
            Select Case LType
                Case 1
                    PictureBox画笔2.BackgroundImage = My.Resources.PenLine_Normal_0
                    画笔对象2.形状 = shape.直线
                Case 2
                    PictureBox画笔2.BackgroundImage = My.Resources.PenDash_Normal_0
                    画笔对象2.形状 = shape.虚线
                Case 3
                    PictureBox画笔2.BackgroundImage = My.Resources.PenArrow_Normal_0
                    画笔对象2.形状 = shape.箭头
                Case 4
                    PictureBox画笔2.BackgroundImage = My.Resources.PenCurve_Normal_0
                    画笔对象2.形状 = shape.任意线
            End Select
        ElseIf 画笔对象3.chageBackColor Then
            画笔对象3.线型 = LType
            Select Case LType
                Case 1
                    PictureBox画笔3.BackgroundImage = My.Resources.PenLine_Normal_0
                    画笔对象3.形状 = shape.直线
                Case 2
                    PictureBox画笔3.BackgroundImage = My.Resources.PenDash_Normal_0
                    画笔对象3.形状 = shape.虚线
                Case 3
                    PictureBox画笔3.BackgroundImage = My.Resources.PenArrow_Normal_0
                    画笔对象3.形状 = shape.箭头
                Case 4
                    PictureBox画笔3.BackgroundImage = My.Resources.PenCurve_Normal_0
                    画笔对象3.形状 = shape.任意线
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Maps a colour name from the colour flyout to a Color for the active tool; "绿色" gives
    ''' LightGreen. The eraser is not in this chain, so a colour picked while it is active is
    ''' dropped, and a name outside the eight cases leaves the colour unchanged.
    ''' </summary>
    Private Sub AssignObjColor(ByVal Col As String)

        If 画笔对象1.chageBackColor Then
            Select Case Col
                Case "白色"
                    画笔对象1.颜色 = Color.White
                Case "黄色"
                    画笔对象1.颜色 = Color.Yellow
                Case "洋红"
                    画笔对象1.颜色 = Color.Magenta
                Case "青色"
                    画笔对象1.颜色 = Color.Cyan
                Case "蓝色"
                    画笔对象1.颜色 = Color.Blue
                Case "绿色"
                    画笔对象1.颜色 = Color.LightGreen
                Case "红色"
                    画笔对象1.颜色 = Color.Red
                Case "黑色"
                    画笔对象1.颜色 = Color.Black
            End Select
        ElseIf 画笔对象2.chageBackColor Then
            Select Case Col
                Case "白色"
                    画笔对象2.颜色 = Color.White
                Case "黄色"
                    画笔对象2.颜色 = Color.Yellow
                Case "洋红"
                    画笔对象2.颜色 = Color.Magenta
                Case "青色"
                    画笔对象2.颜色 = Color.Cyan
                Case "蓝色"
                    画笔对象2.颜色 = Color.Blue
                Case "绿色"
                    画笔对象2.颜色 = Color.LightGreen
                Case "红色"
                    画笔对象2.颜色 = Color.Red
                Case "黑色"
                    画笔对象2.颜色 = Color.Black
            End Select
        ElseIf 画笔对象3.chageBackColor Then
            Select Case Col
                Case "白色"
                    画笔对象3.颜色 = Color.White
                Case "黄色"
                    画笔对象3.颜色 = Color.Yellow
                Case "洋红"
                    画笔对象3.颜色 = Color.Magenta
                Case "青色"
                    画笔对象3.颜色 = Color.Cyan
                Case "蓝色"
                    画笔对象3.颜色 = Color.Blue
                Case "绿色"
                    画笔对象3.颜色 = Color.LightGreen
                Case "红色"
                    画笔对象3.颜色 = Color.Red
                Case "黑色"
                    画笔对象3.颜色 = Color.Black
            End Select
        ElseIf 荧光笔对象.chageBackColor Then
            Select Case Col
                Case "白色"
                    荧光笔对象.颜色 = Color.White
                Case "黄色"
                    荧光笔对象.颜色 = Color.Yellow
                Case "洋红"
                    荧光笔对象.颜色 = Color.Magenta
                Case "青色"
                    荧光笔对象.颜色 = Color.Cyan
                Case "蓝色"
                    荧光笔对象.颜色 = Color.Blue
                Case "绿色"
                    荧光笔对象.颜色 = Color.LightGreen
                Case "红色"
                    荧光笔对象.颜色 = Color.Red
                Case "黑色"
                    荧光笔对象.颜色 = Color.Black
            End Select
        ElseIf 图形对象.chageBackColor Then
            Select Case Col
                Case "白色"
                    图形对象.颜色 = Color.White
                Case "黄色"
                    图形对象.颜色 = Color.Yellow
                Case "洋红"
                    图形对象.颜色 = Color.Magenta
                Case "青色"
                    图形对象.颜色 = Color.Cyan
                Case "蓝色"
                    图形对象.颜色 = Color.Blue
                Case "绿色"
                    图形对象.颜色 = Color.LightGreen
                Case "红色"
                    图形对象.颜色 = Color.Red
                Case "黑色"
                    图形对象.颜色 = Color.Black
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Stores the slider's percentage. As in AssignObjColor, the eraser has no branch, so its 透明度
    ''' keeps its default of 100.
    ''' </summary>
    Private Sub AssignObjTransp(ByVal ttrans As Integer)

        If 画笔对象1.chageBackColor Then
            画笔对象1.透明度 = ttrans
        ElseIf 画笔对象2.chageBackColor Then
            画笔对象2.透明度 = ttrans
        ElseIf 画笔对象3.chageBackColor Then
            画笔对象3.透明度 = ttrans
        ElseIf 荧光笔对象.chageBackColor Then
            荧光笔对象.透明度 = ttrans
        ElseIf 图形对象.chageBackColor Then
            图形对象.透明度 = ttrans
        End If
    End Sub

    ''' <summary>
    ''' Start-up: checks for a second instance, resolves the save folder, stretches the form and
    ''' Panel2 over the primary screen, creates the four layers and sets each tool's defaults.
    ''' </summary>
    Private Sub board_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Counts the running processes that carry the ScreenBoard name, this one included when it
        ' has that name.
        Dim cou As Integer = 0
        Dim getpros As Process
        ' Only processes of that name are asked for theirs: asking any process that has just ended
        ' throws.
        For Each getpros In System.Diagnostics.Process.GetProcessesByName("ScreenBoard")
            If getpros.ProcessName = "ScreenBoard" Then
                cou += 1
            End If
        Next
        ' With more than one such process, the first one in the returned list is killed and the
        ' loop stops; which process comes first depends on the order GetProcessesByName returns.
        If cou > 1 Then
            Dim boardProcess As System.Diagnostics.Process
            For Each boardProcess In System.Diagnostics.Process.GetProcessesByName("ScreenBoard")
                If boardProcess.ProcessName = "ScreenBoard" Then
                    boardProcess.Kill()
                    Exit For
                End If
            Next
        End If

        ' Runs before the layout so SavePath holds the registry folder, or the default MyIMG
        ' folder, from the start.
        GetSavePath()

        ' My.Computer.Screen is the primary screen, so the form covers that screen from its
        ' top-left corner.
        Me.Width = My.Computer.Screen.Bounds.Width
        Me.Height = My.Computer.Screen.Bounds.Height
        Me.Top = 0
        Me.Left = 0
        ' Centres the toolbar vertically on the left edge; for example, with a form 1080 high and
        ' Panel1 480 high, Top becomes 300.
        Panel1.Top = (Me.Height - Panel1.Height) / 2
        Panel1.Left = 0
        ' Panel2 matches the screen, so its client coordinates equal the screen coordinates used
        ' by CopyFromScreen and by the layers created below.
        Panel2.Width = My.Computer.Screen.Bounds.Width
        Panel2.Height = My.Computer.Screen.Bounds.Height
        Panel2.Top = 0
        Panel2.Left = 0
        Me.TopMost = True

        Dim obj As Control
        ' Each tooltip shows the control's own Text. Only the form's direct children are covered;
        ' controls nested inside panels get no tooltip from this loop.
        For Each obj In Me.Controls
            Me.ToolTip1.SetToolTip(obj, obj.Text)
        Next
        HidePanel()
        ' The layers are created after Panel2 was resized, so they take the screen's size; they
        ' use premultiplied 32-bit ARGB.
        seeBmp = New Bitmap(Panel2.Width, Panel2.Height, Imaging.PixelFormat.Format32bppPArgb)
        glitterBmp = New Bitmap(Panel2.Width, Panel2.Height, Imaging.PixelFormat.Format32bppPArgb)
        AllBmp = New Bitmap(Panel2.Width, Panel2.Height, Imaging.PixelFormat.Format32bppPArgb)
        bufBmp = New Bitmap(Panel2.Width, Panel2.Height, Imaging.PixelFormat.Format32bppPArgb)
        ' Defaults for each tool. For the pens, 形状 is the shape with the same number as 线型.
        With 画笔对象1
            .透明度 = 100
            .线宽 = 5
            .线型 = 1
            .形状 = shape.直线
            .颜色 = Color.Black
        End With
        With 画笔对象2
            .透明度 = 100
            .线宽 = 5
            .线型 = 2
            .形状 = shape.虚线
            .颜色 = Color.Black
        End With
        With 画笔对象3
            .透明度 = 100
            .线宽 = 5
            .线型 = 4
            .形状 = shape.任意线
            .颜色 = Color.Black
        End With
        With 荧光笔对象
            .透明度 = 100
            .线宽 = 5
            .线型 = 1
            .形状 = shape.荧光笔
            .颜色 = Color.LightGreen
        End With
        ' The eraser is recognised by its 形状; 颜色 only tints its ring cursor, where black is drawn
        ' as dark grey.
        With 橡皮刷对象
            .透明度 = 100
            .线宽 = 5
            .线型 = 1
            .形状 = shape.橡皮刷
            .颜色 = Color.Black
        End With
        ' The shape tool starts on the circle, which check_geometric highlights when the shape
        ' flyout first opens.
        With 图形对象
            .透明度 = 100
            .线宽 = 5
            .线型 = 1
            .形状 = shape.圆形
            .颜色 = Color.Black
        End With

    End Sub

    ''' <summary>
    ''' Over the toolbar or any flyout, the plain arrow replaces the drawing cursor.
    ''' </summary>
    Private Sub Panel1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.MouseEnter, PictureBox锁屏.MouseEnter, PictureBox画笔1.MouseEnter, PictureBox画笔2.MouseEnter, PictureBox画笔3.MouseEnter, PictureBox荧光笔.MouseEnter, PictureBox橡皮刷.MouseEnter, PictureBox图形.MouseEnter, PictureBox删除.MouseEnter, PictureBox线宽.MouseEnter, PictureBox线型.MouseEnter, PictureBox颜色.MouseEnter, PictureBox退出.MouseEnter, PictureBox透明度.MouseEnter, PictureBox保存.MouseEnter, PictureBox矩形.MouseEnter, PictureBox圆形.MouseEnter, PictureBox三角.MouseEnter, Label_Tran.MouseEnter, Panel_Tran.MouseEnter, Panel颜色.MouseEnter, Panel线宽.MouseEnter, Panel线型.MouseEnter, Panel透明度.MouseEnter, Panel图形.MouseEnter


        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Panel1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.MouseLeave, PictureBox锁屏.MouseLeave, PictureBox画笔1.MouseLeave, PictureBox画笔2.MouseLeave, PictureBox画笔3.MouseLeave, PictureBox荧光笔.MouseLeave, PictureBox橡皮刷.MouseLeave, PictureBox图形.MouseLeave, PictureBox删除.MouseLeave, PictureBox线宽.MouseLeave, PictureBox线型.MouseLeave, PictureBox颜色.MouseLeave, PictureBox退出.MouseLeave, PictureBox透明度.MouseLeave, PictureBox保存.MouseLeave, PictureBox矩形.MouseLeave, PictureBox圆形.MouseLeave, PictureBox三角.MouseLeave, Panel颜色.MouseLeave, Panel透明度.MouseLeave, Panel线型.MouseLeave, Panel线宽.MouseLeave, Panel图形.MouseLeave, Label_Tran.MouseLeave, Panel_Tran.MouseLeave
        ' Leaving puts back the drawing cursor built from a copy of the active tool. When the
        ' screen is not locked, ChangCursor does nothing, so the arrow stays.
        ChangCursor(GetObject())

    End Sub

    ''' <summary>
    ''' Joins the cursor handlers to an option control once, however often its panel repaints.
    ''' </summary>
    Private Sub JoinHover(ByVal c As Control)
        ' RemoveHandler of a handler that is not attached does nothing, so the first call only
        ' adds and later calls replace the existing subscription with an equal one.
        RemoveHandler c.MouseEnter, AddressOf Panel1_MouseEnter
        RemoveHandler c.MouseLeave, AddressOf Panel1_MouseLeave
        AddHandler c.MouseEnter, AddressOf Panel1_MouseEnter
        AddHandler c.MouseLeave, AddressOf Panel1_MouseLeave
    End Sub

    ''' <summary>
    ''' Starts a toolbar drag. The position is read from Cursor.Position in screen coordinates,
    ''' because e.X and e.Y are relative to Panel1, which moves under the pointer.
    ''' </summary>
    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then

            isMouseDown = True
            lastx = Cursor.Position.X
            lasty = Cursor.Position.Y
            HidePanel()

        End If
    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove

        ' `And` evaluates both sides; the drag only follows while the left button is held after a
        ' press on Panel1.
        If e.Button = Windows.Forms.MouseButtons.Left And isMouseDown Then

            ' Limits use the working area, so the toolbar cannot be dragged under the taskbar. A
            ' panel found past an edge is snapped back and that move is dropped, with lastx and
            ' lasty left unchanged. For example, a working area 1040 high and a panel 480 high
            ' keep Top at 560 or less.
            If Panel1.Top > My.Computer.Screen.WorkingArea.Height - Panel1.Height Then Panel1.Top = My.Computer.Screen.WorkingArea.Height - Panel1.Height : Exit Sub
            If Panel1.Left > My.Computer.Screen.WorkingArea.Width - Panel1.Width Then Panel1.Left = My.Computer.Screen.WorkingArea.Width - Panel1.Width : Exit Sub

            ' The same snapping on the top and left edges, at zero.
            If Panel1.Top < 0 Then Panel1.Top = 0 : Exit Sub
            If Panel1.Left < 0 Then Panel1.Left = 0 : Exit Sub

            ' Shifts the toolbar by the cursor's movement since the last event; with Left 0, lastx
            ' 10 and the cursor now at 25, Left becomes 15.
            Panel1.Location = New Point((Panel1.Left - lastx) + Cursor.Position.X, (Panel1.Top - lasty) + Cursor.Position.Y)
            lastx = Cursor.Position.X
            lasty = Cursor.Position.Y
        End If

    End Sub

    ''' <summary>
    ''' Ends the toolbar drag; a later move with the button up is ignored by the isMouseDown test.
    ''' </summary>
    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then

            isMouseDown = False

        End If
    End Sub
    Private Sub PictureBox退出_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox退出.MouseEnter
        PictureBox退出.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox退出_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox退出.MouseLeave
        PictureBox退出.BackColor = Color.Transparent
    End Sub
    ''' <summary>
    ''' Clears running, so the painting loop ends at its next check, waits 50 ms, then closes the
    ''' form.
    ''' </summary>
    Private Sub PictureBox退出_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox退出.Click
        running = False
        System.Threading.Thread.Sleep(50)
        Me.Close()
    End Sub

    Private Sub PictureBox锁屏_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox锁屏.MouseEnter
        PictureBox锁屏.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox锁屏_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox锁屏.MouseLeave
        PictureBox锁屏.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Toggles between drawing over a frozen screen and showing the live desktop. Locking
    ''' highlights the active tool's button, captures the screen and starts Timer1. Unlocking stops
    ''' Timer1 and repaints Panel2; the layers keep their contents and appear again on the next
    ''' lock.
    ''' </summary>
    Private Sub PictureBox锁屏_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox锁屏.Click

        If isLockScreen = False Then
            isLockScreen = True

            PictureBox锁屏.BackgroundImage = My.Resources.Desktop_Normal
            Me.ToolTip1.SetToolTip(Me.PictureBox锁屏, "返回桌面")
            ' When no tool is active, pen 1 becomes active, so a press right after locking draws
            ' with it.
            If 画笔对象1.chageBackColor Then
                PictureBox画笔1.BackColor = Color.LightGreen
            ElseIf 画笔对象2.chageBackColor Then
                PictureBox画笔2.BackColor = Color.LightGreen
            ElseIf 画笔对象3.chageBackColor Then
                PictureBox画笔3.BackColor = Color.LightGreen
            ElseIf 荧光笔对象.chageBackColor Then
                PictureBox荧光笔.BackColor = Color.LightGreen
            ElseIf 橡皮刷对象.chageBackColor Then
                PictureBox橡皮刷.BackColor = Color.LightGreen
            ElseIf 图形对象.chageBackColor Then
                PictureBox图形.BackColor = Color.LightGreen
            Else
                画笔对象1.chageBackColor = True
                PictureBox画笔1.BackColor = Color.LightGreen
            End If


            ' This local startPoint hides the startPoint field declared further down, so the
            ' capture does not disturb the drawing start point.
            Dim startPoint As New Drawing.Point(0, 0), screenSize As Drawing.Point
            screenSize = New Point(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
            BackBmp = New Bitmap(screenSize.X, screenSize.Y)
            ' The board is hidden while the screen is captured, so the picture holds what lies
            ' beneath it also where the window is not see-through (Mono ignores TransparencyKey).
            ' Hiding takes its time on a busy machine: the screen is captured until it no longer
            ' shows the board (at most two seconds).
            Dim boardShot = New Bitmap(screenSize.X, screenSize.Y), waited = Stopwatch.StartNew()
            ' boardShot is the screen with the board still visible; the loop below compares
            ' against it to tell when the board has gone.
            Using grp = Graphics.FromImage(boardShot)
                grp.CopyFromScreen(startPoint, startPoint, screenSize)
            End Using
            Me.Hide()
            ' Each pass lets the form process the hide, waits 20 ms and captures again into
            ' BackBmp. If hiding changes no pixel, the loop runs the full two seconds and BackBmp
            ' keeps the last capture.
            Do
                Application.DoEvents() : System.Threading.Thread.Sleep(20) : Application.DoEvents()
                Using grp = Graphics.FromImage(BackBmp)
                    grp.CopyFromScreen(startPoint, startPoint, screenSize)
                End Using
            Loop While SameScreen(BackBmp, boardShot) AndAlso waited.ElapsedMilliseconds < 2000
            boardShot.Dispose()
            Me.Show()
            ' Paints the frozen picture at once, so it shows before the first Timer1 tick.
            Panel2.CreateGraphics.DrawImage(BackBmp, 0, 0)
            ' From now on each tick stacks BackBmp and the layers onto Panel2; BackBmp has to
            ' exist before this point because the tick draws it unchecked.
            Timer1.Enabled = True
            isPaint = True

        Else
            ' Stopping Timer1 first ends the repainting, so the Refresh below is not overdrawn by
            ' the next tick.
            Timer1.Enabled = False
            isLockScreen = False
            PictureBox锁屏.BackgroundImage = My.Resources.Canvas_Normal
            Me.ToolTip1.SetToolTip(Me.PictureBox锁屏, "锁屏")
            Panel2.Refresh()

            isPaint = False
        End If
        HidePanel()
    End Sub

    Private Sub PictureBox画笔1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔1.MouseEnter
        PictureBox画笔1.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' The active tool's button keeps its highlight when the pointer leaves; the others go back to
    ''' transparent.
    ''' </summary>
    Private Sub PictureBox画笔1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔1.MouseLeave
        If 画笔对象1.chageBackColor Then

        Else
            PictureBox画笔1.BackColor = Color.Transparent
        End If

    End Sub
    ''' <summary>
    ''' Makes pen 1 the only active tool: its button is highlighted, its chageBackColor set and the
    ''' other five cleared, so every If/ElseIf chain now picks 画笔对象1.
    ''' </summary>
    Private Sub PictureBox画笔1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔1.Click
        PictureBox画笔1.BackColor = Color.LightGreen
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        画笔对象1.chageBackColor = True
        画笔对象2.chageBackColor = False
        画笔对象3.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        isPaint = True
    End Sub
    Private Sub PictureBox画笔2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔2.MouseEnter
        PictureBox画笔2.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox画笔2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔2.MouseLeave
        If 画笔对象2.chageBackColor Then

        Else
            PictureBox画笔2.BackColor = Color.Transparent
        End If

    End Sub
    ''' <summary>
    ''' Same as the pen 1 click, for 画笔对象2.
    ''' </summary>
    Private Sub PictureBox画笔2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔2.Click
        PictureBox画笔2.BackColor = Color.LightGreen
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        画笔对象2.chageBackColor = True
        画笔对象1.chageBackColor = False
        画笔对象3.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        isPaint = True
    End Sub
    Private Sub PictureBox画笔3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔3.MouseEnter
        PictureBox画笔3.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox画笔3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔3.MouseLeave
        If 画笔对象3.chageBackColor Then

        Else
            PictureBox画笔3.BackColor = Color.Transparent
        End If

    End Sub
    ''' <summary>
    ''' Same as the pen 1 click, for 画笔对象3.
    ''' </summary>
    Private Sub PictureBox画笔3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔3.Click
        PictureBox画笔3.BackColor = Color.LightGreen
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        画笔对象3.chageBackColor = True
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        isPaint = True
    End Sub
    Private Sub PictureBox荧光笔_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox荧光笔.MouseEnter
        PictureBox荧光笔.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox荧光笔_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox荧光笔.MouseLeave
        If 荧光笔对象.chageBackColor Then

        Else
            PictureBox荧光笔.BackColor = Color.Transparent
        End If

    End Sub
    ''' <summary>
    ''' Same as the pen 1 click, for 荧光笔对象; its strokes go to glitterBmp on release.
    ''' </summary>
    Private Sub PictureBox荧光笔_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox荧光笔.Click
        PictureBox荧光笔.BackColor = Color.LightGreen

        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        荧光笔对象.chageBackColor = True
        画笔对象3.chageBackColor = False
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        isPaint = True
    End Sub
    Private Sub PictureBox橡皮刷_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox橡皮刷.MouseEnter
        PictureBox橡皮刷.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox橡皮刷_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox橡皮刷.MouseLeave
        If 橡皮刷对象.chageBackColor Then

        Else
            PictureBox橡皮刷.BackColor = Color.Transparent
        End If

    End Sub
    ''' <summary>
    ''' Same as the pen 1 click, for 橡皮刷对象; a press with it stops Timer1 until the release.
    ''' </summary>
    Private Sub PictureBox橡皮刷_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox橡皮刷.Click
        PictureBox橡皮刷.BackColor = Color.LightGreen
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        橡皮刷对象.chageBackColor = True
        荧光笔对象.chageBackColor = False
        画笔对象3.chageBackColor = False
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        isPaint = True
    End Sub
    Private Sub PictureBox图形_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox图形.MouseEnter
        PictureBox图形.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox图形_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox图形.MouseLeave
        If 图形对象.chageBackColor Then
        Else
            PictureBox图形.BackColor = Color.Transparent
        End If

    End Sub

    ''' <summary>
    ''' Activates the shape tool like the other tool buttons, and also opens the shape flyout,
    ''' because this tool has no line types to choose from.
    ''' </summary>
    Private Sub PictureBox图形_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox图形.Click
        PictureBox图形.BackColor = Color.LightGreen

        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent

        图形对象.chageBackColor = True
        荧光笔对象.chageBackColor = False
        画笔对象3.chageBackColor = False
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        橡皮刷对象.chageBackColor = False

        '显示图形选择面板
        If (Me.Width - Panel1.Left - Panel1.Width) < Panel图形.Width Then
            ' The flyout opens to the right of the toolbar with a 1-pixel gap, or to its left when
            ' the space on the right is narrower than the flyout. For example, with a form 1920
            ' wide, Panel1 at Left 1850 and 60 wide, and a flyout 150 wide, only 10 pixels remain,
            ' so Left becomes 1850 - 150 - 1 = 1699.
            Panel图形.Top = Panel1.Top + 220
            Panel图形.Left = Panel1.Left - Panel图形.Width - 1
        Else
            Panel图形.Top = Panel1.Top + 220
            Panel图形.Left = Panel1.Left + Panel1.Width + 1
        End If

        Panel图形.Visible = True
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel透明度.Visible = False


        ' Highlights the tool's current shape in the flyout.
        check_geometric(图形对象.形状)

        isPaint = True
    End Sub
    ''' <summary>
    ''' Highlights one of the three shape options. Values other than 三角, 圆形 and 矩形 match no case and
    ''' leave the highlights as they were.
    ''' </summary>
    Private Sub check_geometric(ByVal geo As Byte)
        Select Case geo
            Case shape.三角
                PictureBox三角.BackColor = Color.LightGreen
                PictureBox圆形.BackColor = Color.Transparent
                PictureBox矩形.BackColor = Color.Transparent
            Case shape.圆形
                PictureBox三角.BackColor = Color.Transparent
                PictureBox圆形.BackColor = Color.LightGreen
                PictureBox矩形.BackColor = Color.Transparent
            Case shape.矩形
                PictureBox三角.BackColor = Color.Transparent
                PictureBox圆形.BackColor = Color.Transparent
                PictureBox矩形.BackColor = Color.LightGreen
        End Select
    End Sub
    Private Sub PictureBox三角_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox三角.MouseEnter
        PictureBox三角.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Unlike the tool buttons, the shape options drop their highlight on leave even when chosen;
    ''' check_geometric restores it the next time the flyout opens.
    ''' </summary>
    Private Sub PictureBox三角_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox三角.MouseLeave
        PictureBox三角.BackColor = Color.Transparent

    End Sub

    ''' <summary>
    ''' Only 图形对象 changes; the choice takes effect at the next press on Panel2, when CheckShape
    ''' reads 形状.
    ''' </summary>
    Private Sub PictureBox三角_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox三角.Click
        PictureBox三角.BackColor = Color.LightGreen
        PictureBox圆形.BackColor = Color.Transparent
        PictureBox矩形.BackColor = Color.Transparent
        图形对象.形状 = shape.三角
        Panel图形.Visible = False

    End Sub

    Private Sub PictureBox圆形_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox圆形.MouseEnter
        PictureBox圆形.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox圆形_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox圆形.MouseLeave
        PictureBox圆形.BackColor = Color.Transparent
    End Sub

    Private Sub PictureBox圆形_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox圆形.Click
        PictureBox三角.BackColor = Color.Transparent
        PictureBox圆形.BackColor = Color.LightGreen
        PictureBox矩形.BackColor = Color.Transparent
        图形对象.形状 = shape.圆形
        Panel图形.Visible = False

    End Sub

    Private Sub PictureBox矩形_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox矩形.MouseEnter
        PictureBox矩形.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox矩形_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox矩形.MouseLeave
        PictureBox矩形.BackColor = Color.Transparent

    End Sub

    Private Sub PictureBox矩形_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox矩形.Click
        PictureBox三角.BackColor = Color.Transparent
        PictureBox圆形.BackColor = Color.Transparent
        PictureBox矩形.BackColor = Color.LightGreen
        图形对象.形状 = shape.矩形
        Panel图形.Visible = False
    End Sub

    Private Sub PictureBox删除_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox删除.MouseEnter
        PictureBox删除.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox删除_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox删除.MouseLeave
        PictureBox删除.BackColor = Color.Transparent
    End Sub
    ''' <summary>
    ''' Clears the drawing. paintdown is cleared first so Timer1 stops previewing a stroke in
    ''' progress; then the three drawing layers are replaced by empty bitmaps. BackBmp and AllBmp
    ''' stay, and AllBmp is rebuilt from the empty layers at the next compose.
    ''' </summary>
    Private Sub PictureBox删除_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox删除.Click
        paintdown = False
        System.Threading.Thread.Sleep(50)
        seeBmp = New Bitmap(Panel2.Width, Panel2.Height, Imaging.PixelFormat.Format32bppPArgb)
        bufBmp = New Bitmap(Panel2.Width, Panel2.Height, Imaging.PixelFormat.Format32bppPArgb)
        glitterBmp = New Bitmap(Panel2.Width, Panel2.Height, Imaging.PixelFormat.Format32bppPArgb)
        HidePanel()
    End Sub
    Private Sub PictureBox线宽_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox线宽.MouseEnter
        PictureBox线宽.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox线宽_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox线宽.MouseLeave
        PictureBox线宽.BackColor = Color.Transparent
    End Sub
    ''' <summary>
    ''' Opens the width flyout 87 pixels below the toolbar's top, on whichever side has room, using
    ''' the same rule as the shape flyout; showing it raises its Paint, which fills the options.
    ''' </summary>
    Private Sub PictureBox线宽_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox线宽.Click

        If (Me.Width - Panel1.Left - Panel1.Width) < Panel线宽.Width Then
            Panel线宽.Top = Panel1.Top + 87
            Panel线宽.Left = Panel1.Left - Panel线宽.Width - 1
        Else
            Panel线宽.Top = Panel1.Top + 87
            Panel线宽.Left = Panel1.Left + Panel1.Width + 1
        End If
        Panel线宽.Visible = True

        Panel线型.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False


    End Sub

    ''' <summary>
    ''' sender's ToString is converted to Byte, so the option control has to return its width as
    ''' digits; "10" gives a width of 10. The flyout closes once the width is stored.
    ''' </summary>
    Private Sub LineWidthClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim LWid As Byte
        LWid = sender.ToString()
        AssignObjLinWidth(LWid)
        Panel线宽.Visible = False
    End Sub


    ''' <summary>
    ''' Marks the option whose width matches: 1, 3, 5, 10, 20 and 30 map to LineWidth1 through
    ''' LineWidth6. Any other width matches no case, and the marks stay as they were.
    ''' </summary>
    Private Sub Check_Lwidth(ByVal LineWid As Byte)
        Select Case LineWid
            Case 1
                LineWidth1.isSelect = True
                LineWidth2.isSelect = False
                LineWidth3.isSelect = False
                LineWidth4.isSelect = False
                LineWidth5.isSelect = False
                LineWidth6.isSelect = False
            Case 3
                LineWidth1.isSelect = False
                LineWidth2.isSelect = True
                LineWidth3.isSelect = False
                LineWidth4.isSelect = False
                LineWidth5.isSelect = False
                LineWidth6.isSelect = False
            Case 5
                LineWidth1.isSelect = False
                LineWidth2.isSelect = False
                LineWidth3.isSelect = True
                LineWidth4.isSelect = False
                LineWidth5.isSelect = False
                LineWidth6.isSelect = False
            Case 10
                LineWidth1.isSelect = False
                LineWidth2.isSelect = False
                LineWidth3.isSelect = False
                LineWidth4.isSelect = True
                LineWidth5.isSelect = False
                LineWidth6.isSelect = False
            Case 20
                LineWidth1.isSelect = False
                LineWidth2.isSelect = False
                LineWidth3.isSelect = False
                LineWidth4.isSelect = False
                LineWidth5.isSelect = True
                LineWidth6.isSelect = False
            Case 30
                LineWidth1.isSelect = False
                LineWidth2.isSelect = False
                LineWidth3.isSelect = False
                LineWidth4.isSelect = False
                LineWidth5.isSelect = False
                LineWidth6.isSelect = True
        End Select
    End Sub

    ''' <summary>
    ''' Runs on every paint of the width flyout: it marks the active tool's width, then gives the
    ''' six options their widths, repaints them, routes their clicks to LineWidthClick and joins the
    ''' hover handlers. JoinHover keeps repeated paints from adding handlers twice.
    ''' </summary>
    Private Sub showLineWidthPanel()

        If 画笔对象1.chageBackColor Then
            Check_Lwidth(画笔对象1.线宽)
        ElseIf 画笔对象2.chageBackColor Then
            Check_Lwidth(画笔对象2.线宽)
        ElseIf 画笔对象3.chageBackColor Then
            Check_Lwidth(画笔对象3.线宽)
        ElseIf 荧光笔对象.chageBackColor Then
            Check_Lwidth(荧光笔对象.线宽)
        ElseIf 橡皮刷对象.chageBackColor Then
            Check_Lwidth(橡皮刷对象.线宽)
        ElseIf 图形对象.chageBackColor Then
            Check_Lwidth(图形对象.线宽)
        Else
            ' With no tool active, the option for width 3 is marked.
            Check_Lwidth(3)
        End If


        LineWidth1.LinWidth = 1
        LineWidth1.NormalRefresh()
        LineWidth1.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth1)

        LineWidth2.LinWidth = 3
        LineWidth2.NormalRefresh()
        LineWidth2.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth2)
        LineWidth3.LinWidth = 5
        LineWidth3.NormalRefresh()
        LineWidth3.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth3)
        LineWidth4.LinWidth = 10
        LineWidth4.NormalRefresh()
        LineWidth4.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth4)
        LineWidth5.LinWidth = 20
        LineWidth5.NormalRefresh()
        LineWidth5.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth5)
        LineWidth6.LinWidth = 30
        LineWidth6.NormalRefresh()
        LineWidth6.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth6)
    End Sub
    Private Sub Panel线宽_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel线宽.Paint
        showLineWidthPanel()
    End Sub
    Private Sub PictureBox线型_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox线型.MouseEnter
        PictureBox线型.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox线型_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox线型.MouseLeave
        PictureBox线型.BackColor = Color.Transparent
    End Sub


    ''' <summary>
    ''' Opens the line-type flyout 130 pixels below the toolbar's top, with the same side rule as
    ''' the other flyouts.
    ''' </summary>
    Private Sub PictureBox线型_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox线型.Click

        If (Me.Width - Panel1.Left - Panel1.Width) < Panel线型.Width Then
            Panel线型.Top = Panel1.Top + 130
            Panel线型.Left = Panel1.Left - Panel线型.Width - 1
        Else
            Panel线型.Top = Panel1.Top + 130
            Panel线型.Left = Panel1.Left + Panel1.Width + 1
        End If

        Panel线型.Visible = True
        Panel线宽.Visible = False

        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False

    End Sub
    ''' <summary>
    ''' As in LineWidthClick, sender's ToString becomes a Byte; AssignObjLinType then applies it to
    ''' a pen, or ignores it for the other tools.
    ''' </summary>
    Private Sub LineTypeClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim LinType As Byte
        LinType = sender.ToString()
        AssignObjLinType(LinType)

        Panel线型.Visible = False

    End Sub
    ''' <summary>
    ''' Marks the option for line types 1 to 4; other values match no case and change nothing.
    ''' </summary>
    Private Sub Check_Ltype(ByVal LinType As Byte)
        Select Case LinType
            Case 1
                LineType1.isSelect = True
                LineType2.isSelect = False
                LineType3.isSelect = False
                LineType4.isSelect = False
            Case 2
                LineType1.isSelect = False
                LineType2.isSelect = True
                LineType3.isSelect = False
                LineType4.isSelect = False
            Case 3
                LineType1.isSelect = False
                LineType2.isSelect = False
                LineType3.isSelect = True
                LineType4.isSelect = False
            Case 4
                LineType1.isSelect = False
                LineType2.isSelect = False
                LineType3.isSelect = False
                LineType4.isSelect = True
        End Select


    End Sub
    ''' <summary>
    ''' Only the pens have line types, so for the highlighter, eraser, shape tool or no tool the
    ''' first option (type 1) is marked.
    ''' </summary>
    Private Sub showLineTypePanel()
        If 画笔对象1.chageBackColor Then
            Check_Ltype(画笔对象1.线型)
        ElseIf 画笔对象2.chageBackColor Then
            Check_Ltype(画笔对象2.线型)
        ElseIf 画笔对象3.chageBackColor Then
            Check_Ltype(画笔对象3.线型)
        Else
            Check_Ltype(1)
        End If

        LineType1.LinType = 1

        LineType1.mStr = "直线"
        LineType1.NormalRefresh()
        LineType1.ClickEvent = New System.EventHandler(AddressOf LineTypeClick)
        JoinHover(LineType1)
        LineType2.LinType = 2
        LineType2.mStr = "虚线"
        LineType2.NormalRefresh()
        LineType2.ClickEvent = New System.EventHandler(AddressOf LineTypeClick)
        JoinHover(LineType2)
        LineType3.LinType = 3
        LineType3.mStr = "箭头"
        LineType3.NormalRefresh()
        LineType3.ClickEvent = New System.EventHandler(AddressOf LineTypeClick)
        JoinHover(LineType3)
        LineType4.LinType = 4
        LineType4.mStr = "任意线"
        LineType4.NormalRefresh()
        LineType4.ClickEvent = New System.EventHandler(AddressOf LineTypeClick)
        JoinHover(LineType4)

    End Sub
    ''' <summary>
    ''' The line-type options are set up from the PictureBox线型 button's Paint event, while the width
    ''' and colour flyouts use their own panels' Paint.
    ''' </summary>
    Private Sub PictureBox线型_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox线型.Paint
        showLineTypePanel()
    End Sub
    Private Sub PictureBox颜色_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox颜色.MouseEnter
        PictureBox颜色.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox颜色_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox颜色.MouseLeave
        PictureBox颜色.BackColor = Color.Transparent
    End Sub


    ''' <summary>
    ''' Opens the colour flyout 170 pixels below the toolbar's top, with the same side rule as the
    ''' other flyouts.
    ''' </summary>
    Private Sub PictureBox颜色_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox颜色.Click


        If (Me.Width - Panel1.Left - Panel1.Width) < Panel颜色.Width Then
            Panel颜色.Top = Panel1.Top + 170
            Panel颜色.Left = Panel1.Left - Panel颜色.Width - 1
        Else
            Panel颜色.Top = Panel1.Top + 170
            Panel颜色.Left = Panel1.Left + Panel1.Width + 1
        End If

        Panel颜色.Visible = True
        Panel线型.Visible = False
        Panel线宽.Visible = False

        Panel图形.Visible = False
        Panel透明度.Visible = False

    End Sub
    ''' <summary>
    ''' Passes the option's ToString straight on as the colour name; a name that AssignObjColor does
    ''' not know leaves the colour as it was.
    ''' </summary>
    Private Sub ColorClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        AssignObjColor(sender.ToString())

        Panel颜色.Visible = False
    End Sub


    ''' <summary>
    ''' Marks one of MColor1 to MColor8; the eight names are in the same order as the options set up
    ''' in showColorPanel. An unknown name changes no mark.
    ''' </summary>
    Private Sub Check_Color(ByVal Col As String)
        Select Case Col
            Case "白色"
                MColor1.isSelect = True
                MColor2.isSelect = False
                MColor3.isSelect = False
                MColor4.isSelect = False
                MColor5.isSelect = False
                MColor6.isSelect = False
                MColor7.isSelect = False
                MColor8.isSelect = False
            Case "黄色"
                MColor1.isSelect = False
                MColor2.isSelect = True
                MColor3.isSelect = False
                MColor4.isSelect = False
                MColor5.isSelect = False
                MColor6.isSelect = False
                MColor7.isSelect = False
                MColor8.isSelect = False

            Case "洋红"

                MColor1.isSelect = False
                MColor2.isSelect = False
                MColor3.isSelect = True
                MColor4.isSelect = False
                MColor5.isSelect = False
                MColor6.isSelect = False
                MColor7.isSelect = False
                MColor8.isSelect = False
            Case "青色"
                MColor1.isSelect = False
                MColor2.isSelect = False
                MColor3.isSelect = False
                MColor4.isSelect = True
                MColor5.isSelect = False
                MColor6.isSelect = False
                MColor7.isSelect = False
                MColor8.isSelect = False
            Case "蓝色"
                MColor1.isSelect = False
                MColor2.isSelect = False
                MColor3.isSelect = False
                MColor4.isSelect = False
                MColor5.isSelect = True
                MColor6.isSelect = False
                MColor7.isSelect = False
                MColor8.isSelect = False
            Case "绿色"
                MColor1.isSelect = False
                MColor2.isSelect = False
                MColor3.isSelect = False
                MColor4.isSelect = False
                MColor5.isSelect = False
                MColor6.isSelect = True
                MColor7.isSelect = False
                MColor8.isSelect = False
            Case "红色"
                MColor1.isSelect = False
                MColor2.isSelect = False
                MColor3.isSelect = False
                MColor4.isSelect = False
                MColor5.isSelect = False
                MColor6.isSelect = False
                MColor7.isSelect = True
                MColor8.isSelect = False
            Case "黑色"
                MColor1.isSelect = False
                MColor2.isSelect = False
                MColor3.isSelect = False
                MColor4.isSelect = False
                MColor5.isSelect = False
                MColor6.isSelect = False
                MColor7.isSelect = False
                MColor8.isSelect = True
        End Select
    End Sub

    ''' <summary>
    ''' True when two screen captures show the same picture.
    ''' </summary>
    Private Shared Function SameScreen(ByVal a As Bitmap, ByVal b As Bitmap) As Boolean
        ' SequenceEqual also compares lengths, so bitmaps of different sizes count as different;
        ' both captures here have the screen's size.
        Return ScreenPixels(a).SequenceEqual(ScreenPixels(b))
    End Function

    ''' <summary>
    ''' Returns the pixels as one Integer per pixel in row order. LockBits converts to 32-bit ARGB,
    ''' whose rows need no padding, so a single copy of width * height values covers the whole
    ''' image; a 1920 × 1080 capture gives 2,073,600 values.
    ''' </summary>
    Private Shared Function ScreenPixels(ByVal bmp As Bitmap) As Integer()
        Dim data = bmp.LockBits(New Rectangle(Point.Empty, bmp.Size), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim pixels(bmp.Width * bmp.Height - 1) As Integer
        Runtime.InteropServices.Marshal.Copy(data.Scan0, pixels, 0, pixels.Length)
        bmp.UnlockBits(data)
        Return pixels
    End Function

    ''' <summary>
    ''' Turns a tool colour back into its flyout name, the reverse of AssignObjColor. Color equality
    ''' also compares how the colour was made, not just its ARGB value; the tool colours here all
    ''' come from the named Color members, so they match. Anything else falls back to the name for
    ''' black.
    ''' </summary>
    Private Function getColorName(ByVal xColor As Color) As String
        Dim colorname As String = "黑色"
        Select Case xColor
            Case Drawing.Color.White
                colorname = "白色"
            Case Drawing.Color.Yellow
                colorname = "黄色"
            Case Drawing.Color.Magenta
                colorname = "洋红"
            Case Drawing.Color.Cyan
                colorname = "青色"
            Case Drawing.Color.Blue
                colorname = "蓝色"
            Case Drawing.Color.LightGreen
                colorname = "绿色"
            Case Drawing.Color.Red
                colorname = "红色"
            Case Drawing.Color.Black
                colorname = "黑色"
        End Select
        Return colorname
    End Function
    ''' <summary>
    ''' Marks the active tool's colour and then sets up the eight colour options. The eraser is not
    ''' in the chain, so with it active, black is marked.
    ''' </summary>
    Private Sub showColorPanel()


        If 画笔对象1.chageBackColor Then
            Check_Color(getColorName(画笔对象1.颜色))
        ElseIf 画笔对象2.chageBackColor Then
            Check_Color(getColorName(画笔对象2.颜色))
        ElseIf 画笔对象3.chageBackColor Then
            Check_Color(getColorName(画笔对象3.颜色))
        ElseIf 荧光笔对象.chageBackColor Then
            Check_Color(getColorName(荧光笔对象.颜色))
        ElseIf 图形对象.chageBackColor Then
            Check_Color(getColorName(图形对象.颜色))
        Else
            Check_Color(getColorName(Color.Black))
        End If

        MColor1.myColor = "白色"
        MColor1.NormalRefresh()

        MColor1.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor1)

        MColor2.myColor = "黄色"
        MColor2.NormalRefresh()
        MColor2.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor2)
        MColor3.myColor = "洋红"
        MColor3.NormalRefresh()
        MColor3.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor3)
        MColor4.myColor = "青色"
        MColor4.NormalRefresh()
        MColor4.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor4)
        MColor5.myColor = "蓝色"
        MColor5.NormalRefresh()
        MColor5.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor5)
        MColor6.myColor = "绿色"
        MColor6.NormalRefresh()
        MColor6.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor6)
        MColor7.myColor = "红色"
        MColor7.NormalRefresh()
        MColor7.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor7)
        MColor8.myColor = "黑色"
        MColor8.NormalRefresh()
        MColor8.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor8)
    End Sub
    Private Sub Panel颜色_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel颜色.Paint
        showColorPanel()
    End Sub
    Private Sub PictureBox透明度_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox透明度.MouseEnter
        PictureBox透明度.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox透明度_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox透明度.MouseLeave
        PictureBox透明度.BackColor = Color.Transparent
    End Sub


    ''' <summary>
    ''' InitTrans runs before the flyout is shown, so the slider, sample and label already hold the
    ''' active tool's opacity; the flyout sits 130 pixels below the toolbar's top, the same offset
    ''' as the line-type flyout.
    ''' </summary>
    Private Sub PictureBox透明度_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox透明度.Click

        InitTrans()

        If (Me.Width - Panel1.Left - Panel1.Width) < Panel透明度.Width Then
            Panel透明度.Top = Panel1.Top + 130
            Panel透明度.Left = Panel1.Left - Panel透明度.Width - 1
        Else
            Panel透明度.Top = Panel1.Top + 130
            Panel透明度.Left = Panel1.Left + Panel1.Width + 1
        End If

        Panel透明度.Visible = True
        Panel线型.Visible = False
        Panel线宽.Visible = False

        Panel颜色.Visible = False
        Panel图形.Visible = False
    End Sub
    ''' <summary>
    ''' Loads the opacity flyout from the active tool: the slider gets a range of 0 to 100, pColor
    ''' keeps the tool's colour for later slider moves, and the sample shows that colour at alpha
    ''' 255 * 透明度 / 100 (40 gives 102). The eraser and the no-tool case fall into the last branch,
    ''' black at 100%.
    ''' </summary>
    Private Sub InitTrans()
        VTrackBar1.Refresh()
        VTrackBar1.minValue = 0
        VTrackBar1.maxValue = 100


        JoinHover(VTrackBar1)
        Dim myColor As Color
        Dim nowTran As Integer
        If 画笔对象1.chageBackColor Then
            pColor = 画笔对象1.颜色
            nowTran = 255 * 画笔对象1.透明度 / 100
            myColor = Color.FromArgb(nowTran, 画笔对象1.颜色)
            Panel_Tran.BackColor = myColor
            Label_Tran.Text = 画笔对象1.透明度 & "%"
            VTrackBar1.setValue(画笔对象1.透明度)
        ElseIf 画笔对象2.chageBackColor Then
            pColor = 画笔对象2.颜色
            nowTran = 255 * 画笔对象2.透明度 / 100
            myColor = Color.FromArgb(nowTran, 画笔对象2.颜色)
            Panel_Tran.BackColor = myColor
            Label_Tran.Text = 画笔对象2.透明度 & "%"
            VTrackBar1.setValue(画笔对象2.透明度)
        ElseIf 画笔对象3.chageBackColor Then
            pColor = 画笔对象3.颜色
            nowTran = 255 * 画笔对象3.透明度 / 100
            myColor = Color.FromArgb(nowTran, 画笔对象3.颜色)
            Panel_Tran.BackColor = myColor
            Label_Tran.Text = 画笔对象3.透明度 & "%"
            VTrackBar1.setValue(画笔对象3.透明度)
        ElseIf 荧光笔对象.chageBackColor Then
            pColor = 荧光笔对象.颜色
            nowTran = 255 * 荧光笔对象.透明度 / 100
            myColor = Color.FromArgb(nowTran, 荧光笔对象.颜色)
            Panel_Tran.BackColor = myColor
            Label_Tran.Text = 荧光笔对象.透明度 & "%"
            VTrackBar1.setValue(荧光笔对象.透明度)
        ElseIf 图形对象.chageBackColor Then
            pColor = 图形对象.颜色
            nowTran = 255 * 图形对象.透明度 / 100
            myColor = Color.FromArgb(nowTran, 图形对象.颜色)
            Panel_Tran.BackColor = myColor
            Label_Tran.Text = 图形对象.透明度 & "%"
            VTrackBar1.setValue(图形对象.透明度)
        Else
            pColor = Color.Black
            nowTran = 255
            myColor = Color.FromArgb(255, Color.Black)
            Panel_Tran.BackColor = myColor
            Label_Tran.Text = 100 & "%"
            VTrackBar1.setValue(100)
        End If
    End Sub
    Private Sub VTrackBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VTrackBar1.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left AndAlso VTrackBar1.isScroll Then
            Dim nowTran As Integer
            Dim myColor As Color
            ' Alpha is value / range × 255; with the 0 to 100 range set by InitTrans, a value of
            ' 37 gives 94.35, stored as 94, and the label shows 37%.
            nowTran = (255 * VTrackBar1.value) / (VTrackBar1.maxValue - VTrackBar1.minValue)
            myColor = Color.FromArgb(nowTran, pColor)
            Panel_Tran.BackColor = myColor
            Label_Tran.Text = CInt((VTrackBar1.value) / (VTrackBar1.maxValue - VTrackBar1.minValue) * 100) & "%"

        End If

    End Sub
    ''' <summary>
    ''' The tool's opacity changes only when the button is released, taking the slider's value as
    ''' the percentage; AssignObjTransp ignores it for the eraser.
    ''' </summary>
    Private Sub VTrackBar1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VTrackBar1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso VTrackBar1.isScroll Then
            VTrackBar1.isScroll = False
            AssignObjTransp(VTrackBar1.value)
        End If
    End Sub

    ''' <summary>
    ''' Colour of the active tool as read by InitTrans; the slider handlers vary only its alpha for
    ''' the sample.
    ''' </summary>
    Dim pColor As Color
    Private Sub Panel透明度_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel透明度.Paint

        ' Reloading from the tool is skipped during a drag, so a repaint mid-drag keeps the slider
        ' where the user has it.
        If VTrackBar1.isScroll = False Then
            InitTrans()
        End If
        Dim nowTran As Integer
        Dim myColor As Color
        nowTran = (255 * VTrackBar1.value) / (VTrackBar1.maxValue - VTrackBar1.minValue)
        myColor = Color.FromArgb(nowTran, pColor)
        Panel_Tran.BackColor = myColor
        Label_Tran.Text = CInt((VTrackBar1.value) / (VTrackBar1.maxValue - VTrackBar1.minValue) * 100) & "%"
    End Sub
    Private Sub PictureBox保存_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox保存.MouseEnter
        PictureBox保存.BackColor = Color.LightGreen
    End Sub
    Private Sub PictureBox保存_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox保存.MouseLeave
        PictureBox保存.BackColor = Color.Transparent
    End Sub
    Private Sub PictureBox保存_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox保存.Click
        HidePanel()
        ' Stacks the layers in the same order as Timer1_Tick, stretched to Panel2's size. Before
        ' the first lock there is no BackBmp, so only the drawing layers are drawn.
        Using g As Graphics = Graphics.FromImage(AllBmp)
            If BackBmp IsNot Nothing Then
                g.DrawImage(BackBmp, 0, 0, Panel2.Width, Panel2.Height)
            End If

            g.DrawImage(seeBmp, 0, 0, Panel2.Width, Panel2.Height)
            g.DrawImage(glitterBmp, 0, 0, Panel2.Width, Panel2.Height)
            g.DrawImage(bufBmp, 0, 0, Panel2.Width, Panel2.Height)
        End Using
        ' An empty SavePath falls back to MyIMG beside the executable. Dir with
        ' FileAttribute.Normal looks for files, and creating a folder that already exists changes
        ' nothing, so the folder exists after either branch.
        If SavePath = "" Then
            SavePath = My.Application.Info.DirectoryPath & "\MyIMG"
            If Dir(SavePath, FileAttribute.Normal) = "" Then
                System.IO.Directory.CreateDirectory(SavePath)
            End If
        Else
            If Dir(SavePath, FileAttribute.Normal) = "" Then
                System.IO.Directory.CreateDirectory(SavePath)
            End If
        End If
        Dim mySavePath As String
        ' The file name carries the local time down to the second, so two saves within the same
        ' second produce the same name.
        mySavePath = "Pic_" & Format(Now, "yyyyMMddHHmmss") & ".jpg"

        ' The path is built with backslashes and each one is swapped for the platform's separator,
        ' so the same code writes to a valid path on systems that use '/'.
        AllBmp.Save((SavePath & "\" & mySavePath).Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Jpeg)
        MsgBox(SavePath & " \ " & mySavePath, MsgBoxStyle.OkOnly, "保存成功")
    End Sub
    ''' <summary>
    ''' SavePath starts as MyIMG beside the executable. ReadSavePath then replaces it with the
    ''' stored folder when there is one.
    ''' </summary>
    Private Sub GetSavePath()
        ' Default folder, used as SavePath until ReadSavePath replaces it.
        Dim CurrentPath As String
        CurrentPath = My.Application.Info.DirectoryPath & "\MyIMG"
        SavePath = CurrentPath
        ReadSavePath(CurrentPath)
    End Sub

    ''' <summary>
    ''' Keeps the save folder in HKEY_CURRENT_USER under "ljbpathconfig". If the key is missing, the
    ''' given folder is created and stored in a new key; if the key has values, its "savepath" value
    ''' becomes SavePath and that folder is created when needed; if the key exists without values,
    ''' the given folder is stored. The function returns True in every branch.
    ''' </summary>
    Public Function ReadSavePath(ByVal savefolder As String) As Boolean
        Dim userKey As Microsoft.Win32.RegistryKey
        userKey = My.Computer.Registry.CurrentUser
        Dim pathKey As Microsoft.Win32.RegistryKey
        ' Opened writable because the branch for a key without values writes "savepath" into it.
        pathKey = userKey.OpenSubKey("ljbpathconfig", True)
        If pathKey Is Nothing Then
            If Dir(savefolder, FileAttribute.Normal) = "" Then
                System.IO.Directory.CreateDirectory(savefolder)
            End If
            SavePath = savefolder
            pathKey = userKey.CreateSubKey("ljbpathconfig")
            pathKey.SetValue("savepath", SavePath)
        Else
            If pathKey.ValueCount > 0 Then
                SavePath = pathKey.GetValue("savepath").ToString()
                If Dir(SavePath, FileAttribute.Normal) = "" Then
                    System.IO.Directory.CreateDirectory(SavePath)
                End If
            Else
                If Dir(savefolder, FileAttribute.Normal) = "" Then
                    System.IO.Directory.CreateDirectory(savefolder)
                End If
                SavePath = savefolder
                pathKey.SetValue("savepath", SavePath)
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies the active tool's width, colour and opacity into the drawing fields and returns its
    ''' 形状. With no tool active, it returns 0 and the fields keep their earlier values; 0 matches no
    ''' branch in the Panel2 handlers, so such a stroke draws nothing.
    ''' </summary>
    Private Function CheckShape() As Byte
        ' This local Byte named shape hides the shape enum inside this function.
        Dim shape As Byte
        If 画笔对象1.chageBackColor Then
            shape = 画笔对象1.形状
            线宽 = 画笔对象1.线宽
            颜色 = 画笔对象1.颜色
            透明度 = 画笔对象1.透明度

        ElseIf 画笔对象2.chageBackColor Then
            shape = 画笔对象2.形状
            线宽 = 画笔对象2.线宽
            颜色 = 画笔对象2.颜色
            透明度 = 画笔对象2.透明度

        ElseIf 画笔对象3.chageBackColor Then
            shape = 画笔对象3.形状
            线宽 = 画笔对象3.线宽
            颜色 = 画笔对象3.颜色
            透明度 = 画笔对象3.透明度

        ElseIf 荧光笔对象.chageBackColor Then
            shape = 荧光笔对象.形状
            线宽 = 荧光笔对象.线宽
            颜色 = 荧光笔对象.颜色
            透明度 = 荧光笔对象.透明度

        ElseIf 橡皮刷对象.chageBackColor Then
            shape = 橡皮刷对象.形状
            线宽 = 橡皮刷对象.线宽
            颜色 = 橡皮刷对象.颜色
            透明度 = 橡皮刷对象.透明度

        ElseIf 图形对象.chageBackColor Then
            shape = 图形对象.形状
            线宽 = 图形对象.线宽
            颜色 = 图形对象.颜色
            透明度 = 图形对象.透明度

        End If
        Return shape
    End Function

    ''' <summary>
    ''' startPoint is the press point for straight lines and shapes, but for freehand, highlighter
    ''' and eraser it follows the pointer to the start of the next segment; endPoint is the latest
    ''' pointer position.
    ''' </summary>
    Dim startPoint, endPoint As Point

    ''' <summary>
    ''' Set by a left press on Panel2, cleared by its release and by 删除. Timer1 draws LinePath
    ''' onto a layer only while it is set.
    ''' </summary>
    Private paintdown As Boolean = False
    ''' <summary>
    ''' Segments of the current freehand or highlighter stroke; MouseUp draws it onto a layer and
    ''' resets it.
    ''' </summary>
    Private LinePath As New Drawing2D.GraphicsPath()
    ''' <summary>
    ''' Built at each press from the active tool; the dash and arrow branches change this pen
    ''' object, and a new pen at the next press drops those changes.
    ''' </summary>
    Private Lpen As Pen
    ''' <summary>
    ''' Shape of the tool at the moment of the press; a tool change in mid-stroke does not affect
    ''' it.
    ''' </summary>
    Private mshape As Integer

    ''' <summary>
    ''' Snapshot of the active tool's width, colour and opacity, written by CheckShape and read when
    ''' building Lpen.
    ''' </summary>
    Private 线宽 As Byte
    Private 颜色 As Color
    Private 透明度 As Integer

    ''' <summary>
    ''' Starts a stroke with the left button: it records the press point, closes the flyouts, clears
    ''' the highlighter layer and builds the pen from the active tool.
    ''' </summary>
    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then

            paintdown = True

            startPoint.X = e.X
            startPoint.Y = e.Y

            HidePanel()
            ' Each left press replaces glitterBmp with an empty bitmap, so highlighter strokes
            ' last only until the next press on Panel2. AllBmp is then rebuilt without them and
            ' painted at once, so they vanish from the screen right away.
            If glitterBmp IsNot Nothing Then
                glitterBmp.Dispose()
                glitterBmp = New Bitmap(Me.Width, Me.Height, Imaging.PixelFormat.Format32bppPArgb)
                Using g As Graphics = Graphics.FromImage(AllBmp)
                    ' Before the first lock there is no frozen screen yet.
                    If BackBmp IsNot Nothing Then g.DrawImage(BackBmp, 0, 0, Panel2.Width, Panel2.Height)
                    g.DrawImage(seeBmp, 0, 0, Panel2.Width, Panel2.Height)
                    g.DrawImage(glitterBmp, 0, 0, Panel2.Width, Panel2.Height)
                End Using
                Panel2.CreateGraphics.DrawImage(AllBmp, 0, 0)
            End If
            mshape = CheckShape()

            ' Alpha from the percentage, with the same rounding as an Integer conversion: 100
            ' gives 255 and 50 gives 127.5, which rounds to the even value 128.
            Dim mycolor As Color = Color.FromArgb(255 * 透明度 / 100, 颜色)
            Lpen = New Pen(mycolor, 线宽)
            ' Freehand and highlighter need no extra set-up here. The eraser stops Timer1, so
            ' ticks do not repaint Panel2 while the eraser's moves paint it through AllPaint; the
            ' release turns Timer1 back on when the screen is locked.
            If mshape = shape.任意线 Or mshape = shape.荧光笔 Then

            ElseIf mshape = shape.橡皮刷 Then
                Timer1.Enabled = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Drawing while the left button is held after a press on Panel2. Freehand and highlighter add
    ''' each segment to LinePath, which Timer1 previews in bufBmp; line, dash, arrow, triangle,
    ''' circle and rectangle draw a preview from startPoint into a new bufBmp, which Timer1 shows
    ''' on top; the eraser clears seeBmp along its way and shows the result itself, as Timer1 is
    ''' stopped for it.
    ''' </summary>
    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' `And` evaluates both sides; moves count only after a left press on Panel2 set paintdown.
        If e.Button = Windows.Forms.MouseButtons.Left And paintdown Then
            endPoint = e.Location
            If mshape = shape.任意线 Or mshape = shape.荧光笔 Then
                ' Each move adds one segment from the previous point, so the path follows the
                ' pointer.
                LinePath.AddLine(startPoint, endPoint)
                startPoint = endPoint
            ElseIf mshape = shape.橡皮刷 Then
                ' SourceCopy writes the transparent colour itself, so the pen layer becomes empty
                ' where the eraser passes.
                Using g As Graphics = Graphics.FromImage(seeBmp)
                    g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                    ' A transparent pen of the tool's width with round caps, so consecutive erase
                    ' segments join without gaps at the corners.
                    Dim ePen As New Pen(Color.Transparent, 线宽)
                    ePen.StartCap = Drawing2D.LineCap.Round
                    ePen.EndCap = Drawing2D.LineCap.Round
                    g.DrawLine(ePen, startPoint, endPoint)
                End Using
                startPoint = endPoint
                ' The result is shown at once only while locked, because AllPaint draws BackBmp;
                ' outside the lock seeBmp still changes, but nothing repaints Panel2.
                If isLockScreen Then AllPaint(sender, e)
            ElseIf mshape >= shape.直线 And mshape <= shape.矩形 Then
                ' The preview is drawn again on every move, from the press point to the pointer.
                bufBmp.Dispose()
                ' A fresh bitmap on each move, so the previous preview leaves no trace.
                bufBmp = New Bitmap(Panel2.Width, Panel2.Height, Imaging.PixelFormat.Format32bppPArgb)
                Using g As Graphics = Graphics.FromImage(bufBmp)
                    g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                    Select Case mshape
                        Case shape.直线
                            g.DrawLine(Lpen, startPoint, endPoint)
                        Case shape.虚线
                            ' The dash style is set on Lpen itself, so the release draws the
                            ' committed line with the same dashes.
                            Lpen.DashStyle = Drawing2D.DashStyle.Dash
                            g.DrawLine(Lpen, startPoint, endPoint)
                        Case shape.箭头
                            ' An arrow head twice the pen's width (libgdiplus does not draw LineCap.ArrowAnchor).
                            Lpen.CustomEndCap = New Drawing2D.AdjustableArrowCap(2, 2)
                            g.DrawLine(Lpen, startPoint, endPoint)
                        Case shape.三角
                            ' The base runs along the pointer's Y and the apex sits at the press
                            ' point's Y, halfway across.
                            Dim 三角点() As Point = {New Point(startPoint.X, endPoint.Y), New Point(CInt((endPoint.X - startPoint.X) / 2) + startPoint.X, startPoint.Y), endPoint}
                            g.DrawPolygon(Lpen, 三角点)
                        Case shape.圆形
                            ' The press point is the centre and the radius the larger offset.
                            Dim r As Integer = Math.Max(Math.Abs(endPoint.X - startPoint.X), Math.Abs(endPoint.Y - startPoint.Y))
                            g.DrawEllipse(Lpen, startPoint.X - r, startPoint.Y - r, r * 2, r * 2)
                        Case shape.矩形
                            ' Min and Abs give the right box whichever way the pointer moves; a
                            ' press at (300,200) and the pointer at (100,250) give a box at
                            ' (100,200) that is 200 wide and 50 high.
                            g.DrawRectangle(Lpen, Math.Min(startPoint.X, endPoint.X), Math.Min(startPoint.Y, endPoint.Y), Math.Abs(endPoint.X - startPoint.X), Math.Abs(endPoint.Y - startPoint.Y))
                    End Select
                End Using
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ends the stroke: LinePath goes onto its layer (glitterBmp for the highlighter, seeBmp
    ''' otherwise), or else the shape's preview in bufBmp is committed to seeBmp. Timer1 runs again while
    ''' the screen is locked.
    ''' </summary>
    Private Sub Panel2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Runs only for a left release that ends a stroke started on Panel2.
        If e.Button = Windows.Forms.MouseButtons.Left And paintdown Then
            paintdown = False
            Dim layer As Bitmap = seeBmp
            ' Highlighter strokes go to glitterBmp, which the next press clears; everything else
            ' goes to seeBmp, which stays until 删除.
            If mshape = shape.荧光笔 Then layer = glitterBmp
            Using g As Graphics = Graphics.FromImage(layer)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                ' A freehand or highlighter stroke has points in LinePath and is drawn from them;
                ' shapes and straight lines leave the path empty and commit their bufBmp preview.
                ' An eraser stroke, or a click without movement, finds both empty and adds
                ' nothing.
                If LinePath.PointCount > 0 Then g.DrawPath(Lpen, LinePath) Else g.DrawImage(bufBmp, 0, 0)
            End Using
            ' bufBmp is emptied after the commit, so the finished stroke is not also drawn as a
            ' preview on top of its layer.
            bufBmp.Dispose()
            bufBmp = New Bitmap(Panel2.Width, Panel2.Height, Imaging.PixelFormat.Format32bppPArgb)
            LinePath.Reset()
            ' Restarts the timer that an eraser press stopped, but only while the screen is
            ' locked.
            Timer1.Enabled = isLockScreen
        End If
    End Sub
    ''' <summary>
    ''' Stacks the layers into AllBmp in the same order as Timer1_Tick and paints the result on
    ''' Panel2. It draws BackBmp unchecked; in the code shown it is reached from the eraser branch,
    ''' which requires the lock, and from 绘图.
    ''' </summary>
    Sub AllPaint(ByVal sender As Object, ByVal e As System.EventArgs)
        Using g As Graphics = Graphics.FromImage(AllBmp)
            g.DrawImage(BackBmp, 0, 0, Panel2.Width, Panel2.Height)
            g.DrawImage(seeBmp, 0, 0, Panel2.Width, Panel2.Height)
            g.DrawImage(glitterBmp, 0, 0, Panel2.Width, Panel2.Height)
            g.DrawImage(bufBmp, 0, 0, Panel2.Width, Panel2.Height)
        End Using
        Panel2.CreateGraphics.DrawImage(AllBmp, 0, 0)

    End Sub
    Sub 绘图()
        ' Invoke runs AllPaint on the form's thread and waits for it, so the painting loop can
        ' call this from another thread.
        Me.Invoke(New System.EventHandler(AddressOf AllPaint), Nothing)
    End Sub
    Private running As Boolean = False
    Private SleepTime As Integer = 50
    Sub painting()

        ' Repaints about every 100 ms for as long as running is set; the exit button and Escape
        ' clear it.
        While running
            绘图()
            System.Threading.Thread.Sleep(100)
        End While
    End Sub
    ''' <summary>
    ''' Escape closes the board the same way as the exit button.
    ''' </summary>
    Private Sub Board_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            running = False
            System.Threading.Thread.Sleep(50)
            Me.Close()
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped while a tick works and started again at the end, which restarts its
        ' interval, so the next tick follows an interval after this one finishes.
        Timer1.Enabled = False
        ' A freehand or highlighter stroke is previewed in bufBmp: the whole LinePath is drawn again
        ' on each tick onto a cleared bufBmp, so a see-through pen does not darken; the release puts
        ' it onto its layer.
        If mshape = shape.任意线 And paintdown Then
            Using g As Graphics = Graphics.FromImage(bufBmp)
                g.Clear(Color.Transparent)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.DrawPath(Lpen, LinePath)
            End Using
        End If
        ' The highlighter's preview is built the same way as freehand.
        If mshape = shape.荧光笔 And paintdown Then
            Using g As Graphics = Graphics.FromImage(bufBmp)
                g.Clear(Color.Transparent)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.DrawPath(Lpen, LinePath)
            End Using

        End If

        ' Stacking order: the frozen screen, then finished strokes, then highlighter strokes, then
        ' the preview; each later layer is drawn over the earlier ones.
        Using g As Graphics = Graphics.FromImage(AllBmp)
            g.DrawImage(BackBmp, 0, 0, Panel2.Width, Panel2.Height)
            g.DrawImage(seeBmp, 0, 0, Panel2.Width, Panel2.Height)
            g.DrawImage(glitterBmp, 0, 0, Panel2.Width, Panel2.Height)
            g.DrawImage(bufBmp, 0, 0, Panel2.Width, Panel2.Height)
        End Using
        Panel2.CreateGraphics.DrawImage(AllBmp, 0, 0)

        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Returns a copy of the active tool's record. With no tool active, it returns a default
    ''' pObject whose 形状 is 0, which ChangCursor treats like a pen.
    ''' </summary>
    Private Function GetObject() As pObject

        Dim myObject As pObject
        If 画笔对象1.chageBackColor Then
            myObject = 画笔对象1
        ElseIf 画笔对象2.chageBackColor Then
            myObject = 画笔对象2
        ElseIf 画笔对象3.chageBackColor Then
            myObject = 画笔对象3
        ElseIf 荧光笔对象.chageBackColor Then
            myObject = 荧光笔对象
        ElseIf 橡皮刷对象.chageBackColor Then
            myObject = 橡皮刷对象
        ElseIf 图形对象.chageBackColor Then
            myObject = 图形对象
        End If
        Return myObject
    End Function
    ''' <summary>
    ''' Builds the drawing cursor while the screen is locked and leaves the cursor alone otherwise.
    ''' The eraser gets a ring 10 pixels wider than its width; other tools get a cross 6 pixels
    ''' wider. With width 5, the ring bitmap is 15 pixels with the circle at (2,2), 11 across; the
    ''' cross bitmap is 11 pixels with bars CInt(2.75) = 3 thick, starting CInt(4.125) = 4 pixels
    ''' in.
    ''' </summary>
    Private Sub ChangCursor(ByVal mObject As pObject)
        If isLockScreen Then

            If mObject.形状 = shape.橡皮刷 Then

                Dim cursorSize As Integer = mObject.线宽 + 10

                Dim cirBmp As New Bitmap(cursorSize, cursorSize)
                Using g As Graphics = Graphics.FromImage(cirBmp)
                    Dim mycolor As Color
                    ' Black and white are drawn as dark grey (50,50,50); any other colour is used
                    ' as it is.
                    Select Case mObject.颜色
                        Case Color.Black, Color.White
                            mycolor = Color.FromArgb(255, 50, 50, 50)
                        Case Else
                            mycolor = mObject.颜色
                    End Select

                    Dim myPen As New Pen(mycolor, 2)

                    g.DrawEllipse(myPen, 2, 2, cursorSize - 4, cursorSize - 4)
                    g.Dispose()
                End Using
                ' GetHicon makes an icon handle from the bitmap, so the bitmap can be disposed
                ' before the Cursor is built from that handle.
                Dim hIcon As IntPtr = cirBmp.GetHicon()
                cirBmp.Dispose()
                Dim myCursor As New Cursor(hIcon)
                Dim oldCursor As Cursor = Me.Cursor
                Me.Cursor = myCursor
                ' The previous cursor is disposed unless it is the shared default one, which the
                ' toolbar handlers set again later.
                If oldCursor IsNot Cursors.Default Then oldCursor.Dispose()


            Else
                Dim cursorSize As Integer = mObject.线宽 + 6

                Dim cirBmp As New Bitmap(cursorSize, cursorSize)
                Using g As Graphics = Graphics.FromImage(cirBmp)
                    Dim mycolor As Color
                    Select Case mObject.颜色
                        Case Color.Black, Color.White
                            mycolor = Color.FromArgb(255, 50, 50, 50)
                        Case Else
                            mycolor = mObject.颜色
                    End Select

                    Dim myBrush As New SolidBrush(mycolor)
                    g.FillRectangle(myBrush, New Rectangle(0, CInt((cursorSize - cursorSize / 4) / 2), cursorSize, CInt(cursorSize / 4)))
                    g.FillRectangle(myBrush, New Rectangle(CInt((cursorSize - cursorSize / 4) / 2), 0, CInt(cursorSize / 4), cursorSize))

                    g.Dispose()
                End Using
                Dim hIcon As IntPtr = cirBmp.GetHicon()
                cirBmp.Dispose()
                Dim myCursor As New Cursor(hIcon)
                Dim oldCursor As Cursor = Me.Cursor
                Me.Cursor = myCursor
                If oldCursor IsNot Cursors.Default Then oldCursor.Dispose()
            End If

        End If
    End Sub

End Class
