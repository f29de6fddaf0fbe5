' Takes frames from two video sources, rotates each into its own buffer and hands it to the UI
' thread for processing, and also switches option panels, the hover cursor and the saved settings
' on close. goflag and goflag2 act as one-frame gates: each callback clears its flag before
' queuing work with BeginInvoke, so later frames are dropped until the flag is set True again. The
' style and settings panels share one form, and the hide helpers decide which group of panels
' stays visible.
Partial Public Class ShowPiece
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rotates the frame into bufo by 翻转角度 (0, 90, 180 or 270) before any processing is queued. Any
    ''' other angle leaves bufo as it was, but processing is still queued when goflag is True.
    ''' While a queued frame waits or is handled (goflag False) a new frame is dropped, so bufo is
    ''' not rewritten under it.
    ''' </summary>
    Public Sub callback_do(ByVal ptr As System.IntPtr, ByVal ww As Int32, ByVal hh As Int32)
        If goflag = False Then Exit Sub
        If 翻转角度 = 0 Then rora0(ptr, ww, hh, bufo)
        If 翻转角度 = 90 Then rora90(ptr, ww, hh, bufo)
        If 翻转角度 = 180 Then rora180(ptr, ww, hh, bufo)
        If 翻转角度 = 270 Then rora270(ptr, ww, hh, bufo)
        If goflag = True Then
            goflag = False
            ' BeginInvoke posts the handler to the form's thread and returns at once, so the frame
            ' source is not blocked while 主头处理 runs.
            Me.BeginInvoke(New System.EventHandler(AddressOf 主头数据处理))
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread and reads bufo, which cannot be rewritten meanwhile because goflag is
    ''' still False.
    ''' </summary>
    Public Sub 主头数据处理(ByVal sender As System.Object, ByVal e As System.EventArgs)
        主头处理(bufo, 0, 0)
    End Sub

    ''' <summary>
    ''' Same gate and rotation as callback_do, but for the second source, with its own flag, angle
    ''' and buffer; an angle other than 0, 90, 180 or 270 leaves bufo2 unchanged.
    ''' </summary>
    Public Sub callback_do2(ByVal ptr2 As System.IntPtr, ByVal ww As Int32, ByVal hh As Int32)
        If goflag2 = False Then Exit Sub
        If 翻转角度2 = 0 Then rora0(ptr2, ww, hh, bufo2)
        If 翻转角度2 = 90 Then rora90(ptr2, ww, hh, bufo2)
        If 翻转角度2 = 180 Then rora180(ptr2, ww, hh, bufo2)
        If 翻转角度2 = 270 Then rora270(ptr2, ww, hh, bufo2)
        If goflag2 = True Then
            goflag2 = False
            Me.BeginInvoke(New System.EventHandler(AddressOf 副头数据处理))

        End If
    End Sub
    Public Sub 副头数据处理(ByVal sender As System.Object, ByVal e As System.EventArgs)
        副头处理(bufo2, 0)
    End Sub


    ''' <summary>
    ''' Hides only the five style pickers and leaves the settings panels as they are.
    ''' </summary>
    Private Sub HidePanel()
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False
    End Sub
    ''' <summary>
    ''' Hides all nine panels, the style pickers and the settings panels alike.
    ''' </summary>
    Private Sub HideAllPanel()
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False
        Panel_dpi.Visible = False
        Panel开启辅助.Visible = False
        Panel设备列表.Visible = False
        Panel设置.Visible = False
    End Sub
    ''' <summary>
    ''' Always closes the style pickers, then shows one settings panel and hides the other three.
    ''' Panel设备列表 ends up hidden in each of these cases, and any other str leaves all four settings
    ''' panels as they were.
    ''' </summary>
    Private Sub HideShowPanel(ByVal str As String)
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False
        Select Case str
            Case "设置面板"
                Panel_dpi.Visible = False
                Panel开启辅助.Visible = False
                Panel设备列表.Visible = False
                Panel设置.Visible = True
            Case "开启辅助面板"
                Panel_dpi.Visible = False
                Panel开启辅助.Visible = True
                Panel设备列表.Visible = False
                Panel设置.Visible = False
            Case "分辨率面板"
                Panel_dpi.Visible = True
                Panel开启辅助.Visible = False
                Panel设备列表.Visible = False
                Panel设置.Visible = False
        End Select
    End Sub


    ''' <summary>
    ''' A press on the main panel closes any open style picker.
    ''' </summary>
    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        HidePanel()
    End Sub


    Private Sub Panel1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        PictureBox对比默认.MouseEnter, PictureBox亮度默认.MouseEnter, Label对比度.MouseEnter, Label2.MouseEnter, _
        PictureBox对焦默认.MouseEnter, PictureBox曝光默认.MouseEnter, PictureBox饱和默认.MouseEnter, Label对焦.MouseEnter, _
        Label曝光.MouseEnter, Label饱和度.MouseEnter, Label3.MouseEnter, Panel开启辅助.MouseEnter, Panel_dpi.MouseEnter
        ' Shows the plain arrow while the pointer is over an option control.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Panel1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        PictureBox对比默认.MouseLeave, PictureBox亮度默认.MouseLeave, Label对比度.MouseLeave, Label2.MouseLeave, _
        PictureBox对焦默认.MouseLeave, PictureBox曝光默认.MouseLeave, PictureBox饱和默认.MouseLeave, Label对焦.MouseLeave, _
        Label曝光.MouseLeave, Label饱和度.MouseLeave, Label3.MouseLeave, Panel开启辅助.MouseLeave, Panel_dpi.MouseLeave
        ' On leaving, the cursor goes back to the one ChangCursor picks, so the arrow lasts only
        ' during the hover.
        ChangCursor(GetObject())
    End Sub

    ''' <summary>
    ''' Joins the cursor handlers to an option control once, however often its panel repaints.
    ''' </summary>
    Private Sub JoinHover(ByVal c As Control)
        ' RemoveHandler does nothing when the handler is not attached, so the first call works
        ' too.
        RemoveHandler c.MouseEnter, AddressOf Panel1_MouseEnter
        RemoveHandler c.MouseLeave, AddressOf Panel1_MouseLeave
        AddHandler c.MouseEnter, AddressOf Panel1_MouseEnter
        AddHandler c.MouseLeave, AddressOf Panel1_MouseLeave
    End Sub

    Private Sub ShowPiece_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The settings are saved before isOpen is cleared.
        SaveConfig()
        FilePropertie.isOpen = False
    End Sub
End Class
