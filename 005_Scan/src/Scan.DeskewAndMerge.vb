' Deskews camera frames into cropped pages, saves each page under a chosen naming scheme and file
' format, and can pair two consecutive pages into one merged image. 纠偏拍照 cuts one region (or up to
' five) from CAM1_img, rotates it by 角度 on a square canvas, and trims it to last_w × last_h. It
' then either stores the page as the first or second half of a pair, or saves and lists it
' directly. When isSFZshoot is set, a page is routed through SFZ_pro.exe by way of SFZ_in.jpg and
' SFZ_out.jpg in the application folder. The shot handlers mainly raise isGetBmp, Timer图像合并 runs
' 图像合并函数 once both halves exist, and the direction checkboxes choose vertical or horizontal
' stacking.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Math

Partial Public Class Scan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stacking direction read by 图像合并函数: 0 puts the first page above the second, and any other
    ''' value places them side by side; only the two direction checkboxes set it.
    ''' </summary>
    Private mergeDire As Byte   '0 df 1 ff
    ''' <summary>
    ''' Passed with the region index to getCutParameter before each crop, and reset to zeros at the
    ''' end of every 纠偏拍照 call.
    ''' </summary>
    Private pVal(39) As Integer   '0上边 1右边 2下边 3左边 角点8个坐标
    ''' <summary>
    ''' Crop bounds in CAM1_img pixels, read right after getCutParameter; a region is cut only when
    ''' both spans exceed 100.
    ''' </summary>
    Private x_min, x_max As Integer
    Private y_min, y_max As Integer

    ''' <summary>
    ''' Rotation in degrees, as Graphics.RotateTransform expects, applied around the centre of the
    ''' square canvas.
    ''' </summary>
    Private 角度 As Double
    ''' <summary>
    ''' Final page size, taken from the centre of the rotated canvas; when either value is 100 or
    ''' less, the rotated crop is neither trimmed nor saved.
    ''' </summary>
    Private last_w, last_h As Integer

    ''' <summary>
    ''' Timed shots counted so far; Timer连拍 disables itself when this reaches TimingShot.AllCount.
    ''' </summary>
    Friend shotCount As Integer  '连拍计数
    Private isGetBmp As Boolean  '获取图像标志
    ''' <summary>
    ''' Raised together with isGetBmp, and only when JoinInMainCam and isOpenSecCam are both true.
    ''' </summary>
    Private isJoinTakePhoto As Boolean
    Public isWiseShoot As Boolean
    ''' <summary>
    ''' When true, a page passes through SFZ_pro.exe before it is stored, and the shot handlers
    ''' force deskewing on.
    ''' </summary>
    Private isSFZshoot As Boolean

#Region "尺寸纠偏拍照处理"
    ''' <summary>
    ''' Cuts, deskews and stores pages from CAM1_img, then disposes CAM1_img, so every call needs a
    ''' fresh frame. With multi-crop on, regions 1 to 5 are tried in turn; with it off, only region
    ''' 1 is tried.
    ''' </summary>
    Private Sub 纠偏拍照()
        Dim 裁剪失败页数 As Integer = 0
        Dim 裁剪数 As Integer
        If Not Config.是否多图裁剪 Then
            裁剪数 = 1
        Else
            裁剪数 = 5
        End If

        For i As Integer = 1 To 裁剪数
            getCutParameter(pVal, i)
            ' Regions 100 pixels or narrower in either direction count as failed crops and are
            ' skipped entirely.
            If x_max - x_min > 100 And y_max - y_min > 100 Then
                Dim p_w, p_h As Integer
                p_w = Math.Abs(x_max - x_min)
                p_h = Math.Abs(y_max - y_min)
                ' Assigning the Double result of / to an Integer rounds to nearest with ties to
                ' even, so the size snaps to a multiple of 4 in either direction: 203 gives 50.75,
                ' then 51, then 204, while 202 gives 50.5, then 50, then 200.
                p_w = p_w / 4
                p_w = p_w * 4
                p_h = p_h / 4
                p_h = p_h * 4
                If p_w = 0 Then p_w += 32
                If p_h = 0 Then p_h += 32
                ' Copies the region at its snapped size, so the right and bottom edges can gain or
                ' lose up to 2 pixels against the bounds.
                Dim Bmp_1 As New Bitmap(p_w, p_h)
                Dim g1 As Graphics
                g1 = Graphics.FromImage(Bmp_1) '创建画布
                Dim R_src As Rectangle = New Rectangle(x_min, y_min, p_w, p_h)
                g1.DrawImage(CAM1_img, 0, 0, R_src, GraphicsUnit.Pixel)
                g1.Dispose()

                ' The diagonal serves as the side of a square canvas so the crop fits at any
                ' angle; a 300 × 400 crop gives l = 500.
                Dim l As Single = Sqrt(Bmp_1.Width ^ 2 + Bmp_1.Height ^ 2)

                ' Offsets that centre the final last_w × last_h window on the rotated canvas; with
                ' l = 500 and last_w = 300, the window starts at x = 100.
                Dim offset_x As Integer = (l - last_w) / 2
                Dim offset_y As Integer = (l - last_h) / 2

                Dim bmp2 As Bitmap
                bmp2 = New Bitmap(CInt(l), CInt(l))
                Dim g2 As Graphics
                g2 = Graphics.FromImage(bmp2)
                ' Top-left corner that centres the unrotated crop on the canvas: a 300 × 400 crop
                ' on 500 × 500 starts at (100, 50).
                Dim point_Start As New PointF((l - Bmp_1.Width) / 2, (l - Bmp_1.Height) / 2)
                ' Moving the origin to the centre, rotating, then moving it back makes the
                ' rotation pivot on the canvas centre instead of its top-left corner; reordering
                ' these three calls moves the pivot.
                g2.TranslateTransform(l / 2, l / 2)

                g2.RotateTransform(角度)
                g2.TranslateTransform(-l / 2, -l / 2)
                ' Clear fills the whole surface whatever the transform is, so the corners that the
                ' rotated crop does not cover stay black.
                g2.Clear(Color.Black) '清除画布，画背景色
                g2.DrawImage(Bmp_1, point_Start.X, point_Start.Y)
                g2.Dispose()

                ' Trims the rotated canvas back to last_w × last_h around its centre, cutting away
                ' most of the black corners.
                If last_w > 100 And last_h > 100 Then
                    Bmp_1.Dispose()
                    Bmp_1 = New Bitmap(last_w, last_h)
                    Dim g3 As Graphics
                    g3 = Graphics.FromImage(Bmp_1) '创建画布
                    g3.DrawImage(bmp2, 0, 0, New Rectangle(offset_x, offset_y, last_w, last_h), GraphicsUnit.Pixel)
                    g3.Dispose()

                    ' In merge mode only region 1 of a frame is used, and the page is kept for
                    ' pairing instead of being saved here.
                    If CheckBox图像合并.Checked Then
                        If i < 2 Then
                            ' takePhotoCount goes 1, 2 and is reset to 0 after the second page, so
                            ' consecutive shots pair up as first and second halves.
                            takePhotoCount += 1
                            If takePhotoCount = 1 Then
                                If isSFZshoot = True Then
                                    ' Hands the page to SFZ_pro.exe through SFZ_in.jpg, then waits
                                    ' for SFZ_out.jpg to appear.
                                    Bmp_1.Save(My.Application.Info.DirectoryPath + "\SFZ_in.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Dim path As String = My.Application.Info.DirectoryPath + "\SFZ_pro.exe"
                                    System.Diagnostics.Process.Start(path)
                                    Dim SFZ_time As Integer = 0
                                    ' Polls every 50 ms and gives up once SFZ_time passes 100,
                                    ' after about 101 waits or roughly 5 seconds; if no output
                                    ' appears, the deskewed crop is kept as is.
                                    While True
                                        If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\SFZ_out.jpg") Then
                                            Exit While
                                        End If
                                        SFZ_time += 1
                                        Thread.Sleep(50)
                                        If SFZ_time > 100 Then
                                            Exit While
                                        End If
                                    End While

                                    For Each pro As Process In Process.GetProcesses()
                                        If pro.ProcessName = "SFZ_pro" Then
                                            pro.Close()
                                            Exit For
                                        End If
                                    Next
                                    Thread.Sleep(100)
                                    ' The page is replaced only when the output file exists.
                                    If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\SFZ_out.jpg") Then
                                        Dim fs_l As System.IO.FileStream = _
                                                    New System.IO.FileStream(My.Application.Info.DirectoryPath + "\SFZ_out.jpg", _
                                                    System.IO.FileMode.Open, System.IO.FileAccess.Read)
                                        ' Copied while the stream is open; the crop it replaces is freed.
                                        Bmp_1.Dispose()
                                        Using fsBmp As Image = Image.FromStream(fs_l, False)
                                            Bmp_1 = New Bitmap(fsBmp)
                                        End Using
                                        fs_l.Flush()
                                        fs_l.Close()
                                        ' The output is deleted after reading because the shot
                                        ' handlers skip a click or tick while SFZ_out.jpg exists,
                                        ' and the next poll would otherwise find the old file at
                                        ' once.
                                        System.IO.File.Delete(My.Application.Info.DirectoryPath + "\SFZ_out.jpg")
                                    End If
                                End If
                                ' oneBmp gets its own copy, so disposing Bmp_1 at the end of the
                                ' loop leaves the stored first half intact.
                                If oneBmp IsNot Nothing Then
                                    oneBmp.Dispose()
                                End If
                                oneBmp = New Bitmap(Bmp_1.Width, Bmp_1.Height)
                                Dim g As Graphics
                                g = Graphics.FromImage(oneBmp)
                                g.DrawImage(Bmp_1, 0, 0)
                                g.Dispose()
                                ' Shows the first half in the pair window and clears the second
                                ' box while the next shot is awaited.
                                ImagesJoin.PictureBox1.BackgroundImage = oneBmp
                                ImagesJoin.Text = "CombineImage"
                                ImagesJoin.PictureBox2.BackgroundImage = Nothing
                                ' Label1 stays visible while only the first half is present, and
                                ' is hidden once the second half arrives.
                                ImagesJoin.Label1.Visible = True
                            ElseIf takePhotoCount = 2 Then
                                If isSFZshoot = True Then
                                    Bmp_1.Save(My.Application.Info.DirectoryPath + "\SFZ_in.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Dim path As String = My.Application.Info.DirectoryPath + "\SFZ_pro.exe"
                                    System.Diagnostics.Process.Start(path)
                                    Dim SFZ_time As Integer = 0
                                    While True
                                        If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\SFZ_out.jpg") Then
                                            Exit While
                                        End If
                                        SFZ_time += 1
                                        Thread.Sleep(50)
                                        If SFZ_time > 100 Then
                                            Exit While
                                        End If
                                    End While
                                    For Each pro As Process In Process.GetProcesses()
                                        If pro.ProcessName = "SFZ_pro" Then
                                            pro.Close()
                                            Exit For
                                        End If
                                    Next
                                    Thread.Sleep(100)
                                    If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\SFZ_out.jpg") Then
                                        Dim fs_l As System.IO.FileStream = _
                                                    New System.IO.FileStream(My.Application.Info.DirectoryPath + "\SFZ_out.jpg", _
                                                    System.IO.FileMode.Open, System.IO.FileAccess.Read)
                                        ' Copied while the stream is open; the crop it replaces is freed.
                                        Bmp_1.Dispose()
                                        Using fsBmp As Image = Image.FromStream(fs_l, False)
                                            Bmp_1 = New Bitmap(fsBmp)
                                        End Using
                                        fs_l.Flush()
                                        fs_l.Close()
                                        System.IO.File.Delete(My.Application.Info.DirectoryPath + "\SFZ_out.jpg")
                                    End If
                                End If
                                ' Same copy-and-show steps as the first half; the previous twoBmp
                                ' is freed before it is replaced.
                                If twoBmp IsNot Nothing Then
                                    twoBmp.Dispose()
                                End If
                                twoBmp = New Bitmap(Bmp_1.Width, Bmp_1.Height)
                                Dim g As Graphics
                                g = Graphics.FromImage(twoBmp)
                                g.DrawImage(Bmp_1, 0, 0)
                                g.Dispose()
                                ImagesJoin.PictureBox2.BackgroundImage = twoBmp
                                ImagesJoin.Label1.Visible = False
                                ImagesJoin.Text = "Combine Finish!"
                                ' The merge runs later from Timer图像合并 instead of inline, and its
                                ' handler disables the timer before merging.
                                Timer图像合并.Enabled = True
                                takePhotoCount = 0
                            End If
                        End If
                    Else

                        ' Outside merge mode, only region 1 goes through SFZ_pro.exe; regions 2 to
                        ' 5 are saved without it.
                        If isSFZshoot = True And i = 1 Then
                            Bmp_1.Save(My.Application.Info.DirectoryPath + "\SFZ_in.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                            Dim path As String = My.Application.Info.DirectoryPath + "\SFZ_pro.exe"
                            System.Diagnostics.Process.Start(path)
                            Dim SFZ_time As Integer = 0
                            While True
                                If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\SFZ_out.jpg") Then
                                    Exit While
                                End If
                                SFZ_time += 1
                                Thread.Sleep(50)
                                If SFZ_time > 100 Then
                                    Exit While
                                End If
                            End While
                            For Each pro As Process In Process.GetProcesses()
                                If pro.ProcessName = "SFZ_pro" Then
                                    pro.Close()
                                    Exit For
                                End If
                            Next
                            Thread.Sleep(100)
                            If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\SFZ_out.jpg") Then
                                ' Here the output is copied by drawing it onto a new bitmap of the
                                ' same size before the stream is closed.
                                Dim fs_l As System.IO.FileStream = _
                                            New System.IO.FileStream(My.Application.Info.DirectoryPath + "\SFZ_out.jpg", _
                                            System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite)
                                Dim fsBmp As Bitmap = Image.FromStream(fs_l, False)
                                Bmp_1 = New Bitmap(fsBmp.Width, fsBmp.Height)
                                Dim g00 As Graphics
                                g00 = Graphics.FromImage(Bmp_1)
                                g00.DrawImage(fsBmp, 0, 0)
                                g00.Dispose()
                                fs_l.Flush()
                                fs_l.Close()
                                System.IO.File.Delete(My.Application.Info.DirectoryPath + "\SFZ_out.jpg")
                            End If
                        End If
                        ' Watermarking comes after the SFZ step and before naming, so the saved
                        ' file and its thumbnail both carry it.
                        If myMainCam.isWaterMark Then
                            Bmp_1 = ConfigWaterMark(Bmp_1)
                        End If


                        Dim fs_name As String = ""
                        ' Naming mode 1 increments the shared sequence before it is used, so a
                        ' counter of 0 yields page number 1.
                        If Config.命名方式 = 1 Then
                            Config.图像序号 += 1
                            ' Pads the sequence number to 4 digits, e.g. 7 becomes "0007" and 42
                            ' becomes "0042"; 10000 and above are written in full. Values of 0 or
                            ' less leave fs_name empty, so the name ends in "_".
                            If Config.图像序号 > 0 And Config.图像序号 < 10 Then
                                fs_name = "000" & Config.图像序号
                            End If
                            If Config.图像序号 >= 10 And Config.图像序号 < 100 Then
                                fs_name = "00" & Config.图像序号
                            End If
                            If Config.图像序号 >= 100 And Config.图像序号 < 1000 Then
                                fs_name = "0" & Config.图像序号
                            End If
                            If Config.图像序号 >= 1000 Then
                                fs_name = Config.图像序号
                            End If
                        End If
                        Dim file_path As String = ""
                        Dim 文件名称 As String = "" '命名规则
                        ' Mode 1 gives 命名规则 followed by _ and the padded number, mode 2 a
                        ' timestamp to the second, and mode 3 barcode text. Any other mode leaves
                        ' the name empty, so the file is named by its extension alone.
                        If Config.命名方式 = 1 Then
                            文件名称 = Config.命名规则 & "_" & fs_name
                        ElseIf Config.命名方式 = 2 Then
                            文件名称 = Format(Now, "yyyyMMddHHmmss")
                        ElseIf Config.命名方式 = 3 Then
                            Dim arr As New ArrayList

                            ' Scans the whole camera frame for barcodes, not the cropped page.
                            BarcodeImaging.FullScanPage(arr, CAM1_img, iScans)
                            If arr.Count > 0 Then '获取到条码
                                ' All codes found are joined with no separator, and characters
                                ' invalid in file names then become underscores.
                                For Each item In arr '可能会超过一个条码
                                    文件名称 += item
                                Next
                                文件名称 = ToFileNamePart(文件名称)
                                ' Repeated codes get a counter suffix: the same code three times
                                ' in a row gives CODE, CODE_1, CODE_2, and a different code resets
                                ' the counter to 0.
                                If 文件名称 <> BarString Then
                                    BarString = 文件名称
                                    BarCount = 0 '重新计数
                                Else
                                    '加加起来
                                    BarCount += 1
                                    fs_name = BarCount
                                    文件名称 += "_" & fs_name
                                End If
                            Else
                                '采用时间来命名
                                文件名称 = Format(Now, "yyyyMMddHHmmss")
                            End If
                        End If
                        Dim houzui As String
                        ' Combo index mapping: 0 bmp, 1 jpg, 2 tif, 3 pdf, 4 png, 5 gif. Any other
                        ' index saves no file and lists nothing.
                        If ComboBox文件类型.SelectedIndex = 1 Then
                            houzui = ".jpg"
                            文件名称 += houzui
                            file_path = TextBox文件目录.Text & "\" & 文件名称
                            ' 设置jpg的压缩 
                            Dim ImgCodeInfo As System.Drawing.Imaging.ImageCodecInfo
                            ' Quality comes from Config.图像质量 and is passed to the encoder as its
                            ' Quality parameter.
                            Dim Params As New System.Drawing.Imaging.EncoderParameters
                            Params.Param(0) = New System.Drawing.Imaging.EncoderParameter( _
                                        System.Drawing.Imaging.Encoder.Quality, Config.图像质量)
                            Dim arrImageEncoders As System.Drawing.Imaging.ImageCodecInfo()
                            arrImageEncoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
                            ImgCodeInfo = Nothing
                            ' Checks every installed encoder for the JPEG MIME type; if several
                            ' match, the last one wins.
                            For Each tmpImgCodec As System.Drawing.Imaging.ImageCodecInfo In arrImageEncoders
                                If tmpImgCodec.MimeType = "image/jpeg" Then
                                    ImgCodeInfo = tmpImgCodec
                                End If
                            Next
                            If file_path <> "" Or ImgCodeInfo IsNot Nothing Then
                                Try
                                    ' Backslashes are swapped for the platform separator before
                                    ' saving, and a failed save clears file_path so the page is
                                    ' neither listed nor printed.
                                    Bmp_1.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImgCodeInfo, Params)
                                Catch ex As Exception
                                    file_path = ""
                                End Try
                            End If
                        ElseIf ComboBox文件类型.SelectedIndex = 0 Then
                            houzui = ".bmp"
                            文件名称 += houzui
                            file_path = TextBox文件目录.Text & "\" & 文件名称
                            ' A failed save clears file_path, so nothing is listed or printed.
                            Try
                                Bmp_1.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Bmp)
                            Catch ex As Exception
                                file_path = ""
                            End Try
                        ElseIf ComboBox文件类型.SelectedIndex = 2 Then
                            houzui = ".tif"
                            文件名称 += houzui
                            file_path = TextBox文件目录.Text & "\" & 文件名称
                            Try
                                Bmp_1.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Tiff)
                            Catch ex As Exception
                                file_path = ""
                            End Try
                        ElseIf ComboBox文件类型.SelectedIndex = 3 Then
                            houzui = ".pdf"
                            文件名称 += houzui
                            file_path = TextBox文件目录.Text & "\" & 文件名称
                            导出PDF函数(file_path, Bmp_1)
                        ElseIf ComboBox文件类型.SelectedIndex = 4 Then
                            houzui = ".png"
                            文件名称 += houzui
                            file_path = TextBox文件目录.Text & "\" & 文件名称
                            Try
                                Bmp_1.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Png)
                            Catch ex As Exception
                                file_path = ""
                            End Try

                        ElseIf ComboBox文件类型.SelectedIndex = 5 Then
                            houzui = ".gif"
                            文件名称 += houzui
                            file_path = TextBox文件目录.Text & "\" & 文件名称
                            Try
                                Bmp_1.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Gif)
                            Catch ex As Exception
                                file_path = ""
                            End Try
                        End If

                        ' Exit Try skips the thumbnail when no file was saved, and any error while
                        ' adding the thumbnail is swallowed so the loop over regions goes on.
                        Try
                            If file_path = "" Then Exit Try
                            Dim newBmp_1 As Bitmap = GenThumbnail(Bmp_1)
                            ImageList1.Images.Add(newBmp_1)
                            ' The image index given is the old item count, which points at the
                            ' thumbnail just added while ListView1 and ImageList1 grow in step.
                            ListView1.Items.Add(文件名称, ListView1.Items.Count)
                            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
                        Catch ex As Exception
                        End Try
                        '拷贝到内存以供打印
                        If isCopy = True Then
                            printpath = file_path
                            If file_path <> "" Then CopyToPrint(file_path)
                            isCopy = False
                        End If
                    End If
                    ' Both working bitmaps are freed for each region that reaches this point.
                    Bmp_1.Dispose()
                    bmp2.Dispose()
                End If
            Else
                裁剪失败页数 += 1
            End If
        Next
        ' Only reachable in multi-crop mode, where all five regions failed; single-crop mode can
        ' count at most one failure.
        If 裁剪失败页数 = 5 Then
            followUpPro()
        End If
        ' Zeroing pVal keeps one capture's values from carrying into the next.
        For i As Integer = 0 To 39
            pVal(i) = Nothing
        Next
        ' The frame is disposed here, so CAM1_img must be replaced before 纠偏拍照 runs again.
        CAM1_img.Dispose()
    End Sub

    Private Sub Button主头拍照_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button主头拍照.Click
        If JoinInMainCam Then
            SuitableSize()
        End If
        ' In SFZ mode a leftover SFZ_out.jpg makes the click do nothing; otherwise deskewing is
        ' forced on in both Config and the checkbox.
        If isSFZshoot Then
            If Not System.IO.File.Exists(My.Application.Info.DirectoryPath + "\SFZ_out.jpg") Then
                Config.是否纠偏 = True
                If Not CheckBox自动纠偏.Checked Then
                    CheckBox自动纠偏.Checked = True
                End If
            Else
                Exit Sub
            End If
        End If
        ' Wise-shoot mode leaves both flags untouched.
        If Not isWiseShoot Then
            If JoinInMainCam And isOpenSecCam Then '合并到主头
                isJoinTakePhoto = True
            End If
            isGetBmp = True
        End If
    End Sub

#End Region
#Region "连拍"
    ''' <summary>
    ''' Same flag handling as the main shot button, but with no SuitableSize call and no check for a
    ''' leftover SFZ_out.jpg.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        If isSFZshoot Then
            Config.是否纠偏 = True
            If Not CheckBox自动纠偏.Checked Then
                CheckBox自动纠偏.Checked = True
            End If
        End If
        If Not isWiseShoot Then
            If JoinInMainCam And isOpenSecCam Then '合并到主头
                isJoinTakePhoto = True
            End If
            isGetBmp = True
        End If
    End Sub
    ''' <summary>
    ''' Opens the timed-shot window and disables controls; nothing happens in wise-shoot mode.
    ''' </summary>
    Private Sub Button定时连拍_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button定时连拍.Click
        If Not isWiseShoot Then
            TimingShot.Show()
            control_disable()
        End If
    End Sub
    ''' <summary>
    ''' Each tick raises isGetBmp until AllCount shots are counted; with AllCount = 3, ticks one to
    ''' three each request a frame and the third disables the timer.
    ''' </summary>
    Private Sub Timer连拍_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer连拍.Tick
        If shotCount < TimingShot.AllCount Then

            ' A leftover SFZ_out.jpg skips the tick without counting it, so the shot total is
            ' reached on a later tick.
            If isSFZshoot Then
                If Not System.IO.File.Exists(My.Application.Info.DirectoryPath + "\SFZ_out.jpg") Then
                    Config.是否纠偏 = True
                    If Not CheckBox自动纠偏.Checked Then
                        CheckBox自动纠偏.Checked = True
                    End If
                Else
                    Exit Sub
                End If
            End If

            isGetBmp = True
            shotCount += 1
            TimingShot.Label4.Text = shotCount
            If TimingShot.Label4.Visible = False Then
                TimingShot.Label4.Visible = True
            End If
            If shotCount >= TimingShot.AllCount Then
                Timer连拍.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Acts as a one-shot timer, running one merge for each completed pair; it stops before the
    ''' merge, so a save that throws does not run the merge again on every tick.
    ''' </summary>
    Private Sub Timer图像合并_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer图像合并.Tick
        Timer图像合并.Enabled = False
        图像合并函数()
    End Sub

    ''' <summary>
    ''' Turning the merge on shows the pair window; either way the pair starts again.
    ''' </summary>
    Private Sub CheckBox图像合并_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox图像合并.CheckedChanged
        takePhotoCount = 0
        If CheckBox图像合并.Checked Then
            ImagesJoin.Show()
        ElseIf ImagesJoin.Visible Then
            ImagesJoin.Hide()
        End If
    End Sub

    ''' <summary>
    ''' The two direction boxes behave like radio buttons, since checking one unchecks the other;
    ''' unchecking a box on its own leaves mergeDire unchanged.
    ''' </summary>
    Private Sub CheckBox垂直_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox垂直.CheckedChanged
        If CheckBox垂直.Checked Then
            mergeDire = 0
            CheckBox水平.Checked = False
        End If
    End Sub

    Private Sub CheckBox水平_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox水平.CheckedChanged
        If CheckBox水平.Checked Then
            mergeDire = 1
            CheckBox垂直.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Joins oneBmp and twoBmp into one image, saves it under the same naming and format rules as
    ''' single pages, and lists its thumbnail. Both halves must already be set; they are not freed
    ''' here, so the next pair replaces them.
    ''' </summary>
    Public Sub 图像合并函数()
        Dim combineImage As Bitmap '合并完的图像
        ' Vertical stacking takes the wider page's width and the summed height, and centres the
        ' narrower page horizontally: 400 × 300 over 600 × 500 gives 600 × 800, with the first
        ' page at x = 100.
        If mergeDire = 0 Then
            If oneBmp.Width < twoBmp.Width Then
                combineImage = New Bitmap(twoBmp.Width, oneBmp.Height + twoBmp.Height)
                Dim g1 As Graphics
                g1 = Graphics.FromImage(combineImage) '创建画布
                ' The white fill shows in the margins beside the narrower page.
                g1.Clear(Color.White)
                g1.DrawImage(oneBmp, (twoBmp.Width - oneBmp.Width) \ 2, 0)
                g1.DrawImage(twoBmp, 0, oneBmp.Height)
                g1.Dispose()
            Else
                combineImage = New Bitmap(oneBmp.Width, oneBmp.Height + twoBmp.Height)
                Dim g1 As Graphics
                g1 = Graphics.FromImage(combineImage) '创建画布
                g1.Clear(Color.White)
                g1.DrawImage(oneBmp, 0, 0)
                g1.DrawImage(twoBmp, (oneBmp.Width - twoBmp.Width) \ 2, oneBmp.Height)
                g1.Dispose()
            End If
        Else
            ' Horizontal placement takes the summed width and the taller page's height, and
            ' centres the shorter page; \ is integer division, so a gap of 201 puts the page at
            ' 100 with 101 left below.
            If oneBmp.Height < twoBmp.Height Then
                combineImage = New Bitmap(oneBmp.Width + twoBmp.Width, twoBmp.Height)
                Dim g1 As Graphics
                g1 = Graphics.FromImage(combineImage) '创建画布
                g1.Clear(Color.White)
                g1.DrawImage(oneBmp, 0, (twoBmp.Height - oneBmp.Height) \ 2)
                g1.DrawImage(twoBmp, oneBmp.Width, 0)
                g1.Dispose()
            Else
                combineImage = New Bitmap(oneBmp.Width + twoBmp.Width, oneBmp.Height)
                Dim g1 As Graphics
                g1 = Graphics.FromImage(combineImage) '创建画布
                g1.Clear(Color.White)
                g1.DrawImage(oneBmp, 0, 0)
                g1.DrawImage(twoBmp, oneBmp.Width, (oneBmp.Height - twoBmp.Height) \ 2)
                g1.Dispose()
            End If
        End If

        ' The watermark goes on the merged image, not on each half.
        If myMainCam.isWaterMark Then
            combineImage = ConfigWaterMark(combineImage)
        End If


        Dim fs_name As String = ""
        If Config.命名方式 = 1 Then
            ' Uses the same shared sequence counter as single pages, so merged and single files
            ' draw from one numbering.
            Config.图像序号 += 1
            If Config.图像序号 > 0 And Config.图像序号 < 10 Then
                fs_name = "000" & Config.图像序号
            End If
            If Config.图像序号 >= 10 And Config.图像序号 < 100 Then
                fs_name = "00" & Config.图像序号
            End If
            If Config.图像序号 >= 100 And Config.图像序号 < 1000 Then
                fs_name = "0" & Config.图像序号
            End If
            If Config.图像序号 >= 1000 Then
                fs_name = Config.图像序号
            End If
        End If
        Dim file_path As String = ""
        Dim 文件名称 As String = "" '命名规则
        If Config.命名方式 = 1 Then
            文件名称 = Config.命名规则 & "_" & fs_name
        ElseIf Config.命名方式 = 2 Then
            文件名称 = Format(Now, "yyyyMMddHHmmss")
        ElseIf Config.命名方式 = 3 Then
            Dim arr As New ArrayList

            ' The second shot of the pair: the frame it came from is freed once that shot is taken.
            BarcodeImaging.FullScanPage(arr, twoBmp, iScans)
            If arr.Count > 0 Then '获取到条码
                For Each item In arr '可能会超过一个条码
                    文件名称 += item
                Next
                文件名称 = ToFileNamePart(文件名称)
                If 文件名称 <> BarString Then
                    BarString = 文件名称
                    BarCount = 0 '重新计数
                Else
                    '加加起来
                    BarCount += 1
                    fs_name = BarCount
                    文件名称 += "_" & fs_name
                End If
            Else
                '采用时间来命名
                文件名称 = Format(Now, "yyyyMMddHHmmss")
            End If
        End If
        Dim houzui As String
        ' The format mapping, JPEG quality and failure handling match the single-page save in
        ' 纠偏拍照.
        If ComboBox文件类型.SelectedIndex = 1 Then
            houzui = ".jpg"
            文件名称 += houzui
            file_path = TextBox文件目录.Text & "\" & 文件名称
            ' 设置jpg的压缩 
            Dim ImgCodeInfo As System.Drawing.Imaging.ImageCodecInfo
            Dim Params As New System.Drawing.Imaging.EncoderParameters
            Params.Param(0) = New System.Drawing.Imaging.EncoderParameter( _
                        System.Drawing.Imaging.Encoder.Quality, Config.图像质量)
            Dim arrImageEncoders As System.Drawing.Imaging.ImageCodecInfo()
            arrImageEncoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            ImgCodeInfo = Nothing
            For Each tmpImgCodec As System.Drawing.Imaging.ImageCodecInfo In arrImageEncoders
                If tmpImgCodec.MimeType = "image/jpeg" Then
                    ImgCodeInfo = tmpImgCodec
                End If
            Next
            If file_path <> "" Or ImgCodeInfo IsNot Nothing Then
                Try
                    combineImage.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImgCodeInfo, Params)
                Catch ex As Exception
                    file_path = ""
                End Try
            End If
        ElseIf ComboBox文件类型.SelectedIndex = 0 Then
            houzui = ".bmp"
            文件名称 += houzui
            file_path = TextBox文件目录.Text & "\" & 文件名称
            ' A failed save clears file_path, so nothing is listed, as for single pages.
            Try
                combineImage.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Bmp)
            Catch ex As Exception
                file_path = ""
            End Try
        ElseIf ComboBox文件类型.SelectedIndex = 2 Then
            houzui = ".tif"
            文件名称 += houzui
            file_path = TextBox文件目录.Text & "\" & 文件名称
            Try
                combineImage.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Tiff)
            Catch ex As Exception
                file_path = ""
            End Try
        ElseIf ComboBox文件类型.SelectedIndex = 3 Then
            houzui = ".pdf"
            文件名称 += houzui
            file_path = TextBox文件目录.Text & "\" & 文件名称
            导出PDF函数(file_path, combineImage)
        ElseIf ComboBox文件类型.SelectedIndex = 4 Then
            houzui = ".png"
            文件名称 += houzui
            file_path = TextBox文件目录.Text & "\" & 文件名称
            Try
                combineImage.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Png)
            Catch ex As Exception
                file_path = ""
            End Try
        ElseIf ComboBox文件类型.SelectedIndex = 5 Then
            houzui = ".gif"
            文件名称 += houzui
            file_path = TextBox文件目录.Text & "\" & 文件名称
            Try
                combineImage.Save(file_path.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Gif)
            Catch ex As Exception
                file_path = ""
            End Try
        End If

        ' The thumbnail is added only when a file path remains, and errors here are swallowed.
        Try
            If file_path = "" Then Exit Try
            Dim newBmp_1 As Bitmap = GenThumbnail(combineImage)
            ImageList1.Images.Add(newBmp_1)
            ListView1.Items.Add(文件名称, ListView1.Items.Count)
            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
        Catch ex As Exception
        End Try

        ' Only the merged image is freed here; oneBmp and twoBmp stay until the next pair replaces
        ' them.
        combineImage.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces each character listed by Path.GetInvalidFileNameChars with an underscore and keeps
    ''' the length, so on Windows "A/B:C" becomes "A_B_C"; an empty string stays empty.
    ''' </summary>
    Private Shared Function ToFileNamePart(ByVal text As String) As String
        Dim chars As Char() = text.ToCharArray()
        Dim invalid As Char() = Path.GetInvalidFileNameChars()
        For k As Integer = 0 To chars.Length - 1
            If Array.IndexOf(invalid, chars(k)) >= 0 Then chars(k) = "_"c
        Next
        Return New String(chars)
    End Function
#End Region
End Class
