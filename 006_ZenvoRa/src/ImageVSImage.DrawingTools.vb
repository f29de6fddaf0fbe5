' Runs the form's drawing toolbar. Each tool button shown here highlights itself in LightGreen,
' clears the other tool buttons, sets chageBackColor on its own tool object and false on the rest,
' and turns painting on through mIsPaint and EnableImgformPaint. Those chageBackColor flags are
' the state the other handlers share: MouseLeave keeps a flagged button green, and the width,
' line-type, colour and transparency panels read the first flagged object to preselect an entry.
' Each option panel opens beside Panel14, on its left when the form leaves too little room on its
' right, and opening one hides the other four. A choice in a panel goes to an AssignObj helper and
' then to SetPainting, and the panel closes. Other buttons clear every pane and reset the shared
' bitmaps, or write the selected pane or the video image to a JPEG file.
Partial Public Class ImageVSImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hover highlight only. The matching MouseLeave removes it only when this tool is not the
    ''' selected one.
    ''' </summary>
    Private Sub PictureBox画笔3_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox画笔3.MouseEnter
        PictureBox画笔3.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox画笔3_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox画笔3.MouseLeave
        ' chageBackColor marks the selected tool, so the selected button stays green after the
        ' pointer leaves it.
        If Not 画笔对象3.chageBackColor Then
            PictureBox画笔3.BackColor = System.Drawing.Color.Transparent
        End If

    End Sub

    ''' <summary>
    ''' Selection is exclusive among the six tool objects: this one is set true and the other five
    ''' false. The 移动 button is also cleared, although it has no flag in this handler.
    ''' </summary>
    Private Sub PictureBox画笔3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox画笔3.Click
        PictureBox画笔3.BackColor = System.Drawing.Color.LightGreen
        PictureBox画笔2.BackColor = System.Drawing.Color.Transparent
        PictureBox画笔1.BackColor = System.Drawing.Color.Transparent
        PictureBox荧光笔.BackColor = System.Drawing.Color.Transparent
        PictureBox橡皮刷.BackColor = System.Drawing.Color.Transparent
        PictureBox图形.BackColor = System.Drawing.Color.Transparent
        PictureBox移动.BackColor = System.Drawing.Color.Transparent
        画笔对象3.chageBackColor = True
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        荧光笔对象.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        ' Every tool switch calls HidePanel except the shape tool, which opens Panel图形 instead.
        HidePanel()
        ' mIsPaint is kept in a field because the shape buttons later pass it back to
        ' EnableImgformPaint without changing it.
        mIsPaint = True
        EnableImgformPaint(mIsPaint)
    End Sub


    Private Sub PictureBox荧光笔_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox荧光笔.MouseEnter
        PictureBox荧光笔.BackColor = System.Drawing.Color.LightGreen
    End Sub
    Private Sub PictureBox荧光笔_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox荧光笔.MouseLeave
        If Not 荧光笔对象.chageBackColor Then
            PictureBox荧光笔.BackColor = System.Drawing.Color.Transparent
        End If

    End Sub

    ''' <summary>
    ''' Same exclusive selection as the 画笔3 handler, here for the highlighter object.
    ''' </summary>
    Private Sub PictureBox荧光笔_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox荧光笔.Click
        PictureBox荧光笔.BackColor = System.Drawing.Color.LightGreen
        PictureBox画笔3.BackColor = System.Drawing.Color.Transparent
        PictureBox画笔2.BackColor = System.Drawing.Color.Transparent
        PictureBox画笔1.BackColor = System.Drawing.Color.Transparent
        PictureBox橡皮刷.BackColor = System.Drawing.Color.Transparent
        PictureBox图形.BackColor = System.Drawing.Color.Transparent
        PictureBox移动.BackColor = System.Drawing.Color.Transparent
        荧光笔对象.chageBackColor = True
        画笔对象3.chageBackColor = False
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        橡皮刷对象.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        mIsPaint = True
        EnableImgformPaint(mIsPaint)
    End Sub


    Private Sub PictureBox橡皮刷_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox橡皮刷.MouseEnter
        PictureBox橡皮刷.BackColor = System.Drawing.Color.LightGreen
    End Sub
    Private Sub PictureBox橡皮刷_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox橡皮刷.MouseLeave
        If Not 橡皮刷对象.chageBackColor Then
            PictureBox橡皮刷.BackColor = System.Drawing.Color.Transparent
        End If

    End Sub

    ''' <summary>
    ''' Same exclusive selection for the eraser. Its colour is never used to preselect the colour
    ''' panel, because showColorPanel skips 橡皮刷对象.
    ''' </summary>
    Private Sub PictureBox橡皮刷_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox橡皮刷.Click
        PictureBox橡皮刷.BackColor = System.Drawing.Color.LightGreen
        PictureBox画笔3.BackColor = System.Drawing.Color.Transparent
        PictureBox画笔2.BackColor = System.Drawing.Color.Transparent
        PictureBox画笔1.BackColor = System.Drawing.Color.Transparent
        PictureBox荧光笔.BackColor = System.Drawing.Color.Transparent
        PictureBox图形.BackColor = System.Drawing.Color.Transparent
        PictureBox移动.BackColor = System.Drawing.Color.Transparent

        橡皮刷对象.chageBackColor = True
        荧光笔对象.chageBackColor = False
        画笔对象3.chageBackColor = False
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        图形对象.chageBackColor = False
        HidePanel()
        mIsPaint = True
        EnableImgformPaint(mIsPaint)
    End Sub

    Private Sub PictureBox图形_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox图形.MouseEnter
        PictureBox图形.BackColor = System.Drawing.Color.LightGreen
    End Sub
    Private Sub PictureBox图形_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox图形.MouseLeave
        If Not 图形对象.chageBackColor Then
            PictureBox图形.BackColor = System.Drawing.Color.Transparent

        End If

    End Sub


    ''' <summary>
    ''' Selects the shape object and opens Panel图形 next to the toolbar, then marks the stored shape
    ''' in it.
    ''' </summary>
    Private Sub PictureBox图形_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox图形.Click
        PictureBox图形.BackColor = System.Drawing.Color.LightGreen
        PictureBox画笔3.BackColor = System.Drawing.Color.Transparent
        PictureBox画笔2.BackColor = System.Drawing.Color.Transparent
        PictureBox画笔1.BackColor = System.Drawing.Color.Transparent
        PictureBox荧光笔.BackColor = System.Drawing.Color.Transparent
        PictureBox橡皮刷.BackColor = System.Drawing.Color.Transparent
        PictureBox移动.BackColor = System.Drawing.Color.Transparent
        图形对象.chageBackColor = True
        荧光笔对象.chageBackColor = False
        画笔对象3.chageBackColor = False
        画笔对象2.chageBackColor = False
        画笔对象1.chageBackColor = False
        橡皮刷对象.chageBackColor = False

        ' The free space to the right of Panel14 is Me.Width - Panel14.Left - Panel14.Width.
        ' Example: a form 1000 wide with Panel14 at Left 900 and Width 60 leaves 40. A panel 120
        ' wide does not fit, so it goes left at 900 - 120 - 1 = 779. With enough room it would go
        ' at 900 + 60 + 1 = 961. The 1-pixel gap keeps the two panels from touching.
        If Me.Width - Panel14.Left - Panel14.Width < Panel图形.Width Then
            ' The top lines up with the shape button inside Panel14. Unlike the other option
            ' panels, this one has no -30 offset.
            Panel图形.Top = Panel14.Top + PictureBox图形.Top
            Panel图形.Left = Panel14.Left - Panel图形.Width - 1

        Else
            Panel图形.Top = Panel14.Top + PictureBox图形.Top
            Panel图形.Left = Panel14.Left + Panel14.Width + 1
        End If

        ' Only one option panel is visible at a time. Every opener sets the other four invisible.
        Panel图形.Visible = True
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel透明度.Visible = False
        ' Marks the shape already stored on 图形对象 so the panel opens showing the current choice.
        check_geometric(图形对象.形状)

        mIsPaint = True
        EnableImgformPaint(mIsPaint)
    End Sub
    ''' <summary>
    ''' Highlights the button of the given shape and clears the other two. A value that matches none
    ''' of the three cases leaves all three backgrounds as they were.
    ''' </summary>
    Private Sub check_geometric(ByVal geo As Byte)
        Select Case geo
            Case shape.三角
                PictureBox三角.BackColor = System.Drawing.Color.LightGreen
                PictureBox圆形.BackColor = System.Drawing.Color.Transparent
                PictureBox矩形.BackColor = System.Drawing.Color.Transparent
            Case shape.圆形
                PictureBox三角.BackColor = System.Drawing.Color.Transparent
                PictureBox圆形.BackColor = System.Drawing.Color.LightGreen
                PictureBox矩形.BackColor = System.Drawing.Color.Transparent
            Case shape.矩形
                PictureBox三角.BackColor = System.Drawing.Color.Transparent
                PictureBox圆形.BackColor = System.Drawing.Color.Transparent
                PictureBox矩形.BackColor = System.Drawing.Color.LightGreen
        End Select
    End Sub

    ''' <summary>
    ''' Unlike the tool buttons, shape buttons drop their highlight on MouseLeave even when
    ''' selected. The selection shows again only when check_geometric runs on the next opening of
    ''' Panel图形.
    ''' </summary>
    Private Sub PictureBox三角_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox三角.MouseEnter
        PictureBox三角.BackColor() = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox三角_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox三角.MouseLeave
        PictureBox三角.BackColor() = System.Drawing.Color.Transparent
    End Sub

    ''' <summary>
    ''' Stores the shape on 图形对象 and closes the panel. EnableImgformPaint receives the current
    ''' mIsPaint; it is not forced to True here.
    ''' </summary>
    Private Sub PictureBox三角_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox三角.Click
        PictureBox三角.BackColor = System.Drawing.Color.LightGreen
        PictureBox圆形.BackColor = System.Drawing.Color.Transparent
        PictureBox矩形.BackColor = System.Drawing.Color.Transparent
        图形对象.形状 = shape.三角
        Panel图形.Visible = False
        EnableImgformPaint(mIsPaint)
    End Sub

    Private Sub PictureBox圆形_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox圆形.MouseEnter
        PictureBox圆形.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox圆形_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox圆形.MouseLeave
        PictureBox圆形.BackColor = System.Drawing.Color.Transparent
    End Sub

    ''' <summary>
    ''' Same as the triangle button, storing shape.圆形.
    ''' </summary>
    Private Sub PictureBox圆形_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox圆形.Click
        PictureBox三角.BackColor = System.Drawing.Color.Transparent
        PictureBox圆形.BackColor = System.Drawing.Color.LightGreen
        PictureBox矩形.BackColor = System.Drawing.Color.Transparent
        图形对象.形状 = shape.圆形
        Panel图形.Visible = False
        EnableImgformPaint(mIsPaint)
    End Sub

    Private Sub PictureBox矩形_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox矩形.MouseEnter
        PictureBox矩形.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox矩形_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox矩形.MouseLeave
        PictureBox矩形.BackColor = System.Drawing.Color.Transparent
    End Sub

    ''' <summary>
    ''' Same as the triangle button, storing shape.矩形.
    ''' </summary>
    Private Sub PictureBox矩形_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox矩形.Click
        PictureBox三角.BackColor = System.Drawing.Color.Transparent
        PictureBox圆形.BackColor = System.Drawing.Color.Transparent
        PictureBox矩形.BackColor = System.Drawing.Color.LightGreen
        图形对象.形状 = shape.矩形
        Panel图形.Visible = False
        EnableImgformPaint(mIsPaint)
    End Sub

    Private Sub PictureBox删除_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox删除.MouseEnter
        PictureBox删除.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox删除_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox删除.MouseLeave
        PictureBox删除.BackColor = System.Drawing.Color.Transparent
    End Sub

    ''' <summary>
    ''' Clears drawings on screens 0 to PaneCount - 1. With PaneCount at 0 or below, the loop does
    ''' not run and no screen is cleared. The 50 ms pause blocks the UI thread for that time.
    ''' </summary>
    Private Sub PictureBox删除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox删除.Click
        System.Threading.Thread.Sleep(50)
        HidePanel()
        For i As Integer = 0 To PaneCount - 1
            ImgForm(i).delete() '删除所有对象
        Next

        ' The three bitmaps are replaced with new ones at PanelCam's current size. A new Bitmap
        ' starts with every pixel zero, which is fully transparent, so whatever they held is
        ' dropped.
        seeBmp = New Bitmap(PanelCam.Width, PanelCam.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        bufBmp = New Bitmap(PanelCam.Width, PanelCam.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        glitterBmp = New Bitmap(PanelCam.Width, PanelCam.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
    End Sub

    Private Sub PictureBox线宽_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线宽.MouseEnter
        PictureBox线宽.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox线宽_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线宽.MouseLeave
        PictureBox线宽.BackColor = System.Drawing.Color.Transparent
    End Sub

    ''' <summary>
    ''' Opens the line-width panel using the same left-or-right rule as Panel图形, but placed 30
    ''' pixels above the button's top.
    ''' </summary>
    Private Sub PictureBox线宽_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线宽.Click
        If Me.Width - Panel14.Left - Panel14.Width < Panel线宽.Width Then
            Panel线宽.Top = Panel14.Top + PictureBox线宽.Top - 30
            Panel线宽.Left = Panel14.Left - Panel线宽.Width - 1
        Else
            Panel线宽.Top = Panel14.Top + PictureBox线宽.Top - 30
            Panel线宽.Left = Panel14.Left + Panel14.Width + 1
        End If

        Panel线宽.Visible = True
        Panel线型.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False
    End Sub

    ''' <summary>
    ''' Set as ClickEvent on each LineWidth control by showLineWidthPanel. It expects
    ''' sender.ToString() to give a number that fits in a Byte; CByte throws on text that is not
    ''' numeric or lies outside 0 to 255.
    ''' </summary>
    Private Sub LineWidthClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AssignObjLinWidth(CByte(sender.ToString()))
        Panel线宽.Visible = False
        SetPainting()

    End Sub

    '检查线宽
    Private Sub Check_Lwidth(ByVal w As Byte)
        ' Maps the six offered widths to controls: 1, 3, 5, 10, 20 and 30 go to LineWidth1 through
        ' LineWidth6, so width 10 marks LineWidth4. Any other width changes no flag, and the
        ' previous marks stay as they were.
        Select Case w
            Case 1
                Me.LineWidth1.isSelect = True
                Me.LineWidth2.isSelect = False
                Me.LineWidth3.isSelect = False
                Me.LineWidth4.isSelect = False
                Me.LineWidth5.isSelect = False
                Me.LineWidth6.isSelect = False
            Case 3
                Me.LineWidth1.isSelect = False
                Me.LineWidth2.isSelect = True
                Me.LineWidth3.isSelect = False
                Me.LineWidth4.isSelect = False
                Me.LineWidth5.isSelect = False
                Me.LineWidth6.isSelect = False
            Case 5
                Me.LineWidth1.isSelect = False
                Me.LineWidth2.isSelect = False
                Me.LineWidth3.isSelect = True
                Me.LineWidth4.isSelect = False
                Me.LineWidth5.isSelect = False
                Me.LineWidth6.isSelect = False
            Case 10
                Me.LineWidth1.isSelect = False
                Me.LineWidth2.isSelect = False
                Me.LineWidth3.isSelect = False
                Me.LineWidth4.isSelect = True
                Me.LineWidth5.isSelect = False
                Me.LineWidth6.isSelect = False
            Case 20
                Me.LineWidth1.isSelect = False
                Me.LineWidth2.isSelect = False
                Me.LineWidth3.isSelect = False
                Me.LineWidth4.isSelect = False
                Me.LineWidth5.isSelect = True
                Me.LineWidth6.isSelect = False
            Case 30
                Me.LineWidth1.isSelect = False
                Me.LineWidth2.isSelect = False
                Me.LineWidth3.isSelect = False
                Me.LineWidth4.isSelect = False
                Me.LineWidth5.isSelect = False
                Me.LineWidth6.isSelect = True

        End Select
    End Sub

    ''' <summary>
    ''' The first object with chageBackColor set decides the preselected width, checked in the order
    ''' pen 1, pen 2, pen 3, highlighter, eraser, shape. With no flag set, width 3 (LineWidth2) is
    ''' marked.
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
            Check_Lwidth(3)
        End If

        ' These widths must equal the cases in Check_Lwidth, or the current width never gets
        ' marked.
        Me.LineWidth1.LinWidth = 1
        Me.LineWidth1.NormalRefresh()
        ' ClickEvent is assigned, not added to, so repeated paints still leave a single handler on
        ' each control.
        Me.LineWidth1.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth1)

        Me.LineWidth2.LinWidth = 3
        Me.LineWidth2.NormalRefresh()
        Me.LineWidth2.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth2)

        Me.LineWidth3.LinWidth = 5
        Me.LineWidth3.NormalRefresh()
        Me.LineWidth3.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth3)

        Me.LineWidth4.LinWidth = 10
        Me.LineWidth4.NormalRefresh()
        Me.LineWidth4.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth4)


        Me.LineWidth5.LinWidth = 20
        Me.LineWidth5.NormalRefresh()
        Me.LineWidth5.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth5)


        Me.LineWidth6.LinWidth = 30
        Me.LineWidth6.NormalRefresh()
        Me.LineWidth6.ClickEvent = New System.EventHandler(AddressOf LineWidthClick)
        JoinHover(LineWidth6)

    End Sub

    ''' <summary>
    ''' Runs on every repaint of Panel线宽. Each time, the entries are rebuilt and reselected from
    ''' whichever tool is flagged at that moment.
    ''' </summary>
    Private Sub Panel线宽_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel线宽.Paint

        showLineWidthPanel()
    End Sub

    Private Sub PictureBox线型_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线型.MouseEnter
        PictureBox线型.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox线型_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线型.MouseLeave
        PictureBox线型.BackColor = System.Drawing.Color.Transparent
    End Sub

    Private Sub PictureBox线型_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线型.Click
        If Me.Width - Panel14.Left - Panel14.Width < Panel线型.Width Then
            Panel线型.Top = Panel14.Top + PictureBox线型.Top - 30
            Panel线型.Left = Panel14.Left - Panel线型.Width - 1
        Else
            Panel线型.Top = Panel14.Top + PictureBox线型.Top - 30
            Panel线型.Left = Panel14.Left + Panel14.Width + 1
        End If
        Panel线型.Visible = True
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False

    End Sub

    ''' <summary>
    ''' Has the same conversion rule as LineWidthClick: sender.ToString() must give a number that
    ''' fits a Byte.
    ''' </summary>
    Private Sub LineTypeClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AssignObjLinType(CByte(sender.ToString()))
        Panel线型.Visible = False
        SetPainting()

    End Sub
    ''' <summary>
    ''' Types 1 to 4 mark LineType1 to LineType4. Any other value changes no flag.
    ''' </summary>
    Private Sub Check_Ltype(ByVal type As Byte)
        Select Case type
            Case 1
                Me.LineType1.isSelect = True
                Me.LineType2.isSelect = False
                Me.LineType3.isSelect = False
                Me.LineType4.isSelect = False
            Case 2
                Me.LineType1.isSelect = False
                Me.LineType2.isSelect = True
                Me.LineType3.isSelect = False
                Me.LineType4.isSelect = False
            Case 3
                Me.LineType1.isSelect = False
                Me.LineType2.isSelect = False
                Me.LineType3.isSelect = True
                Me.LineType4.isSelect = False
            Case 4
                Me.LineType1.isSelect = False
                Me.LineType2.isSelect = False
                Me.LineType3.isSelect = False
                Me.LineType4.isSelect = True
        End Select

    End Sub
    ''' <summary>
    ''' Only the three pens supply a line type. The highlighter, eraser and shape tools, or no tool
    ''' at all, fall back to type 1.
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

        ' The LinType values must equal the cases in Check_Ltype. mStr holds the label text of
        ' each entry.
        Me.LineType1.LinType = 1
        Me.LineType1.mStr = "直线"
        Me.LineType1.NormalRefresh()
        Me.LineType1.ClickEvent = New System.EventHandler(AddressOf LineTypeClick)
        JoinHover(LineType1)

        Me.LineType2.LinType = 2
        Me.LineType2.mStr = "虚线"
        Me.LineType2.NormalRefresh()
        Me.LineType2.ClickEvent = New System.EventHandler(AddressOf LineTypeClick)
        JoinHover(LineType2)

        Me.LineType3.LinType = 3
        Me.LineType3.mStr = "箭头"
        Me.LineType3.NormalRefresh()
        Me.LineType3.ClickEvent = New System.EventHandler(AddressOf LineTypeClick)
        JoinHover(LineType3)

        Me.LineType4.LinType = 4
        Me.LineType4.mStr = "任意线"
        Me.LineType4.NormalRefresh()
        Me.LineType4.ClickEvent = New System.EventHandler(AddressOf LineTypeClick)
        JoinHover(LineType4)

    End Sub

    ''' <summary>
    ''' Tied to the Paint event of the toolbar button PictureBox线型, not of Panel线型. The entries are
    ''' therefore refreshed whenever that button repaints.
    ''' </summary>
    Private Sub PictureBox线型_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox线型.Paint

        showLineTypePanel()

    End Sub


    Private Sub PictureBox颜色_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox颜色.MouseEnter
        PictureBox颜色.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox颜色_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox颜色.MouseLeave
        PictureBox颜色.BackColor = System.Drawing.Color.Transparent
    End Sub

    ''' <summary>
    ''' Opens the colour panel with the same left-or-right placement and -30 offset as the width
    ''' panel.
    ''' </summary>
    Private Sub PictureBox颜色_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox颜色.Click
        If Me.Width - Panel14.Left - Panel14.Width < Panel颜色.Width Then
            Panel颜色.Top = Panel14.Top + PictureBox颜色.Top - 30
            Panel颜色.Left = Panel14.Left - Panel颜色.Width - 1
        Else
            Panel颜色.Top = Panel14.Top + PictureBox颜色.Top - 30
            Panel颜色.Left = Panel14.Left + Panel14.Width + 1
        End If
        Panel颜色.Visible = True
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False
    End Sub

    ''' <summary>
    ''' Passes sender.ToString() to AssignObjColor as a colour name. The names this panel sets are
    ''' the eight myColor strings in showColorPanel.
    ''' </summary>
    Private Sub ColorClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AssignObjColor(sender.ToString())
        Panel颜色.Visible = False
        SetPainting()

    End Sub
    ''' <summary>
    ''' Marks MColor1 to MColor8 by name. A name outside the eight cases changes no flag.
    ''' </summary>
    Private Sub Check_Color(ByVal xColor As String)

        Select Case xColor
            Case "白色"
                Me.MColor1.isSelect = True
                Me.MColor2.isSelect = False
                Me.MColor3.isSelect = False
                Me.MColor4.isSelect = False
                Me.MColor5.isSelect = False
                Me.MColor6.isSelect = False
                Me.MColor7.isSelect = False
                Me.MColor8.isSelect = False

            Case "黄色"
                Me.MColor1.isSelect = False
                Me.MColor2.isSelect = True
                Me.MColor3.isSelect = False
                Me.MColor4.isSelect = False
                Me.MColor5.isSelect = False
                Me.MColor6.isSelect = False
                Me.MColor7.isSelect = False
                Me.MColor8.isSelect = False
            Case "洋红"
                Me.MColor1.isSelect = False
                Me.MColor2.isSelect = False
                Me.MColor3.isSelect = True
                Me.MColor4.isSelect = False
                Me.MColor5.isSelect = False
                Me.MColor6.isSelect = False
                Me.MColor7.isSelect = False
                Me.MColor8.isSelect = False
            Case "青色"
                Me.MColor1.isSelect = False
                Me.MColor2.isSelect = False
                Me.MColor3.isSelect = False
                Me.MColor4.isSelect = True
                Me.MColor5.isSelect = False
                Me.MColor6.isSelect = False
                Me.MColor7.isSelect = False
                Me.MColor8.isSelect = False
            Case "蓝色"
                Me.MColor1.isSelect = False
                Me.MColor2.isSelect = False
                Me.MColor3.isSelect = False
                Me.MColor4.isSelect = False
                Me.MColor5.isSelect = True
                Me.MColor6.isSelect = False
                Me.MColor7.isSelect = False
                Me.MColor8.isSelect = False
            Case "绿色"
                Me.MColor1.isSelect = False
                Me.MColor2.isSelect = False
                Me.MColor3.isSelect = False
                Me.MColor4.isSelect = False
                Me.MColor5.isSelect = False
                Me.MColor6.isSelect = True
                Me.MColor7.isSelect = False
                Me.MColor8.isSelect = False
            Case "红色"
                Me.MColor1.isSelect = False
                Me.MColor2.isSelect = False
                Me.MColor3.isSelect = False
                Me.MColor4.isSelect = False
                Me.MColor5.isSelect = False
                Me.MColor6.isSelect = False
                Me.MColor7.isSelect = True
                Me.MColor8.isSelect = False
            Case "黑色"
                Me.MColor1.isSelect = False
                Me.MColor2.isSelect = False
                Me.MColor3.isSelect = False
                Me.MColor4.isSelect = False
                Me.MColor5.isSelect = False
                Me.MColor6.isSelect = False
                Me.MColor7.isSelect = False
                Me.MColor8.isSelect = True
        End Select

    End Sub

    ''' <summary>
    ''' Converts a Color to one of the eight panel names and returns 黑色 when none matches. The match
    ''' uses Color equality, which also compares whether a colour is a named one. So
    ''' Color.FromArgb(255, 0, 0) does not equal Color.Red and yields 黑色. The name 绿色 stands for
    ''' LightGreen, not Green.
    ''' </summary>
    Private Function getColorName(ByVal xColor As System.Drawing.Color) As String
        Dim cname As String = "黑色"

        Select Case xColor
            Case System.Drawing.Color.White
                cname = "白色"
            Case System.Drawing.Color.Yellow
                cname = "黄色"
            Case System.Drawing.Color.Magenta
                cname = "洋红"
            Case System.Drawing.Color.Cyan
                cname = "青色"
            Case System.Drawing.Color.Blue
                cname = "蓝色"
            Case System.Drawing.Color.LightGreen
                cname = "绿色"
            Case System.Drawing.Color.Red
                cname = "红色"
            Case System.Drawing.Color.Black
                cname = "黑色"
        End Select

        Return cname

    End Function

    ''' <summary>
    ''' The preselected colour comes from pen 1, pen 2, pen 3, the highlighter or the shape, in that
    ''' order. The eraser is skipped, so with only the eraser flagged the panel marks 黑色.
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
            Check_Color(getColorName(System.Drawing.Color.Black))
        End If

        ' The myColor strings must equal the names in Check_Color and getColorName, or the current
        ' colour never gets marked.
        Me.MColor1.myColor = "白色"
        Me.MColor1.NormalRefresh()
        Me.MColor1.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor1)

        Me.MColor2.myColor = "黄色"
        Me.MColor2.NormalRefresh()
        Me.MColor2.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor2)

        Me.MColor3.myColor = "洋红"
        Me.MColor3.NormalRefresh()
        Me.MColor3.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor3)

        Me.MColor4.myColor = "青色"
        Me.MColor4.NormalRefresh()
        Me.MColor4.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor4)

        Me.MColor5.myColor = "蓝色"
        Me.MColor5.NormalRefresh()
        Me.MColor5.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor5)

        Me.MColor6.myColor = "绿色"
        Me.MColor6.NormalRefresh()
        Me.MColor6.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor6)

        Me.MColor7.myColor = "红色"
        Me.MColor7.NormalRefresh()
        Me.MColor7.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor7)

        Me.MColor8.myColor = "黑色"
        Me.MColor8.NormalRefresh()
        Me.MColor8.ClickEvent = New System.EventHandler(AddressOf ColorClick)
        JoinHover(MColor8)

    End Sub

    ''' <summary>
    ''' Runs on every repaint, so the marked colour follows the currently flagged tool.
    ''' </summary>
    Private Sub Panel颜色_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel颜色.Paint

        showColorPanel()

    End Sub

    Private Sub PictureBox透明度_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox透明度.MouseEnter
        PictureBox透明度.BackColor = System.Drawing.Color.LightGreen
    End Sub

    Private Sub PictureBox透明度_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox透明度.MouseLeave
        PictureBox透明度.BackColor = System.Drawing.Color.Transparent
    End Sub

    ''' <summary>
    ''' InitTrans runs before the panel is placed and shown, so the slider and preview already hold
    ''' the current tool's value.
    ''' </summary>
    Private Sub PictureBox透明度_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox透明度.Click
        InitTrans()
        If Me.Width - Panel14.Left - Panel14.Width < Panel透明度.Width Then
            Panel透明度.Top = Panel14.Top + PictureBox透明度.Top - 30
            Panel透明度.Left = Panel14.Left - Panel透明度.Width - 1

        Else
            Panel透明度.Top = Panel14.Top + PictureBox透明度.Top - 30
            Panel透明度.Left = Panel14.Left + Panel14.Width + 1
        End If
        Panel透明度.Visible = True
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False

    End Sub

    ''' <summary>
    ''' Loads the selected tool's transparency (a percentage) into the slider and the preview;
    ''' pColor keeps its colour for the slider handlers. The eraser, or no tool, shows black 100 %.
    ''' </summary>
    Private Sub InitTrans()
        VTrackBar1.Refresh()
        ' The slider handlers divide by maxValue - minValue, so bounds of 0 and 100 make the
        ' slider value read directly as a percentage.
        VTrackBar1.minValue = 0
        VTrackBar1.maxValue = 100
        JoinHover(VTrackBar1)
        Dim mObject As pObject = Get_Object()
        ' Or evaluates both operands. For an unflagged tool or the eraser, black and 100 are
        ' written to the object returned by Get_Object before they are shown.
        If Not mObject.chageBackColor Or mObject.形状 = shape.橡皮刷 Then
            mObject.颜色 = System.Drawing.Color.Black
            mObject.透明度 = 100
        End If
        pColor = mObject.颜色
        ' Alpha is 255 * 透明度 / 100. At 40 % that gives 102. At 50 % it gives 127.5, which VB's
        ' rounding turns into 128. FromArgb rejects an alpha outside 0 to 255, so 透明度 has to stay
        ' within 0 to 100.
        Panel_Tran.BackColor = System.Drawing.Color.FromArgb(255 * mObject.透明度 / 100, pColor)
        Label_Tran.Text = mObject.透明度 & "%"
        VTrackBar1.setValue(mObject.透明度)
    End Sub

    Private Sub VTrackBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VTrackBar1.MouseMove
        ' The preview follows the thumb only while the left button drags it (isScroll); nothing is
        ' stored yet. Example: a value of 37 gives alpha 255 * 37 / 100 = 94.35, which rounds to
        ' 94, and a label of 37%.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso VTrackBar1.isScroll Then
            Panel_Tran.BackColor = System.Drawing.Color.FromArgb((255 * VTrackBar1.value) / (VTrackBar1.maxValue - VTrackBar1.minValue), pColor)
            Label_Tran.Text = CInt((VTrackBar1.value) / (VTrackBar1.maxValue - VTrackBar1.minValue) * 100) & "%"
        End If
    End Sub

    ''' <summary>
    ''' Only the release stores the value and hands it to the panes.
    ''' </summary>
    Private Sub VTrackBar1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VTrackBar1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso VTrackBar1.isScroll Then
            ' isScroll is cleared before the value is stored, so the next paint of Panel透明度
            ' reloads the stored value through InitTrans.
            VTrackBar1.isScroll = False
            AssignObjTransp(VTrackBar1.value)
            SetPainting()
        End If
    End Sub

    Private Sub Panel透明度_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel透明度.Paint
        ' While the thumb is dragged the stored value is not loaded again.
        If VTrackBar1.isScroll = False Then
            InitTrans()
        End If
        ' Right after InitTrans these lines give the same result it set. During a drag they redraw
        ' the preview from the slider value alone.
        Panel_Tran.BackColor = System.Drawing.Color.FromArgb((255 * VTrackBar1.value) / (VTrackBar1.maxValue - VTrackBar1.minValue), pColor)
        Label_Tran.Text = CInt((VTrackBar1.value) / (VTrackBar1.maxValue - VTrackBar1.minValue) * 100) & "%"
    End Sub

    ''' <summary>
    ''' Saves the selected pane as shown (without its red frame), or the video with its drawing when
    ''' the video covers the selected pane, as SavePath\Pic_yyyyMMddHHmmss.jpg.
    ''' </summary>
    Private Sub PictureBox保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox保存.Click
        HidePanel()
        ' bm_All is saved when PanelCam is visible and formId equals VideoFormID. Otherwise the
        ' selected pane is saved.
        Dim saveBmp As System.Drawing.Bitmap = bm_All
        ' And evaluates both operands, so both conditions are always read.
        If Not (PanelCam.Visible And formId = VideoFormID) Then
            ' The selection frame is off only while the copy is made. New Bitmap copies the
            ' pixels, so turning the frame back on does not change saveBmp.
            ImgForm(formId).SetSelectStatus(False)
            saveBmp = New System.Drawing.Bitmap(ImgForm(formId).显示区域缓冲)
            ImgForm(formId).SetSelectStatus(True)
        End If
        ' CreateDirectory does nothing when SavePath already exists, and creates any missing
        ' parent folders.
        System.IO.Directory.CreateDirectory(SavePath)
        ' The timestamp has one-second resolution, so two saves within the same second produce the
        ' same file path.
        tipsPath = SavePath & "\Pic_" & Format(Now, "yyyyMMddHHmmss") & ".jpg"
        ' Backslashes are swapped for the platform separator only in the path given to Save.
        ' tipsPath keeps its backslashes for the message box.
        saveBmp.Save(tipsPath.Replace("\"c, System.IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg)
        MsgBox(tipsPath, MsgBoxStyle.OkOnly, "保存成功")
    End Sub

End Class
