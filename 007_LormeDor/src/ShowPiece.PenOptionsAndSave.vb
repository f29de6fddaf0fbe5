' Drives the drawing toolbar of the ShowPiece form: hover highlighting on each tool button, the
' pop-out panels for shape, line width, line type, colour and transparency, clearing the
' annotation layer, and saving the current picture as a JPEG. Each tool button's Click places its
' panel beside Panel1 and hides the others, so only one panel shows at a time. Each panel's Paint
' handler rebuilds its option controls and marks the option held by the first tool whose
' chageBackColor is True, checked in a fixed order. Picking an option writes it to that tool
' through AssignObjLinWidth, AssignObjLinType, AssignObjColor or AssignObjTransp, hides the panel,
' then calls painting() and getShapeAndPen(). Saving either raises isSaveBmp or, through 存档,
' writes GetBmp to SavePath on the form's own thread.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.IO

Partial Public Class ShowPiece
    Inherits System.Windows.Forms.Form

#Region "画笔颜色、线型、图形选择面板处理"

    ''' <summary>
    ''' Only the chosen shape button stays LightGreen; the other two are cleared so the shape panel
    ''' shows a single selection before it closes and the canvas is repainted.
    ''' </summary>
    Private Sub PictureBox圆形_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox圆形.Click
        PictureBox三角.BackColor = Color.Transparent
        PictureBox圆形.BackColor = Color.LightGreen
        PictureBox矩形.BackColor = Color.Transparent
        图形对象.形状 = shape.圆形
        Panel图形.Visible = False
        painting()
    End Sub

    ''' <summary>
    ''' Hover feedback: LightGreen while the pointer is over the button and Transparent once it
    ''' leaves; the same pair is repeated for every toolbar button in this file.
    ''' </summary>
    Private Sub PictureBox矩形_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox矩形.MouseEnter
        PictureBox矩形.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox矩形_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox矩形.MouseLeave
        PictureBox矩形.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Same pattern as the circle button: mark this button alone, store shape.矩形 on 图形对象, close
    ''' Panel图形, repaint.
    ''' </summary>
    Private Sub PictureBox矩形_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox矩形.Click
        PictureBox三角.BackColor = Color.Transparent
        PictureBox圆形.BackColor = Color.Transparent
        PictureBox矩形.BackColor = Color.LightGreen
        图形对象.形状 = shape.矩形
        Panel图形.Visible = False
        painting()
    End Sub

    Private Sub PictureBox删除_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox删除.MouseEnter
        PictureBox删除.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox删除_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox删除.MouseLeave
        PictureBox删除.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Clears the annotation layer by replacing bm_paint and its Graphics with fresh, empty
    ''' bitmaps; nothing happens beyond closing panels unless the main camera is open.
    ''' </summary>
    Private Sub PictureBox删除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox删除.Click
        HidePanel()
        If isOpenMainCam = True Then
            ' The layer is one third of the camera image on each side, with width and height
            ' swapped for rotations 1 and 3. With ImgWidth 1920 and ImgHeight 1080, RoateCount 0
            ' or 2 gives 640×360 and 1 or 3 gives 360×640. Any other RoateCount recreates nothing,
            ' though painting() and the shapeState reset still run.
            If RoateCount = 0 Or RoateCount = 2 Then
                ' The old bitmap and its Graphics are released before the fields are pointed at
                ' new ones, so they are not left to the finalizer.
                bm_paint.Dispose()
                gr_paint.Dispose()
                bm_缓存 = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
                bm_paint = New Bitmap(CInt(ImgWidth / 3), CInt(ImgHeight / 3))
                ' gr_paint must be rebuilt from the new bm_paint; the old one drew into the bitmap
                ' just disposed.
                gr_paint = Graphics.FromImage(bm_paint)
                ' Antialiasing is set on each new Graphics, since a fresh Graphics starts with
                ' default smoothing.
                gr_paint.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ElseIf RoateCount = 1 Or RoateCount = 3 Then
                bm_paint.Dispose()
                gr_paint.Dispose()
                bm_缓存 = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
                bm_paint = New Bitmap(CInt(ImgHeight / 3), CInt(ImgWidth / 3))
                gr_paint = Graphics.FromImage(bm_paint)
                gr_paint.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            End If
            painting()
            shapeState = 0
        End If
    End Sub

#End Region
#Region "线宽画笔绘制函数及其事件处理"

    Private Sub PictureBox线宽_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线宽.MouseEnter
        PictureBox线宽.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox线宽_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线宽.MouseLeave
        PictureBox线宽.BackColor = Color.Transparent
    End Sub

    Private Sub PictureBox线宽_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线宽.Click
        ' Every popup is placed just right of Panel1 (Left = Panel1.Width + 1), at a vertical
        ' offset from Panel1.Top that differs per tool; the four other panels are hidden so only
        ' one is open.
        Panel线宽.Top = Panel1.Top + 57
        Panel线宽.Left = Panel1.Width + 1
        Panel线宽.Visible = True
        Panel线型.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False
    End Sub

    '设置线宽选项的事件处理
    '选择不同的线宽,进行相应设置操作
    Private Sub LineWidthClick(ByVal seder As System.Object, ByVal e As System.EventArgs)
        ' The width is read from the sender's ToString text and converted implicitly to Byte, so
        ' only a numeric text from 0 to 255 converts; the widths offered here are at most 30.
        Dim mode As Byte
        mode = seder.ToString
        AssignObjLinWidth(mode)
        Panel线宽.Visible = False
        ' The panel closes first, then painting() and getShapeAndPen() run in that order, as in
        ' every option handler of this file.
        painting()
        getShapeAndPen()
    End Sub

    '此函数的目的是将线宽判断写成函数,以便使用
    Private Sub Check_Lwidth(ByVal w As Byte)
        ' Maps a width to its option: 1, 3, 5, 10, 20 and 30 select LineWidth1 to LineWidth6 and
        ' clear the rest. Any other width matches no Case and leaves every isSelect flag as it
        ' was.
        Select Case w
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

    Private Sub showLineWidthPanel()
        ' The first tool whose chageBackColor is True decides which width is marked, checked in
        ' this order: 画笔对象1, 画笔对象2, 画笔对象3, 荧光笔对象, 橡皮刷对象, 图形对象. With none active, width 3
        ' (LineWidth2) is marked.
        If 画笔对象1.chageBackColor = True Then
            Check_Lwidth(画笔对象1.线宽)
        ElseIf 画笔对象2.chageBackColor = True Then
            Check_Lwidth(画笔对象2.线宽)
        ElseIf 画笔对象3.chageBackColor = True Then
            Check_Lwidth(画笔对象3.线宽)
        ElseIf 荧光笔对象.chageBackColor = True Then
            Check_Lwidth(荧光笔对象.线宽)
        ElseIf 橡皮刷对象.chageBackColor = True Then
            Check_Lwidth(橡皮刷对象.线宽)
        ElseIf 图形对象.chageBackColor = True Then
            Check_Lwidth(图形对象.线宽)
        Else
            Check_Lwidth(3)
        End If

        ' Width values, click delegates and hover hookup are reassigned on every Paint, and each
        ' LinWidth set here matches one Case in Check_Lwidth.
        LineWidth1.LinWidth = 1
        LineWidth1.NormalRefresh()
        '赋值单击事件
        LineWidth1.ClickEvent = AddressOf LineWidthClick
        '赋值鼠标移动事件
        JoinHover(LineWidth1)

        LineWidth2.LinWidth = 3
        LineWidth2.NormalRefresh()
        '赋值单击事件
        LineWidth2.ClickEvent = AddressOf LineWidthClick
        '赋值鼠标移动事件
        JoinHover(LineWidth2)

        LineWidth3.LinWidth = 5
        LineWidth3.NormalRefresh()
        '赋值单击事件
        LineWidth3.ClickEvent = AddressOf LineWidthClick
        '赋值鼠标移动事件
        JoinHover(LineWidth3)

        LineWidth4.LinWidth = 10
        LineWidth4.NormalRefresh()
        '赋值单击事件
        LineWidth4.ClickEvent = AddressOf LineWidthClick
        '赋值鼠标移动事件
        JoinHover(LineWidth4)

        LineWidth5.LinWidth = 20
        LineWidth5.NormalRefresh()
        '赋值单击事件
        LineWidth5.ClickEvent = AddressOf LineWidthClick
        '赋值鼠标移动事件
        JoinHover(LineWidth5)

        LineWidth6.LinWidth = 30
        LineWidth6.NormalRefresh()
        '赋值单击事件
        LineWidth6.ClickEvent = AddressOf LineWidthClick
        '赋值鼠标移动事件
        JoinHover(LineWidth6)

    End Sub

    Private Sub Panel线宽_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel线宽.Paint
        showLineWidthPanel()
    End Sub

#End Region
#Region "线型选择画笔绘制函数及其事件处理"
    Private Sub PictureBox线型_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线型.MouseEnter
        PictureBox线型.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox线型_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线型.MouseLeave
        PictureBox线型.BackColor = Color.Transparent
    End Sub

    Private Sub PictureBox线型_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox线型.Click
        ' Opens Panel线型 110 pixels below Panel1.Top, the same offset Panel透明度 uses, and closes the
        ' other four panels.
        Panel线型.Top = Panel1.Top + 110
        Panel线型.Left = Panel1.Width + 1
        Panel线型.Visible = True
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False
    End Sub

    '设置线型选项的事件处理
    '选择不同的线型,进行相应设置操作
    Private Sub LineTypeClick(ByVal seder As System.Object, ByVal e As System.EventArgs)
        Dim mode As Byte
        ' Same conversion as LineWidthClick: the sender's text becomes a Byte, one of the LinType
        ' values 1 to 4 assigned below.
        mode = seder.ToString
        AssignObjLinType(mode)
        Panel线型.Visible = False
        painting()
        getShapeAndPen()
    End Sub

    Private Sub Check_Ltype(ByVal type As Byte)
        ' Types 1 to 4 select LineType1 to LineType4; any other value leaves the flags unchanged.
        Select Case type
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

    Private Sub showLineTypePanel()
        ' Only the three pens are consulted here, unlike the width and colour panels; with none
        ' active, type 1 is marked.
        If 画笔对象1.chageBackColor = True Then
            Check_Ltype(画笔对象1.线型)
        ElseIf 画笔对象2.chageBackColor = True Then
            Check_Ltype(画笔对象2.线型)
        ElseIf 画笔对象3.chageBackColor = True Then
            Check_Ltype(画笔对象3.线型)
        Else
            Check_Ltype(1)
        End If
        ' Each option pairs a LinType number, matching Check_Ltype's cases, with its mStr text.
        LineType1.LinType = 1
        LineType1.mStr = "直线"
        LineType1.NormalRefresh()
        '赋值单击事件
        LineType1.ClickEvent = AddressOf LineTypeClick
        '赋值鼠标移动事件
        JoinHover(LineType1)

        LineType2.LinType = 2
        LineType2.mStr = "虚线"
        LineType2.NormalRefresh()
        '赋值单击事件
        LineType2.ClickEvent = AddressOf LineTypeClick
        '赋值鼠标移动事件
        JoinHover(LineType2)

        LineType3.LinType = 3
        LineType3.mStr = "箭头"
        LineType3.NormalRefresh()
        '赋值单击事件
        LineType3.ClickEvent = AddressOf LineTypeClick
        '赋值鼠标移动事件
        JoinHover(LineType3)


        LineType4.LinType = 4
        LineType4.mStr = "任意线"
        LineType4.NormalRefresh()
        '赋值单击事件
        LineType4.ClickEvent = AddressOf LineTypeClick
        '赋值鼠标移动事件
        JoinHover(LineType4)

    End Sub
    ''' <summary>
    ''' The line-type options are rebuilt on Paint of the toolbar button PictureBox线型, not of
    ''' Panel线型.
    ''' </summary>
    Private Sub PictureBox线型_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox线型.Paint
        showLineTypePanel()
    End Sub
#End Region
#Region "画笔颜色选择的事件处理"
    Private Sub PictureBox颜色_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox颜色.MouseEnter
        PictureBox颜色.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox颜色_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox颜色.MouseLeave
        PictureBox颜色.BackColor = Color.Transparent
    End Sub

    Private Sub PictureBox颜色_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox颜色.Click
        ' Opens Panel颜色 150 pixels below Panel1.Top and closes the other four panels.
        Panel颜色.Top = Panel1.Top + 150
        Panel颜色.Left = Panel1.Width + 1
        Panel颜色.Visible = True
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel图形.Visible = False
        Panel透明度.Visible = False

    End Sub

    Private Sub ColorClick(ByVal seder As System.Object, ByVal e As System.EventArgs)
        Dim mode As String
        ' The colour arrives as the sender's text and is kept as a String; AssignObjColor receives
        ' it unchanged.
        mode = seder.ToString
        AssignObjColor(mode)
        Panel颜色.Visible = False
        painting()
        getShapeAndPen()
    End Sub

    Private Sub Check_Color(ByVal colstr As String)
        ' Each of the eight names selects one of MColor1 to MColor8 in panel order; an unknown
        ' name matches no Case and changes nothing.
        Select Case colstr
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
    ''' Turns a tool colour back into one of the eight panel names. Color.LightGreen is the one
    ''' listed as 绿色, and any colour not listed returns the 黑色 default.
    ''' </summary>
    Private Function getColorName(ByVal xColor As Color) As String
        Dim re As String = "黑色"
        ' Matching uses Color equality, which in System.Drawing compares whether the colour is a
        ' named one as well as its ARGB value, so a FromArgb colour with the same channels as
        ' Color.White still falls to 黑色.
        Select Case xColor
            Case Color.White
                re = "白色"
            Case Color.Yellow
                re = "黄色"
            Case Color.Magenta
                re = "洋红"
            Case Color.Cyan
                re = "青色"
            Case Color.Blue
                re = "蓝色"
            Case Color.LightGreen
                re = "绿色"
            Case Color.Red
                re = "红色"
            Case Color.Black
                re = "黑色"
        End Select
        Return re
    End Function

    Private Sub showColorPanel()
        ' Same priority as the width panel but without 橡皮刷对象; with no active tool, 黑色 (MColor8) is
        ' marked.
        If 画笔对象1.chageBackColor = True Then
            Check_Color(getColorName(画笔对象1.颜色))
        ElseIf 画笔对象2.chageBackColor = True Then
            Check_Color(getColorName(画笔对象2.颜色))
        ElseIf 画笔对象3.chageBackColor = True Then
            Check_Color(getColorName(画笔对象3.颜色))
        ElseIf 荧光笔对象.chageBackColor = True Then
            Check_Color(getColorName(荧光笔对象.颜色))
        ElseIf 图形对象.chageBackColor = True Then
            Check_Color(getColorName(图形对象.颜色))
        Else
            Check_Color(getColorName(Color.Black))
        End If

        ' myColor uses the same names that Check_Color and getColorName use, so the three lists
        ' must stay in step.
        MColor1.myColor = "白色"
        MColor1.NormalRefresh()
        '赋值单击事件
        MColor1.ClickEvent = AddressOf ColorClick
        '赋值鼠标移动事件
        JoinHover(MColor1)

        MColor2.myColor = "黄色"
        MColor2.NormalRefresh()
        '赋值单击事件
        MColor2.ClickEvent = AddressOf ColorClick
        '赋值鼠标移动事件
        JoinHover(MColor2)

        MColor3.myColor = "洋红"
        MColor3.NormalRefresh()
        '赋值单击事件
        MColor3.ClickEvent = AddressOf ColorClick
        '赋值鼠标移动事件
        JoinHover(MColor3)

        MColor4.myColor = "青色"
        MColor4.NormalRefresh()
        '赋值单击事件
        MColor4.ClickEvent = AddressOf ColorClick
        '赋值鼠标移动事件
        JoinHover(MColor4)

        MColor5.myColor = "蓝色"
        MColor5.NormalRefresh()
        '赋值单击事件
        MColor5.ClickEvent = AddressOf ColorClick
        '赋值鼠标移动事件
        JoinHover(MColor5)

        MColor6.myColor = "绿色"
        MColor6.NormalRefresh()
        '赋值单击事件
        MColor6.ClickEvent = AddressOf ColorClick
        '赋值鼠标移动事件
        JoinHover(MColor6)

        MColor7.myColor = "红色"
        MColor7.NormalRefresh()
        '赋值单击事件
        MColor7.ClickEvent = AddressOf ColorClick
        '赋值鼠标移动事件
        JoinHover(MColor7)

        MColor8.myColor = "黑色"
        MColor8.NormalRefresh()
        '赋值单击事件
        MColor8.ClickEvent = AddressOf ColorClick
        '赋值鼠标移动事件
        JoinHover(MColor8)


    End Sub
    Private Sub Panel颜色_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel颜色.Paint
        showColorPanel()
    End Sub
#End Region
#Region "线型透明度的事件处理及其函数"

    Private Sub PictureBox透明度_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox透明度.MouseEnter
        PictureBox透明度.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox透明度_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox透明度.MouseLeave
        PictureBox透明度.BackColor = Color.Transparent
    End Sub

    Private Sub PictureBox透明度_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox透明度.Click
        ' Opens at the same offset as Panel线型, after InitTrans has loaded the slider and preview
        ' from the active tool.
        Panel透明度.Top = Panel1.Top + 110
        Panel透明度.Left = Panel1.Width + 1
        InitTrans()
        Panel透明度.Visible = True
        Panel线型.Visible = False
        Panel线宽.Visible = False
        Panel颜色.Visible = False
        Panel图形.Visible = False
        ' The canvas is repainted as the panel opens; pColor has already been set by InitTrans for
        ' the preview.
        painting()
    End Sub
    Private Sub InitTrans()
        ' Fixes the slider range at 0 to 100, the percentage scale every alpha formula in this
        ' region relies on.
        VTrackBar1.Refresh()
        VTrackBar1.minValue = 0
        VTrackBar1.maxValue = 100
        '加入移动事件
        JoinHover(VTrackBar1)

        Dim tColor As Color, t As Integer
        ' pColor is kept in a field so the MouseMove and Paint handlers can rebuild the preview
        ' swatch without knowing which tool is active. Priority matches the colour panel: pens 1
        ' to 3, 荧光笔对象, then 图形对象.
        If 画笔对象1.chageBackColor = True Then
            pColor = 画笔对象1.颜色
            ' 透明度 is a percentage scaled to an alpha of 0 to 255, where 100 is fully opaque. The
            ' division yields a Double and storing it in Integer rounds half to even, so 50 gives
            ' 127.5, stored as 128; 20 gives 51.
            t = 255 * 画笔对象1.透明度 / 100
            ' FromArgb throws ArgumentException for an alpha outside 0 to 255, so 透明度 must stay
            ' within 0 to 100.
            tColor = System.Drawing.Color.FromArgb(t, 画笔对象1.颜色)
            Panel_Tran.BackColor = tColor
            Label_Tran.Text = 画笔对象1.透明度 & "%"
            VTrackBar1.setValue(画笔对象1.透明度)
        ElseIf 画笔对象2.chageBackColor = True Then
            pColor = 画笔对象2.颜色
            t = 255 * 画笔对象2.透明度 / 100
            tColor = System.Drawing.Color.FromArgb(t, 画笔对象2.颜色)
            Panel_Tran.BackColor = tColor
            Label_Tran.Text = 画笔对象2.透明度 & "%"
            VTrackBar1.setValue(画笔对象2.透明度)
        ElseIf 画笔对象3.chageBackColor = True Then
            pColor = 画笔对象3.颜色
            t = 255 * 画笔对象3.透明度 / 100
            tColor = System.Drawing.Color.FromArgb(t, 画笔对象3.颜色)
            Panel_Tran.BackColor = tColor
            Label_Tran.Text = 画笔对象3.透明度 & "%"
            VTrackBar1.setValue(画笔对象3.透明度)
        ElseIf 荧光笔对象.chageBackColor = True Then
            pColor = 荧光笔对象.颜色
            t = 255 * 荧光笔对象.透明度 / 100
            tColor = System.Drawing.Color.FromArgb(t, 荧光笔对象.颜色)
            Panel_Tran.BackColor = tColor
            Label_Tran.Text = 荧光笔对象.透明度 & "%"
            VTrackBar1.setValue(荧光笔对象.透明度)
        ElseIf 图形对象.chageBackColor = True Then
            pColor = 图形对象.颜色
            t = 255 * 图形对象.透明度 / 100
            tColor = System.Drawing.Color.FromArgb(t, 图形对象.颜色)
            Panel_Tran.BackColor = tColor
            Label_Tran.Text = 图形对象.透明度 & "%"
            VTrackBar1.setValue(图形对象.透明度)
        Else
            ' With no active tool the preview shows opaque black at 100%.
            pColor = Color.Black
            tColor = System.Drawing.Color.FromArgb(255, Color.Black)
            Panel_Tran.BackColor = tColor
            Label_Tran.Text = 100 & "%"
            VTrackBar1.setValue(100)
        End If

    End Sub


    Private Sub VTrackBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VTrackBar1.MouseMove
        ' Only a left-button drag that VTrackBar1 marks as scrolling updates the preview; nothing
        ' is assigned to a tool here, though getShapeAndPen() is still called.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If VTrackBar1.isScroll Then
                ' Alpha is value divided by the range; since minValue is 0 this equals value /
                ' 100, the same scale as InitTrans, so value 40 gives alpha 102 and the label 40%.
                Dim t As Integer = 255 * VTrackBar1.value / (VTrackBar1.maxValue - VTrackBar1.minValue)
                Dim tColor As Color = System.Drawing.Color.FromArgb(t, pColor)
                Panel_Tran.BackColor = tColor
                Label_Tran.Text = CInt(VTrackBar1.value / (VTrackBar1.maxValue - VTrackBar1.minValue) * 100) & "%"
                getShapeAndPen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tool's transparency is committed, and the pen rebuilt with it, only on release.
    ''' MouseMove changes only the preview swatch and label.
    ''' </summary>
    Private Sub VTrackBar1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VTrackBar1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If VTrackBar1.isScroll Then
                VTrackBar1.isScroll = False
                AssignObjTransp(VTrackBar1.value)
                getShapeAndPen()
            End If
        End If
    End Sub

    Private Sub Panel透明度_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel透明度.Paint
        ' While a drag is in progress the slider is not reloaded from the tool, which still holds
        ' the old value until MouseUp; reloading would set the slider back to it.
        If Not VTrackBar1.isScroll Then
            InitTrans()
        End If
        ' Recomputes the swatch and label from the slider's current value, so a repaint mid-drag
        ' still shows the dragged value.
        Dim t As Integer = 255 * VTrackBar1.value / (VTrackBar1.maxValue - VTrackBar1.minValue)
        Dim tColor As Color = System.Drawing.Color.FromArgb(t, pColor)
        Panel_Tran.BackColor = tColor
        Label_Tran.Text = CInt(VTrackBar1.value / (VTrackBar1.maxValue - VTrackBar1.minValue) * 100) & "%"
        getShapeAndPen()
    End Sub

#End Region

    Private Sub PictureBox保存_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox保存.MouseEnter
        PictureBox保存.BackColor = Color.LightGreen
    End Sub

    Private Sub PictureBox保存_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox保存.MouseLeave
        PictureBox保存.BackColor = Color.Transparent
    End Sub

    Private Sub PictureBox保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox保存.Click
        HidePanel()
        ' Only raises isSaveBmp when the main camera is open; no file is written in this handler.
        If isOpenMainCam = True Then
            isSaveBmp = True
        End If
    End Sub
#Region "保存图片及停止计时器"
    '保存图片

    Public Sub 存档()
        ' Invoke runs 保存绘图 on the thread that owns the form and blocks the caller until it
        ' returns, so 存档 may be called from another thread.
        Me.Invoke(New EventHandler(AddressOf 保存绘图))
    End Sub

    Public Sub 保存绘图(ByVal sender As Object, ByVal e As System.EventArgs)
        HideAllPanel()

        ' The preview gets a clone, so it stays valid after GetBmp is disposed at the end of this
        ' method.
        showimg.PictureBox1.Image = GetBmp.Clone
        showimg.Show()


        Dim imgName As String
        imgName = ""

        ' An empty SavePath is replaced by a MyIMG folder under the application directory, and
        ' that value stays for later saves. Directory.CreateDirectory does nothing when the folder
        ' already exists, so either branch may call it whatever Dir returns.
        If SavePath = "" Then
            SavePath = My.Application.Info.DirectoryPath & "\MyIMG"
            If Dir(SavePath) = "" Then
                Directory.CreateDirectory(SavePath)
            End If
        Else
            If Dir(SavePath) = "" Then
                Directory.CreateDirectory(SavePath)
            End If
        End If

        ' Names follow the current time to the second, so a save at 14:05:09 gets a name ending
        ' 140509.jpg, and two saves in the same second get the same name.
        imgName = "Pic_" & Format(Now(), "yyyyMMddHHmmss") & ".jpg"
        ' TipSavePath exposes the full path of the last saved file. A save error is shown.
        Try
            ' Backslashes are swapped for the platform separator before writing, and the file is
            ' encoded as JPEG whatever GetBmp held.
            GetBmp.Save((SavePath & "\" & imgName).Replace("\"c, IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg)
            TipSavePath = SavePath & "\" & imgName
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' While the video is frozen GetBmp is the picture the frozen view draws, so it stays.
        ' Otherwise it is unusable after this, and a new bitmap must be assigned before the next call.
        If Not isLockVideo Then GetBmp.Dispose()

    End Sub


#End Region

End Class
