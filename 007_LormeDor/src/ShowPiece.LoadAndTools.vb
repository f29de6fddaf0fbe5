' Sets up a full-screen drawing overlay form and manages its drawing tools and its shutdown. On
' load it counts processes named NimoShow and kills one other copy if there are two or more. It
' asks two other programs to close their main windows, initialises the camera and image settings,
' lays out the panels and gives each tool object its default width, line type, shape, colour and
' transparency. The tool buttons work as a radio group, and the Assign methods and CheckShape act
' on whichever tool object has chageBackColor set. Closing is spread over TimerClose ticks so the
' cameras shut before the form closes.
Imports System.Drawing.Imaging

Partial Public Class ShowPiece
    Inherits System.Windows.Forms.Form
#Region "窗体局部变量"

    Private Sub ShowPiece_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Counts every process named NimoShow, this one included, so a value above 1 means at
        ' least one other copy is running.
        Dim temp_counter As Integer = 0
        Dim ps As Process
        For Each ps In System.Diagnostics.Process.GetProcesses
            ' A process that ends during the scan has no name any more.
            Try
            If ps.ProcessName = "NimoShow" Then
                temp_counter = temp_counter + 1
            End If
            If ps.ProcessName = "ZenvoRa" Then
                ' CloseMainWindow only sends a close request to the other program's main window;
                ' that program decides whether and when it exits, and the loop does not wait for
                ' it.
                ps.CloseMainWindow()
            End If
            If ps.ProcessName = "NimoScan_Window_2010" Then
                ps.CloseMainWindow()
            End If
            Catch ex As InvalidOperationException
            End Try
        Next
        ' When another copy is running, only the first NimoShow process found in the list that is
        ' not this one is killed, and the search then stops.
        If temp_counter > 1 Then
            For Each ps In System.Diagnostics.Process.GetProcesses
                Try
                ' The Id check stops the form from killing its own process; GetCurrentProcess is
                ' called again on every pass of the loop.
                If ps.ProcessName = "NimoShow" AndAlso ps.Id <> Process.GetCurrentProcess().Id Then
                    ps.Kill()
                    Exit For
                End If
                Catch ex As InvalidOperationException
                End Try
            Next
        End If
        initdll()
        ' The save folder is the MyIMG subfolder of the application directory; it is set after
        ' initdll and before CamControl_Load runs.
        SavePath = My.Application.Info.DirectoryPath + "\MyIMG"
        CamControl_Load()
        ' Contrast, brightness, saturation and exposure start at 100, with auto exposure and auto
        ' focus on; these values are written before ConfigInit is called, so it starts from them.
        Config.对比度值 = 100
        Config.亮度值 = 100
        Config.饱和度 = 100
        Config.曝光值 = 100
        Config.是否自动曝光 = True
        Config.是否自动对焦 = True
        ConfigInit()
        HideAllPanel()
        Me.BackColor = Color.FromArgb(50, 50, 50)
        FilePropertie.isOpen = False
        ' The form fills the primary screen's working area, which leaves out the taskbar, with its
        ' corner at 0,0.
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Top = 0
        Me.Left = 0
        ' Panel1 is centred vertically on the left edge. The Double result of / is rounded when it
        ' is assigned, so with a height of 1040 and a panel of 601 the value 219.5 becomes 220.
        Panel1.Top = (Me.Height - Panel1.Height) / 2
        Panel1.Left = 0
        Panel_Btools.Top = Me.Height - Panel_Btools.Height
        ' The bottom toolbar sits flush with the bottom edge and is centred horizontally.
        Panel_Btools.Left = (Me.Width - Panel_Btools.Width) / 2
        Dim item As Windows.Forms.Control
        ' Only direct children of the form get a tooltip, and each tooltip shows that control's
        ' own Text; controls nested inside panels are not reached.
        For Each item In Me.Controls
            ToolTip1.SetToolTip(item, item.Text)
        Next
        ' The move tool starts highlighted. The tool defaults that follow pair each line type with
        ' the shape that AssignObjLinType gives the same number: 1 straight, 2 dashed, 4 freehand.
        PictureBox移动.BackColor = Color.LightGreen
        Timer1.Enabled = True
        画笔对象1.透明度 = 100
        画笔对象1.线宽 = 3
        画笔对象1.线型 = 1
        画笔对象1.形状 = shape.直线
        画笔对象1.颜色 = Color.Black
        画笔对象2.透明度 = 100
        画笔对象2.线宽 = 3
        画笔对象2.线型 = 2
        画笔对象2.形状 = shape.虚线
        画笔对象2.颜色 = Color.Black
        画笔对象3.透明度 = 100
        画笔对象3.线宽 = 3
        画笔对象3.线型 = 4
        画笔对象3.形状 = shape.任意线
        画笔对象3.颜色 = Color.Black
        荧光笔对象.透明度 = 100
        荧光笔对象.线宽 = 3
        荧光笔对象.线型 = 1
        荧光笔对象.形状 = shape.荧光笔
        荧光笔对象.颜色 = Color.LightGreen
        橡皮刷对象.透明度 = 100
        橡皮刷对象.线宽 = 3
        橡皮刷对象.线型 = 1
        橡皮刷对象.形状 = shape.橡皮刷
        橡皮刷对象.颜色 = Color.Black
        图形对象.透明度 = 100
        图形对象.线宽 = 3
        图形对象.线型 = 1
        图形对象.形状 = shape.圆形
        图形对象.颜色 = Color.Black
    End Sub

    ''' <summary>
    ''' close_state rises by one per tick. Tick 1 does nothing, tick 2 closes the main camera, tick
    ''' 3 closes the second camera and tick 4 closes showimg and the form. Later ticks match no
    ''' case.
    ''' </summary>
    Private Sub TimerClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerClose.Tick
        close_state = close_state + 1
        If (close_state = 2) Then
            If isOpenMainCam Then
                ' An error while closing a camera is swallowed, so the sequence still reaches the
                ' step that closes the form.
                Try
                    CloseCamera()
                Catch ex As Exception

                End Try
            End If
        End If
        If (close_state = 3) Then
            If isOpenSecCam Then
                Try
                    CloseCamera2()
                Catch ex As Exception

                End Try
            End If
        End If
        If (close_state = 4) Then
            If showimg.Visible Then
                showimg.Close()
            End If
            ' This Close raises FormClosing again, but TimerClose is now enabled, so that second
            ' request is not cancelled.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The first close request is cancelled and only starts the staged shutdown; a close goes
    ''' through only once TimerClose is running.
    ''' </summary>
    Private Sub ShowPiece_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (TimerClose.Enabled = False) Then
            e.Cancel = True
            TimerClose.Enabled = True
        End If
    End Sub
#End Region
#Region "方法"


    ''' <summary>
    ''' Sets the line width on the first flagged tool, checked in the order pen 1, pen 2, pen 3,
    ''' highlighter, eraser, shape. Exit Sub stops after one match. When no tool is flagged, as in
    ''' move mode, nothing changes.
    ''' </summary>
    Private Sub AssignObjLinWidth(ByVal LW As Byte)
        If 画笔对象1.chageBackColor = True Then
            画笔对象1.线宽 = LW
            Exit Sub
        End If
        If 画笔对象2.chageBackColor = True Then
            画笔对象2.线宽 = LW
            Exit Sub
        End If
        If 画笔对象3.chageBackColor = True Then
            画笔对象3.线宽 = LW
            Exit Sub
        End If
        If 荧光笔对象.chageBackColor = True Then
            荧光笔对象.线宽 = LW
            Exit Sub
        End If
        If 橡皮刷对象.chageBackColor = True Then
            橡皮刷对象.线宽 = LW
            Exit Sub
        End If
        If 图形对象.chageBackColor = True Then
            图形对象.线宽 = LW
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only the three pens take a line type. Besides storing the number, it swaps the pen button's
    ''' icon and sets the matching shape, so LT 3 on pen 2 gives the arrow icon and the arrow shape.
    ''' A value outside 1 to 4 is stored, but the icon and shape stay as they were.
    ''' </summary>
    Private Sub AssignObjLinType(ByVal LT As Byte)
        If 画笔对象1.chageBackColor = True Then
            画笔对象1.线型 = LT
            Select Case LT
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
                Case Else

            End Select
            Exit Sub
        End If
        If 画笔对象2.chageBackColor = True Then
            画笔对象2.线型 = LT
            Select Case LT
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
                Case Else

            End Select
            Exit Sub
        End If
        If 画笔对象3.chageBackColor = True Then
            画笔对象3.线型 = LT
            Select Case LT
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
                Case Else

            End Select
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Maps a colour name to a Color. The green name gives LightGreen, not Green. The eraser is not
    ''' checked here, so its colour never changes. An unknown name leaves the flagged tool's colour
    ''' unchanged.
    ''' </summary>
    Private Sub AssignObjColor(ByVal mColor As String)
        If 画笔对象1.chageBackColor = True Then
            Select Case mColor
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
            Exit Sub
        End If
        If 画笔对象2.chageBackColor = True Then
            Select Case mColor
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
            Exit Sub
        End If
        If 画笔对象3.chageBackColor = True Then
            Select Case mColor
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
            Exit Sub
        End If
        If 荧光笔对象.chageBackColor = True Then
            Select Case mColor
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
            Exit Sub
        End If
        If 图形对象.chageBackColor = True Then
            Select Case mColor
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
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Transparency is stored as a percentage, which CheckShape later scales to 0 to 255. The
    ''' eraser is not checked here, so its value stays at the load default of 100.
    ''' </summary>
    Private Sub AssignObjTransp(ByVal tran As Integer)
        If 画笔对象1.chageBackColor = True Then
            画笔对象1.透明度 = tran
            Exit Sub
        End If
        If 画笔对象2.chageBackColor = True Then
            画笔对象2.透明度 = tran
            Exit Sub
        End If
        If 画笔对象3.chageBackColor = True Then
            画笔对象3.透明度 = tran
            Exit Sub
        End If
        If 荧光笔对象.chageBackColor = True Then
            荧光笔对象.透明度 = tran
            Exit Sub
        End If
        If 图形对象.chageBackColor = True Then
            图形对象.透明度 = tran
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Returns the shape code of the first flagged tool and copies its width, colour and
    ''' transparency into the shared form fields. The transparency is scaled from a percentage to 0
    ''' to 255, so 100 gives 255 and 40 gives 102. If no tool is flagged, the function returns
    ''' temp's default of 0 and leaves the shared fields untouched.
    ''' </summary>
    Private Function CheckShape() As Byte
        Dim temp As Byte
        If 画笔对象1.chageBackColor = True Then
            temp = 画笔对象1.形状
            线宽 = 画笔对象1.线宽
            颜色 = 画笔对象1.颜色

            透明度 = 255 * 画笔对象1.透明度 / 100
            Return temp
        End If
        If 画笔对象2.chageBackColor = True Then
            temp = 画笔对象2.形状
            线宽 = 画笔对象2.线宽
            颜色 = 画笔对象2.颜色
            透明度 = 255 * 画笔对象2.透明度 / 100
            Return temp
        End If
        If 画笔对象3.chageBackColor = True Then
            temp = 画笔对象3.形状
            线宽 = 画笔对象3.线宽
            颜色 = 画笔对象3.颜色
            透明度 = 255 * 画笔对象3.透明度 / 100
            Return temp
        End If
        If 荧光笔对象.chageBackColor = True Then
            temp = 荧光笔对象.形状
            线宽 = 荧光笔对象.线宽
            颜色 = 荧光笔对象.颜色
            透明度 = 255 * 荧光笔对象.透明度 / 100
            Return temp
        End If
        If 橡皮刷对象.chageBackColor = True Then
            temp = 橡皮刷对象.形状
            线宽 = 橡皮刷对象.线宽
            颜色 = 橡皮刷对象.颜色
            透明度 = 255 * 橡皮刷对象.透明度 / 100
            Return temp
        End If
        If 图形对象.chageBackColor = True Then
            temp = 图形对象.形状
            线宽 = 图形对象.线宽
            颜色 = 图形对象.颜色
            透明度 = 255 * 图形对象.透明度 / 100
            Return temp
        End If
        Return temp
    End Function


    ''' <summary>
    ''' The current shape is only refreshed while the main camera is open; otherwise mshape and the
    ''' shared pen fields keep their earlier values.
    ''' </summary>
    Private Sub painting()
        If isOpenMainCam Then
            mshape = CheckShape()
        End If
    End Sub

#End Region
#Region "事件 imply key tools"

    ''' <summary>
    ''' Hovering lights the move button.
    ''' </summary>
    Private Sub PictureBox移动_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox移动.MouseEnter
        PictureBox移动.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' The highlight is cleared only while a drawing tool is active; in move mode the button stays
    ''' lit because it is the selected tool.
    ''' </summary>
    Private Sub PictureBox移动_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox移动.MouseLeave
        If ispaint = True Then
            PictureBox移动.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Move mode clears every tool flag, so the Assign methods and CheckShape do nothing until a
    ''' drawing tool is picked again; ispaint and shapeState are reset as well.
    ''' </summary>
    Private Sub PictureBox移动_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox移动.Click
        PictureBox移动.BackColor = Color.LightGreen
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        画笔对象3.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        ispaint = False
        shapeState = 0
    End Sub


    Private Sub PictureBox画笔1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔1.MouseEnter
        PictureBox画笔1.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox画笔1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔1.MouseLeave
        ' Leaving the button keeps its highlight if pen 1 is the selected tool, so the highlight
        ' marks the selection and not just the hover.
        If 画笔对象1.chageBackColor = False Then
            PictureBox画笔1.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Lights only this button and flags only pen 1 so that the tool objects agree with the
    ''' buttons. The flag must be set before painting, because CheckShape reads the flags to pick
    ''' the pen.
    ''' </summary>
    Private Sub PictureBox画笔1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔1.Click
        PictureBox画笔1.BackColor = Color.LightGreen
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        PictureBox移动.BackColor = Color.Transparent
        画笔对象1.chageBackColor = True
        画笔对象2.chageBackColor = False
        画笔对象3.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        ' Other option panels are hidden first. Then painting copies pen 1's settings, and
        ' getShapeAndPen is called after the shared fields are up to date.
        HidePanel()
        ispaint = True
        painting()
        getShapeAndPen()
    End Sub

    Private Sub PictureBox画笔2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔2.MouseEnter
        PictureBox画笔2.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox画笔2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔2.MouseLeave
        If 画笔对象2.chageBackColor = False Then
            PictureBox画笔2.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as pen 1, for pen 2.
    ''' </summary>
    Private Sub PictureBox画笔2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔2.Click
        PictureBox画笔2.BackColor = Color.LightGreen
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        PictureBox移动.BackColor = Color.Transparent
        画笔对象2.chageBackColor = True
        画笔对象1.chageBackColor = False
        画笔对象3.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        ispaint = True
        painting()
        getShapeAndPen()
    End Sub

    Private Sub PictureBox画笔3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔3.MouseEnter
        PictureBox画笔3.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox画笔3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔3.MouseLeave
        If 画笔对象3.chageBackColor = False Then
            PictureBox画笔3.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as pen 1, for pen 3.
    ''' </summary>
    Private Sub PictureBox画笔3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox画笔3.Click
        PictureBox画笔3.BackColor = Color.LightGreen
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        PictureBox移动.BackColor = Color.Transparent
        画笔对象3.chageBackColor = True
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        ispaint = True
        painting()
        getShapeAndPen()
    End Sub

    Private Sub PictureBox荧光笔_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox荧光笔.MouseEnter
        PictureBox荧光笔.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox荧光笔_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox荧光笔.MouseLeave
        If 荧光笔对象.chageBackColor = False Then
            PictureBox荧光笔.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the pens, for the highlighter. Its load defaults are LightGreen and
    ''' the highlighter shape.
    ''' </summary>
    Private Sub PictureBox荧光笔_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox荧光笔.Click
        PictureBox荧光笔.BackColor = Color.LightGreen
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        PictureBox移动.BackColor = Color.Transparent
        荧光笔对象.chageBackColor = True
        画笔对象3.chageBackColor = False
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        ispaint = True
        painting()
        getShapeAndPen()
    End Sub


    Private Sub PictureBox橡皮刷_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox橡皮刷.MouseEnter
        PictureBox橡皮刷.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox橡皮刷_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox橡皮刷.MouseLeave
        If 橡皮刷对象.chageBackColor = False Then
            PictureBox橡皮刷.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Works the same way for the eraser. AssignObjColor and AssignObjTransp skip the eraser, so
    ''' only its width can be changed.
    ''' </summary>
    Private Sub PictureBox橡皮刷_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox橡皮刷.Click
        PictureBox橡皮刷.BackColor = Color.LightGreen
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox图形.BackColor = Color.Transparent
        PictureBox移动.BackColor = Color.Transparent
        橡皮刷对象.chageBackColor = True
        荧光笔对象.chageBackColor = False
        画笔对象3.chageBackColor = False
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        ispaint = True
        painting()
        getShapeAndPen()
    End Sub

    Private Sub PictureBox图形_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox图形.MouseEnter
        PictureBox图形.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox图形_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox图形.MouseLeave
        If 图形对象.chageBackColor = False Then
            PictureBox图形.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Places the shape picker next to Panel1, 200 pixels below its top, and shows it while hiding
    ''' the line type, width, colour and transparency panels.
    ''' </summary>
    Private Sub PictureBox图形_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox图形.Click
        Panel图形.Top = Panel1.Top + 200
        Panel图形.Left = Panel1.Width + 1
        PictureBox图形.BackColor = Color.LightGreen
        PictureBox画笔3.BackColor = Color.Transparent
        PictureBox画笔2.BackColor = Color.Transparent
        PictureBox画笔1.BackColor = Color.Transparent
        PictureBox荧光笔.BackColor = Color.Transparent
        PictureBox橡皮刷.BackColor = Color.Transparent
        PictureBox移动.BackColor = Color.Transparent
        图形对象.chageBackColor = True
        荧光笔对象.chageBackColor = False
        画笔对象3.chageBackColor = False
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        Panel图形.Visible = True
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel透明度.Visible = False
        ' Lights the picker button for the shape stored on the shape tool, which is the circle
        ' after load.
        check_geometric(图形对象.形状)
        ispaint = True
        painting()
        getShapeAndPen()
    End Sub


    ''' <summary>
    ''' Highlights the one picker button that matches the shape code; any other code leaves all
    ''' three buttons unchanged.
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
            Case Else
        End Select
    End Sub

    Private Sub PictureBox三角_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox三角.MouseEnter
        PictureBox三角.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Unlike the tool buttons, leaving a shape button always clears its highlight, even for the
    ''' selected shape.
    ''' </summary>
    Private Sub PictureBox三角_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox三角.MouseLeave
        PictureBox三角.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Stores the triangle on the shape tool and closes the picker. The picker is shown by the
    ''' shape tool click, which flags the shape tool, so painting then makes CheckShape return the
    ''' triangle while the main camera is open.
    ''' </summary>
    Private Sub PictureBox三角_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox三角.Click
        PictureBox三角.BackColor = Color.LightGreen
        PictureBox圆形.BackColor = Color.Transparent
        PictureBox矩形.BackColor = Color.Transparent
        图形对象.形状 = shape.三角
        Panel图形.Visible = False
        painting()
    End Sub

    ''' <summary>
    ''' The circle picker button lights on hover, the same way as the triangle.
    ''' </summary>
    Private Sub PictureBox圆形_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox圆形.MouseEnter
        PictureBox圆形.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' As with the triangle, leaving always clears the highlight.
    ''' </summary>
    Private Sub PictureBox圆形_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox圆形.MouseLeave
        PictureBox圆形.BackColor = Color.Transparent
    End Sub

#End Region

End Class
