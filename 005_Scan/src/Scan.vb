' Receives frames from two camera devices, shows a frame-rate readout, makes thumbnails and
' exports a bitmap to PDF. Each device callback rotates its frame into its own buffer by the
' current angle, clears its busy flag and queues processing on the UI thread. While the flag is
' False, later frames are dropped. GenThumbnail letterboxes an image into a 100x75 canvas. 导出PDF函数
' writes the bitmap to a temporary JPEG, passes NUL-terminated gb2312 paths to the pdf_ routines
' in the order init, add page, save, then deletes the JPEG.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.IO
Imports Scan.CameraOpration
Imports System.Security.Permissions
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class Scan
    Inherits System.Windows.Forms.Form

    Friend WithEvents TimerClose As System.Windows.Forms.Timer
    Friend WithEvents Button连拍 As System.Windows.Forms.Button
    Friend WithEvents Timer智能连拍 As System.Windows.Forms.Timer
    Friend WithEvents RadioButton多图 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton单图 As System.Windows.Forms.RadioButton
    Friend WithEvents Timer图像合并 As System.Windows.Forms.Timer
    Friend WithEvents Timer2切换 As System.Windows.Forms.Timer
    Friend WithEvents Timer3切换 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TrackBar图像质量 As System.Windows.Forms.TrackBar
    Friend WithEvents Label图像质量 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ButtonPDF As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton缩放 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton原比例 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Button打印 As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents ButtonTIF As System.Windows.Forms.Button
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button默认 As System.Windows.Forms.Button
    Friend WithEvents CheckBox自动曝光 As System.Windows.Forms.CheckBox
    Friend WithEvents Label曝光 As System.Windows.Forms.Label
    Friend WithEvents Label亮度 As System.Windows.Forms.Label
    Friend WithEvents TrackBar曝光 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar亮度 As System.Windows.Forms.TrackBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox颜色格式 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox文件类型 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox副头分辨率 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox副摄像头 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox保留素材 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Button副头设置 As System.Windows.Forms.Button
    Friend WithEvents Button副头拍照 As System.Windows.Forms.Button
    Friend WithEvents CheckBox与主画合并 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox打开副摄像头 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripButton适合大小 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents psd As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents sbProgress As System.Windows.Forms.StatusBarPanel

    ''' <summary>
    ''' Frame counter; Timer3_Tick subtracts temcount from it to get the frames counted since its
    ''' previous tick.
    ''' </summary>
    Dim framecount As Integer
    Dim temcount As Integer

    ''' <summary>
    ''' The delegates handed to previewDeviceA/B stay referenced here as long as the device may
    ''' call them.
    ''' </summary>
    Private callback As CamCallFunc
    Private callback2 As CamCallFunc
    ''' <summary>
    ''' Destination buffer that callback_do rotates main-device frames into and that 主头数据处理 hands to
    ''' 主头处理.
    ''' </summary>
    Private bufo As IntPtr
    ''' <summary>
    ''' Same role as bufo for the second device, filled by callback_do2 and read by 副头数据处理.
    ''' </summary>
    Private bufo2 As IntPtr
    Private mySecCam As secondCam
    Private ImgWidth As Integer
    Private ImgHeight As Integer
    Private 放大倍数 As Integer
    Private framePtr As IntPtr
    Private bm As Bitmap
    Private S_bm As Bitmap
    Private bm_All As Bitmap
    Private gr_All As Graphics
    Private 上次坐标 As Point
    Private sImgWidth() As Integer
    Private sImgHeight() As Integer
    Private secBuf() As Byte
    Private iscomboboxchang2 As Boolean
    Private isChangeMainCam As Boolean
    Private isChangePix As Boolean
    Private pSelecteIndex As Integer
    Private pIsDown As Boolean
    Private Lx, Ly As Integer
    Private isGetSecBmp As Boolean
    Private isPrintScale As Boolean = True
    Private isCopytoprint As Boolean
    ' Pages of the current print job of selected files already printed.
    Private printItem As Integer
    ' A thumbnail's name is being edited (重命名).
    Private isRenaming As Boolean

    '纠偏
    Private 裁边间隔 As Integer
    ''' <summary>
    ''' An upper bound of 39 gives 40 integers, as with return_val2.
    ''' </summary>
    Private return_val(39) As Integer
    Private return_val2(39) As Integer
    ''' <summary>
    ''' An upper bound of 7 gives 8 integers.
    ''' </summary>
    Private wiseShootCorners(7) As Integer
    Private jiupian_buf_tmp() As Byte

    '智能连拍
    Public startWiseShoot As Boolean
    Public xcValue As Integer = 10
    Public RangeValue As Integer = 80
    Private wisecount As Integer
    Private isljb As Boolean
    Private vsBuf() As Byte

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' The difference counts frames since the last tick; it equals frames per second only when
        ' the tick interval is one second.
        Me.Text = "Ralretra Scan  帧率：" + CStr(framecount - temcount) + "fps"
        ' Snapshot the counter so the next tick measures only frames that arrive after this one.
        temcount = framecount
    End Sub

    '-------------------定时器增加帧率


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    ''' <summary>
    ''' Called with a frame pointer and its width and height; frames arriving while goflag is False
    ''' are ignored entirely.
    ''' </summary>
    Sub callback_do(ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer)
        If goflag Then

            ' Only 0, 90, 180 and 270 select a rotation routine. For any other angle nothing
            ' writes bufo, yet the flag is still cleared and the handler still queued, so 主头处理
            ' gets whatever bufo held before.
            If 翻转角度 = 0 Then
                rora0(ptr, ww, hh, bufo)
            End If
            If 翻转角度 = 90 Then
                rora90(ptr, ww, hh, bufo)
            End If
            If 翻转角度 = 180 Then
                rora180(ptr, ww, hh, bufo)
            End If
            If 翻转角度 = 270 Then
                rora270(ptr, ww, hh, bufo)
            End If
            ' BeginInvoke queues the work on the form's UI thread and returns without waiting.
            ' goflag stays False until that handler has used bufo, so no later frame overwrites it.
            goflag = False
            Me.BeginInvoke(New EventHandler(AddressOf 主头数据处理))
        End If
    End Sub
    '------------------回调函数1
    Sub 主头数据处理(ByVal sender As System.Object, ByVal e As System.EventArgs)
        主头处理(bufo, 0)
    End Sub
    '------------------回调函数1
    Sub callback_do2(ByVal ptr2 As IntPtr, ByVal ww As Integer, ByVal hh As Integer)
        ' Mirrors callback_do for the second device, but reads the angle from rora and uses
        ' goflag2 and bufo2.
        If goflag2 = True Then

            If rora = 0 Then
                rora0(ptr2, ww, hh, bufo2)
            End If
            If rora = 90 Then
                rora90(ptr2, ww, hh, bufo2)
            End If
            If rora = 180 Then
                rora180(ptr2, ww, hh, bufo2)
            End If
            If rora = 270 Then
                rora270(ptr2, ww, hh, bufo2)
            End If
            ' Cleared for the same reason as goflag: bufo2 must not be overwritten before 副头数据处理
            ' has consumed it.
            goflag2 = False
            Me.BeginInvoke(New EventHandler(AddressOf 副头数据处理))
        End If
    End Sub
    '------------------回调函数2
    Sub 副头数据处理(ByVal sender As System.Object, ByVal e As System.EventArgs)
        副头处理(bufo2, 0)
    End Sub

    '----------------------生成缩略图
    Private Function GenThumbnail(ByVal bmp As Bitmap) As Bitmap
        Dim oldBitmap As Bitmap
        Dim newBitmap As Bitmap
        Dim graphic As Graphics
        Dim oldWidth As Integer
        Dim oldHeight As Integer
        ' Default target box of 100x75, a 4:3 shape.
        Dim newWidth As Integer = 100
        Dim newHeight As Integer = 75
        Dim sx As Integer = 0
        Dim sy As Integer = 0
        oldBitmap = bmp
        oldWidth = oldBitmap.Width
        oldHeight = oldBitmap.Height
        'x图片 大小100*75
        If oldWidth < 100 And oldHeight < 75 Then
            newWidth = oldWidth
            newHeight = oldHeight
        Else
            ' / yields Double, so this compares true aspect ratios with 4:3. For 640x480, 1.333 is
            ' not less, so the else branch gives width 100 and height 100*0.75 = 75.
            If (oldWidth / oldHeight) < (100 / 75) Then
                newHeight = 75
                ' Taller than 4:3: height is fixed at 75 and width is scaled. For 300x400, 75*0.75
                ' = 56.25, and assigning to Integer rounds it to 56.
                newWidth = 75 * (oldWidth / oldHeight)
            Else
                newWidth = 100
                newHeight = 100 * (oldHeight / oldWidth)
            End If
        End If
        ' Centering offsets inside the 100x75 canvas. Width 56 gives sx = (100-56)/2 = 22 and sy =
        ' 0. A half value such as 22.5 is rounded on assignment.
        sy = (75 - newHeight) / 2
        sx = (100 - newWidth) / 2
        ' The canvas is always 100x75 whatever the scaled size, so every thumbnail has the same
        ' dimensions.
        newBitmap = New Bitmap(100, 75)
        graphic = Graphics.FromImage(newBitmap)
        '创建一个画布 来画图
        graphic.Clear(Color.Transparent)
        '画布颜色
        graphic.InterpolationMode = InterpolationMode.HighQualityBicubic
        graphic.SmoothingMode = SmoothingMode.HighQuality
        ' Maps the whole source image into the centered target rectangle, scaling it with bicubic
        ' interpolation.
        graphic.DrawImage(oldBitmap, New Rectangle(sx, sy, newWidth, newHeight), _
        New Rectangle(0, 0, oldWidth, oldHeight), GraphicsUnit.Pixel)

        ' Only the Graphics is released. The caller owns the returned bitmap, and the source
        ' bitmap is left untouched.
        graphic.Dispose()
        Return newBitmap
    End Function
    ' 将原图片转换为缩略图
    '-----------------------
    ''生成PDF
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> _
    Private Sub 导出PDF函数(ByVal savePdfPath As String, ByVal xbm As Bitmap)
        Dim tem As String
        ' Fixed file name in the application folder, overwritten on each export and removed once
        ' the PDF is saved.
        tem = My.Application.Info.DirectoryPath + "\tempxx.jpg"
        ' The PDF routines are used in order: init starts a document, addPage appends the JPEG,
        ' save writes it out.
        pdf_init()
        ' Converts backslashes to the platform separator; on Windows the path is unchanged.
        xbm.Save(tem.Replace("\"c, IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg)
        ' The native routine takes a byte string, so the path is encoded as gb2312 and a trailing
        ' NUL is appended as its terminator.
        Dim pageBytes As Byte() = System.Text.Encoding.GetEncoding("gb2312").GetBytes(tem & ChrW(0))
        pdf_addPage(pageBytes)
        Dim bytebuff As Byte() = System.Text.Encoding.GetEncoding("gb2312").GetBytes(savePdfPath & ChrW(0))
        ' The output path is passed with the same gb2312 encoding and NUL terminator as the page
        ' path.
        pdf_save(bytebuff)
        ' Runs only after a successful save; if an earlier step throws, the temporary JPEG stays
        ' on disk.
        System.IO.File.Delete(tem)
    End Sub

End Class
