' Captures still images for the Scan form: AreaTakePhoto saves a cropped region of the current
' frame, and 拍照 captures the full frame, optionally pasting the second camera's image onto it,
' before passing it to followUpPro or 纠偏拍照. The colour modes run the native routines on the raw
' frame buffers mainBuf or insertBuf and then build a bitmap from the same buffer through getptr
' and FrameBitmap, so these buffers must hold the current frame beforehand and are changed by the
' capture. Merge mode alternates between two slots through takePhotoCount. The save path builds a
' name from a counter, a timestamp or decoded barcodes, writes the chosen file type, adds a
' thumbnail to ListView1, and can hand the path to CopyToPrint once.
Imports BarcodeImaging
Imports System.Runtime.InteropServices
Imports System
Imports System.IO.Ports
Imports System.Resources
Imports System.Threading
Partial Public Class Scan
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Every call here first runs toGray on the same buffer and passes the value otsu returns as
    ''' val.
    ''' </summary>
    Declare Function toBlackWhite Lib "ToBlankWhite.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal val As Integer) As Integer
    Declare Function toGray Lib "ToBlankWhite.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer) As Integer
    ''' <summary>
    ''' The pointer returned for a frame buffer is passed straight to FrameBitmap together with the
    ''' buffer's width and height.
    ''' </summary>
    Declare Function getptr Lib "ToBlankWhite.dll" (ByVal status() As Byte) As IntPtr
    ''' <summary>
    ''' Each call in this file passes the whole frame as the region, with x0 = y0 = 0, dx = width
    ''' and dy = height.
    ''' </summary>
    Declare Function otsu Lib "ToBlankWhite.dll" (ByVal buf1() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal x0 As Integer, ByVal y0 As Integer, ByVal dx As Integer, ByVal dy As Integer) As Integer
    Dim CAM1_img As Bitmap
    ''' <summary>
    ''' Merge-mode shot counter: 1 fills oneBmp, and 2 fills twoBmp, starts Timer图像合并 and resets the
    ''' counter to 0, so the third shot starts a new pair.
    ''' </summary>
    Dim takePhotoCount As Integer

    Dim oneBmp As Bitmap
    Dim twoBmp As Bitmap

    ''' <summary>
    ''' BarString is the last barcode-derived name and BarCount counts how often it has repeated in
    ''' a row, which gives suffixes _1, _2 and so on to repeated names.
    ''' </summary>
    Dim BarString As String
    Dim BarCount As Integer


    Dim secIMG As Bitmap
    ''' <summary>
    ''' Selects the fixed size of insertBuf in 拍照: 0 or 2 means 3672 × 2856, and 1 or 3 means 2856 ×
    ''' 3672.
    ''' </summary>
    Dim RoateCount As Integer

    ''' <summary>
    ''' 图片起始X and 图片起始Y are read only when the second camera image is pasted; a negative value
    ''' shifts the paste position back by its magnitude.
    ''' </summary>
    Dim 图片起始X As Integer
    Dim 图片起始Y As Integer
    Dim 图片宽度 As Integer
    Dim 图片高度 As Integer
    Dim GetBmp As Bitmap
    ''' <summary>
    ''' Stored as x0, y0, x1, y1 in any order; AreaTakePhoto normalises a copy of them.
    ''' </summary>
    Dim cropCorners(3) As Integer
    Dim iScans As Integer
    ''' <summary>
    ''' The native routines rewrite these buffers, so after a grey or black-and-white capture they
    ''' no longer hold the original colour frame.
    ''' </summary>
    Dim mainBuf() As Byte
    Dim insertBuf() As Byte
    ''' <summary>
    ''' One-shot flag: the next successful or failed save copies its path into printpath, passes a
    ''' non-empty path to CopyToPrint, and clears the flag.
    ''' </summary>
    Dim isCopy As Boolean
    Dim printpath As String


    ''' <summary>
    ''' Takes a shot of the area whose two corners are held in cropCorners(0..3) as x0, y0, x1, y1 in frame
    ''' pixels. It then converts the color, crops, adds a watermark, and either saves the crop or
    ''' feeds it to the merge pair.
    ''' </summary>
    Private Sub AreaTakePhoto()


        ' The corners are copied so that swapping and widening them below leave cropCorners
        ' unchanged for the next call.
        Dim area(3) As Integer


        area(0) = Me.cropCorners(0)
        area(1) = Me.cropCorners(1)
        area(2) = Me.cropCorners(2)
        area(3) = Me.cropCorners(3)
        Dim left As Integer
        Dim top As Integer
        Dim tempInt As Integer
        Dim cropwidth As Integer
        Dim cropheight As Integer

        ' Swapping the corners lets the area be dragged in any direction. If the corners coincide,
        ' the span becomes 32 px. For example, cropCorners = (300, 50, 100, 250) gives left 100, top 50,
        ' and a size of 200 × 200.
        If area(2) < area(0) Then
            tempInt = area(0)
            area(0) = area(2)
            area(2) = tempInt
        ElseIf area(2) = area(0) Then
            area(2) = area(0) + 32
        End If
        If area(3) < area(1) Then
            tempInt = area(1)
            area(1) = area(3)
            area(3) = tempInt
        ElseIf area(3) = area(1) Then
            area(3) = area(1) + 32
        End If
        left = area(0)
        top = area(1)

        cropwidth = area(2) - area(0)
        cropheight = area(3) - area(1)

        ' Width and height are rounded down to multiples of 4, so 203 × 118 becomes 200 × 116.
        cropwidth = cropwidth \ 4
        cropwidth = cropwidth * 4

        cropheight = cropheight \ 4
        cropheight = cropheight * 4

        ' A span of 1 to 3 px rounds to 0 and is replaced with 64; coinciding corners never get
        ' here because they were already widened to 32.
        If cropwidth = 0 Then cropwidth = 64
        If cropheight = 0 Then cropheight = 64

        ' CAM1_img refers to the GetBmp frame itself for colour index 0, and for indexes 1 and 2
        ' it is replaced by a new bitmap built from the converted mainBuf.
        Me.CAM1_img = Me.GetBmp

        ' Index 1 converts mainBuf to grey in place, and index 2 converts it to grey, computes a
        ' threshold over the whole frame with otsu and applies that threshold.
        If Me.ComboBox颜色格式.SelectedIndex = 1 Then
            toGray(Me.mainBuf, Me.图片宽度, Me.图片高度)
            ' FrameBitmap copies the pixels at the pointer getptr returns (stride width × 3), so
            ' CAM1_img is separate from mainBuf.
            Dim grayImg As Bitmap = FrameBitmap(Me.图片宽度, Me.图片高度, getptr(Me.mainBuf))
            Me.CAM1_img = New Bitmap(grayImg.Width, grayImg.Height)
            Dim g As Graphics = Graphics.FromImage(Me.CAM1_img)
            g.DrawImage(grayImg, 0, 0)
            g.Dispose()
        ElseIf Me.ComboBox颜色格式.SelectedIndex = 2 Then
            toGray(Me.mainBuf, Me.图片宽度, Me.图片高度)
            Dim xb As Integer = otsu(Me.mainBuf, Me.图片宽度, Me.图片高度, 0, 0, Me.图片宽度, Me.图片高度)
            toBlackWhite(Me.mainBuf, Me.图片宽度, Me.图片高度, xb)
            Dim blackImg As Bitmap = FrameBitmap(Me.图片宽度, Me.图片高度, getptr(Me.mainBuf))
            Me.CAM1_img = New Bitmap(blackImg.Width, blackImg.Height)
            Dim g As Graphics = Graphics.FromImage(Me.CAM1_img)
            g.DrawImage(blackImg, 0, 0)
            g.Dispose()
        End If

        ' The source rectangle (left, top, cropwidth, cropheight) of CAM1_img is drawn at 0,0 of a
        ' bitmap of exactly the crop size.
        Dim cropbmp As New Bitmap(cropwidth, cropheight)
        Dim gr As Graphics = Graphics.FromImage(cropbmp)
        Dim rect As New Rectangle(left, top, cropwidth, cropheight)
        gr.DrawImage(Me.CAM1_img, 0, 0, rect, GraphicsUnit.Pixel)

        gr.Dispose()

        ' The watermark goes onto the crop, not onto CAM1_img, so both merged and saved crops
        ' carry it and the barcode scan below sees the unmarked frame.
        If myMainCam.isWaterMark = True Then
            cropbmp = ConfigWaterMark(cropbmp)
        End If


        ' In merge mode the crop is only copied into oneBmp or twoBmp and then disposed; nothing
        ' is written to disk and no name is built.
        If Me.CheckBox图像合并.Checked = True Then
            takePhotoCount = takePhotoCount + 1
            ' The first shot replaces oneBmp and clears PictureBox2, so a new pair never shows a
            ' stale second image.
            If takePhotoCount = 1 Then
                If Not Me.oneBmp Is Nothing Then Me.oneBmp.Dispose()
                Me.oneBmp = New Bitmap(cropbmp.Width, cropbmp.Height)
                Dim gr1 As Graphics = Graphics.FromImage(oneBmp)
                gr1.DrawImage(cropbmp, 0, 0)
                gr1.Dispose()
                ImagesJoin.PictureBox1.BackgroundImage = oneBmp
                ImagesJoin.Text = "CombineImage"
                ImagesJoin.PictureBox2.BackgroundImage = Nothing
                ImagesJoin.Label1.Visible = True
            ElseIf takePhotoCount = 2 Then
                If Not Me.twoBmp Is Nothing Then Me.twoBmp.Dispose()
                Me.twoBmp = New Bitmap(cropbmp.Width, cropbmp.Height)
                Dim gr1 As Graphics = Graphics.FromImage(twoBmp)
                gr1.DrawImage(cropbmp, 0, 0)
                gr1.Dispose()
                ImagesJoin.PictureBox2.BackgroundImage = twoBmp
                ImagesJoin.Label1.Visible = False
                ImagesJoin.Text = "Combine Finish!"
                Timer图像合并.Enabled = True
                takePhotoCount = 0
            End If
            cropbmp.Dispose()

        Else

            Dim numstr As String
            numstr = ""
            ' The sequence number is increased before use and padded to four digits: 7 gives
            ' "0007", 42 gives "0042", and 12345 stays "12345"; a value of 0 or less after the
            ' increase leaves numstr empty.
            If Config.命名方式 = 1 Then
                Config.图像序号 = Config.图像序号 + 1
                If Config.图像序号 > 0 And Config.图像序号 < 10 Then
                    numstr = "000" + CStr(Config.图像序号)
                End If
                If Config.图像序号 >= 10 And Config.图像序号 < 100 Then
                    numstr = "00" + CStr(Config.图像序号)
                End If
                If Config.图像序号 >= 100 And Config.图像序号 < 1000 Then
                    numstr = "0" + CStr(Config.图像序号)
                End If
                If Config.图像序号 >= 1000 Then
                    numstr = CStr(Config.图像序号)
                End If
            End If

            Dim Str1 As String
            Dim PathItems As String
            PathItems = ""
            Str1 = ""
            ' Mode 1 gives rule_number, mode 2 gives a timestamp to the second, and mode 3 gives
            ' barcode text; any other mode leaves Str1 empty, so the file name is the extension
            ' alone.
            If Config.命名方式 = 1 Then
                Str1 = Config.命名规则 + "_" + numstr
            ElseIf Config.命名方式 = 2 Then
                Str1 = Format(Now, "yyyyMMddHHmmss")
            ElseIf Config.命名方式 = 3 Then
                Dim codes As New ArrayList()
                ' The barcodes are read from the whole converted frame CAM1_img, not from the
                ' crop, so a code outside the selected area still names the file.
                FullScanPage(codes, CAM1_img, Me.iScans)
                If codes.Count > 0 Then
                    ' Decoded codes are joined in list order with no separator, and ToFileNamePart
                    ' is applied to the joined text.
                    For Each code In codes
                        Str1 = Str1 + code
                    Next
                    Str1 = ToFileNamePart(Str1)
                    ' Repeats get a running suffix: codes giving "AB12" three times in a row
                    ' produce AB12, AB12_1 and AB12_2, and a different code resets BarCount to 0.
                    If Not Str1 = Me.BarString Then
                        Me.BarString = Str1
                        Me.BarCount = 0
                    Else
                        Me.BarCount = Me.BarCount + 1
                        numstr = CStr(Me.BarCount)
                        Str1 = Str1 + "_" + numstr
                    End If
                Else
                    ' When no barcode is found, the timestamp is used and BarString is left
                    ' unchanged, so a later repeat of the earlier code still counts on.
                    Str1 = Format(Now, "yyyyMMddHHmmss")
                End If

            End If
            Dim fileEx As String = ""
            ' File type indexes are 0 bmp, 1 jpg, 2 tif, 3 pdf, 4 png and 5 gif. PathItems keeps
            ' backslashes, and only the path passed to Save has them replaced by the platform
            ' separator.
            If Me.ComboBox文件类型.SelectedIndex = 1 Then
                fileEx = ".jpg"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1

                Dim ep As New Imaging.EncoderParameters()
                ' The JPEG quality comes from Config.图像质量.
                ep.Param(0) = New Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, Config.图像质量)
                Dim arrayICI() As Imaging.ImageCodecInfo = Imaging.ImageCodecInfo.GetImageEncoders()
                Dim jpegICI As Imaging.ImageCodecInfo = Nothing
                ' The loop does not stop at the first match, so the last encoder with the
                ' image/jpeg MIME type is used.
                For Each ICI As Imaging.ImageCodecInfo In arrayICI
                    If ICI.MimeType = "image/jpeg" Then
                        jpegICI = ICI
                    End If
                Next
                ' Any exception from Save empties PathItems, and that empty value skips the
                ' thumbnail and the print copy below.
                If Not PathItems = "" Or Not jpegICI Is Nothing Then
                    Try
                        cropbmp.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), jpegICI, ep)
                    Catch ex As Exception
                        PathItems = ""
                    End Try
                End If

            ElseIf Me.ComboBox文件类型.SelectedIndex = 0 Then
                fileEx = ".bmp"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                Try
                    cropbmp.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Bmp)
                Catch ex As Exception
                    PathItems = ""
                End Try
            ElseIf Me.ComboBox文件类型.SelectedIndex = 2 Then
                fileEx = ".tif"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                Try
                    cropbmp.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Tiff)
                Catch ex As Exception
                    PathItems = ""
                End Try
            ElseIf Me.ComboBox文件类型.SelectedIndex = 3 Then
                fileEx = ".pdf"
                Str1 = Str1 + fileEx
                ' The PDF export is not wrapped in Try and leaves PathItems set, so listing and
                ' printing go ahead with this path.
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                导出PDF函数(PathItems, cropbmp)
            ElseIf Me.ComboBox文件类型.SelectedIndex = 4 Then
                fileEx = ".png"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                Try
                    cropbmp.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
                Catch ex As Exception
                    PathItems = ""
                End Try
            ElseIf Me.ComboBox文件类型.SelectedIndex = 5 Then
                fileEx = ".gif"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                Try
                    cropbmp.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Gif)
                Catch ex As Exception
                    PathItems = ""
                End Try
            End If


            ' The thumbnail is added to ImageList1 before the ListView item, and the item's image
            ' index is the item count before adding, which pairs the two only while both lists
            ' grow in step; any exception here is swallowed.
            Try
                If PathItems = "" Then Exit Try
                Dim t_Bitmap1 As Bitmap = GenThumbnail(cropbmp)
                Me.ImageList1.Images.Add(t_Bitmap1)
                Me.ListView1.Items.Add(Str1, Me.ListView1.Items.Count)
                Me.ListView1.Items(Me.ListView1.Items.Count - 1).EnsureVisible()
            Catch ex As Exception
            End Try
            ' The crop is disposed only after the thumbnail has been made from it.
            cropbmp.Dispose()
            If Me.isCopy = True Then
                Me.printpath = PathItems
                If PathItems <> "" Then CopyToPrint(PathItems)
                Me.isCopy = False
            End If
            If Me.isOpenMainCam = True Then
                Me.Cursor = Cursors.Default
            End If
        End If

        ' Disposing CAM1_img here also disposes the GetBmp bitmap when no colour conversion
        ' replaced it.
        Me.CAM1_img.Dispose()
        ' The shutter sound is the snap.wav file in the application directory.
        My.Computer.Audio.Play(My.Application.Info.DirectoryPath + "\snap.wav")

    End Sub


    ''' <summary>
    ''' Captures the full frame only while the main camera is open. The colour conversion picks its
    ''' buffer, the second camera image is pasted when joining is on, and the frame then goes to
    ''' followUpPro, or to 纠偏拍照 when 是否纠偏 is set and no paste happened.
    ''' </summary>
    Private Sub 拍照()
        Dim cropbmp As Bitmap
        Dim bwBmp As Bitmap
        If Me.isOpenMainCam = True Then
            Me.CAM1_img = Me.GetBmp
            If Me.ComboBox颜色格式.SelectedIndex = 1 Then

                ' insertBuf with its fixed size is read only when maxWidth is 3264, resolution
                ' index 0 is chosen and 是否纠偏 is False; every other case converts mainBuf at 图片宽度 ×
                ' 图片高度.
                If Me.myMainCam.maxWidth = 3264 Then
                    If Me.ComboBox主头分辨率.SelectedIndex = 0 Then
                        If Me.Config.是否纠偏 = False Then
                            If Me.RoateCount = 0 Or Me.RoateCount = 2 Then
                                toGray(Me.insertBuf, 3672, 2856)
                                ' The stride is 3672 × 3 = 11016 bytes, and 2856 × 3 = 8568 for the
                                ' turned frame.
                                cropbmp = FrameBitmap(3672, 2856, getptr(Me.insertBuf))
                            End If
                            If Me.RoateCount = 1 Or Me.RoateCount = 3 Then
                                toGray(Me.insertBuf, 2856, 3672)
                                cropbmp = FrameBitmap(2856, 3672, getptr(Me.insertBuf))
                            End If

                        Else
                            toGray(Me.mainBuf, Me.图片宽度, Me.图片高度)
                            cropbmp = FrameBitmap(Me.图片宽度, Me.图片高度, getptr(Me.mainBuf))
                        End If
                    Else
                        toGray(Me.mainBuf, Me.图片宽度, Me.图片高度)
                        cropbmp = FrameBitmap(Me.图片宽度, Me.图片高度, getptr(Me.mainBuf))
                    End If
                Else
                    toGray(Me.mainBuf, Me.图片宽度, Me.图片高度)
                    cropbmp = FrameBitmap(Me.图片宽度, Me.图片高度, getptr(Me.mainBuf))
                End If

                ' The grey frame is copied into a new bitmap of the same size, which replaces the
                ' GetBmp reference held in CAM1_img.
                Me.CAM1_img = New Bitmap(cropbmp.Width, cropbmp.Height)
                Dim g As Graphics = Graphics.FromImage(Me.CAM1_img)
                g.DrawImage(cropbmp, 0, 0)
                g.Dispose()
            ElseIf Me.ComboBox颜色格式.SelectedIndex = 2 Then

                If Me.myMainCam.maxWidth = 3264 Then
                    If Me.ComboBox主头分辨率.SelectedIndex = 0 Then
                        If Me.Config.是否纠偏 = False Then
                            If Me.RoateCount = 0 Or Me.RoateCount = 2 Then
                                toGray(Me.insertBuf, 3672, 2856)

                                ' The black-and-white path runs the same grey, otsu and threshold
                                ' sequence as AreaTakePhoto, but on insertBuf with the size chosen
                                ' by RoateCount.
                                Dim xb As Integer = otsu(Me.insertBuf, 3672, 2856, 0, 0, 3672, 2856)
                                toBlackWhite(Me.insertBuf, 3672, 2856, xb)
                                bwBmp = FrameBitmap(3672, 2856, getptr(Me.insertBuf))
                            End If
                            If Me.RoateCount = 1 Or Me.RoateCount = 3 Then
                                toGray(Me.insertBuf, 2856, 3672)
                                Dim xb As Integer = otsu(Me.insertBuf, 2856, 3672, 0, 0, 2856, 3672)
                                toBlackWhite(Me.insertBuf, 2856, 3672, xb)
                                bwBmp = FrameBitmap(2856, 3672, getptr(Me.insertBuf))
                            End If

                        Else
                            toGray(Me.mainBuf, Me.图片宽度, Me.图片高度)

                            Dim xb As Integer = otsu(Me.mainBuf, Me.图片宽度, Me.图片高度, 0, 0, Me.图片宽度, Me.图片高度)
                            toBlackWhite(Me.mainBuf, Me.图片宽度, Me.图片高度, xb)
                            bwBmp = FrameBitmap(Me.图片宽度, Me.图片高度, getptr(Me.mainBuf))
                        End If
                    Else
                        toGray(Me.mainBuf, Me.图片宽度, Me.图片高度)

                        Dim xb As Integer = otsu(Me.mainBuf, Me.图片宽度, Me.图片高度, 0, 0, Me.图片宽度, Me.图片高度)
                        toBlackWhite(Me.mainBuf, Me.图片宽度, Me.图片高度, xb)
                        bwBmp = FrameBitmap(Me.图片宽度, Me.图片高度, getptr(Me.mainBuf))
                    End If
                Else
                    toGray(Me.mainBuf, Me.图片宽度, Me.图片高度)

                    Dim xb As Integer = otsu(Me.mainBuf, Me.图片宽度, Me.图片高度, 0, 0, Me.图片宽度, Me.图片高度)
                    toBlackWhite(Me.mainBuf, Me.图片宽度, Me.图片高度, xb)
                    bwBmp = FrameBitmap(Me.图片宽度, Me.图片高度, getptr(Me.mainBuf))
                End If
                If Not bwBmp Is Nothing Then
                    ' bwBmp stays Nothing in the 3264 branch when RoateCount is outside 0 to 3. In
                    ' that case CAM1_img keeps the frame from GetBmp.
                    Me.CAM1_img = bwBmp.Clone
                End If

            End If
            ' The paste needs both JoinInMainCam and the second-camera checkbox; with only one of
            ' them the capture continues as if joining were off.
            If Me.JoinInMainCam = True Then
                If Me.CheckBox打开副摄像头.Checked = True Then
                    ' scale converts panel pixels to camera pixels using the larger of the two
                    ' ratios. For a 3264 × 2448 frame in an 816 × 600 panel, the ratios are 4.08
                    ' and 4, so scale is 4.08 and a point 100 px into the panel lands at 408.
                    Dim scale As Double = CDbl(Me.myMainCam.height) / CDbl(Me.Panel11.Height)
                    Dim widthScale As Double = CDbl(Me.myMainCam.width) / CDbl(Me.Panel11.Width)
                    If scale < widthScale Then
                        scale = widthScale
                    End If

                    ' joined starts as a copy of the frame, and secIMG is then drawn over it at
                    ' its panel position converted to camera pixels.
                    Dim joined As Bitmap = New Bitmap(Me.CAM1_img.Width, Me.CAM1_img.Height)
                    Dim gr As Graphics = Graphics.FromImage(joined)
                    gr.DrawImage(Me.CAM1_img, 0, 0)
                    Dim leftPlus As Integer
                    Dim topPlus As Integer
                    ' Panel offsets are converted to camera pixels: secCamLeft 300, Panel11.Left
                    ' 100, 图片起始X -50 and scale 4.08 give (300 - 100 - 50) × 4.08 = 612.
                    If Me.图片起始X < 0 Then
                        leftPlus = -Me.图片起始X
                    Else
                        leftPlus = 0
                    End If
                    If Me.图片起始Y < 0 Then
                        topPlus = -Me.图片起始Y
                    Else
                        topPlus = 0
                    End If
                    gr.DrawImage(secIMG, CInt((Me.Config.secCamLeft - Me.Panel11.Left - leftPlus) * scale), CInt((Me.Config.secCamTop - Me.Panel11.Top - topPlus) * scale))
                    gr.Dispose()
                    ' The frame has already been drawn into joined, so the old frame is disposed
                    ' before CAM1_img is replaced.
                    Me.CAM1_img.Dispose()
                    Me.CAM1_img = joined
                    ' After a paste the frame always goes to followUpPro, and 纠偏拍照 is not called
                    ' even when 是否纠偏 is True.
                    followUpPro()
                Else
                    If Me.Config.是否纠偏 = True Then
                        纠偏拍照()
                    Else
                        followUpPro()
                    End If

                End If
            Else
                If Me.Config.是否纠偏 = True Then
                    纠偏拍照()
                Else
                    followUpPro()
                End If

            End If

            ' The sound plays after the save or merge has finished, and only when the main camera
            ' was open.
            My.Computer.Audio.Play(My.Application.Info.DirectoryPath + "\snap.wav")
        End If


    End Sub
    ''' <summary>
    ''' Writes the watermark text, followed by the time when chosen, onto bmp at the set offset in
    ''' the chosen font (an index into the installed families) and colour, and returns the same
    ''' bitmap.
    ''' </summary>
    Private Function ConfigWaterMark(ByVal bmp As Bitmap) As Bitmap
        Dim text As String = mWaterMark.水印内容
        If mWaterMark.isAddTime Then
            text = text & " " & Format(Now, "yyyy-MM-dd HH:mm:ss")
        End If
        ' colorIndex is used directly as an index into these four colours, so a value outside 0 to
        ' 3 throws before anything is drawn.
        Dim colors() As Color = {Color.Black, Color.Red, Color.Blue, Color.Green}
        Dim families() As FontFamily = FontFamily.Families
        ' The font index is capped at the last installed family. The pixel size is one twentieth
        ' of the image height but at least 12, so a 600 px high image gets 30 px text and a 200 px
        ' high image gets 12 px.
        Using g As Graphics = Graphics.FromImage(bmp), f As New Font(families(Math.Min(mWaterMark.字体Index, families.Length - 1)), Math.Max(bmp.Height \ 20, 12), GraphicsUnit.Pixel), b As New SolidBrush(colors(mWaterMark.colorIndex))
            ' The text is drawn on the passed bitmap itself at offsetX, offsetY, so the returned
            ' bitmap is the caller's object and not a copy.
            g.DrawString(text, f, b, mWaterMark.offsetX, mWaterMark.offsetY)
        End Using
        Return bmp
    End Function
    ''' <summary>
    ''' Merges or saves the full frame in CAM1_img with the same naming, file type, listing and
    ''' print steps as AreaTakePhoto. CAM1_img is disposed only on the save path; in merge mode it
    ''' is copied and stays alive.
    ''' </summary>
    Private Sub followUpPro()

        If myMainCam.isWaterMark = True Then
            ' The watermark is drawn onto CAM1_img before the barcode scan below, so in mode 3 the
            ' scanned image already contains the watermark text.
            Me.CAM1_img = ConfigWaterMark(Me.CAM1_img)
        End If
        If Me.CheckBox图像合并.Checked = True Then
            takePhotoCount = takePhotoCount + 1
            ' The first and second shots fill oneBmp and twoBmp with full-frame copies, following
            ' the same pairing rule as in AreaTakePhoto.
            If takePhotoCount = 1 Then
                If Not Me.oneBmp Is Nothing Then Me.oneBmp.Dispose()
                Me.oneBmp = New Bitmap(Me.CAM1_img.Width, Me.CAM1_img.Height)
                Dim gr1 As Graphics = Graphics.FromImage(oneBmp)
                gr1.DrawImage(Me.CAM1_img, 0, 0)
                gr1.Dispose()
                ImagesJoin.PictureBox1.BackgroundImage = oneBmp
                ImagesJoin.Text = "CombineImage"
                ImagesJoin.PictureBox2.BackgroundImage = Nothing
                ImagesJoin.Label1.Visible = True
            ElseIf takePhotoCount = 2 Then
                If Not Me.twoBmp Is Nothing Then Me.twoBmp.Dispose()
                Me.twoBmp = New Bitmap(Me.CAM1_img.Width, Me.CAM1_img.Height)
                Dim gr1 As Graphics = Graphics.FromImage(twoBmp)
                gr1.DrawImage(Me.CAM1_img, 0, 0)
                gr1.Dispose()
                ImagesJoin.PictureBox2.BackgroundImage = twoBmp
                ImagesJoin.Label1.Visible = False
                ImagesJoin.Text = "Combine Finish!"
                Timer图像合并.Enabled = True
                takePhotoCount = 0
            End If

        Else
            Dim numstr As String
            numstr = ""
            ' The counter and padding rules are the same as in AreaTakePhoto, and both methods
            ' share Config.图像序号, so area and full-frame shots draw from one sequence.
            If Config.命名方式 = 1 Then
                Config.图像序号 = Config.图像序号 + 1
                If Config.图像序号 > 0 And Config.图像序号 < 10 Then
                    numstr = "000" + CStr(Config.图像序号)
                End If
                If Config.图像序号 >= 10 And Config.图像序号 < 100 Then
                    numstr = "00" + CStr(Config.图像序号)
                End If
                If Config.图像序号 >= 100 And Config.图像序号 < 1000 Then
                    numstr = "0" + CStr(Config.图像序号)
                End If
                If Config.图像序号 >= 1000 Then
                    numstr = CStr(Config.图像序号)
                End If
            End If

            Dim Str1 As String
            Dim PathItems As String
            PathItems = ""
            Str1 = ""
            If Config.命名方式 = 1 Then
                Str1 = Config.命名规则 + "_" + numstr
            ElseIf Config.命名方式 = 2 Then
                Str1 = Format(Now, "yyyyMMddHHmmss")
            ElseIf Config.命名方式 = 3 Then
                Dim codes As New ArrayList()
                ' The barcode repeat state in BarString and BarCount is shared with AreaTakePhoto,
                ' so a crop and a full frame with the same code are numbered as repeats of each
                ' other.
                FullScanPage(codes, CAM1_img, Me.iScans)
                If codes.Count > 0 Then
                    For Each code In codes
                        Str1 = Str1 + code
                    Next
                    Str1 = ToFileNamePart(Str1)
                    If Not Str1 = Me.BarString Then
                        Me.BarString = Str1
                        Me.BarCount = 0
                    Else
                        Me.BarCount = Me.BarCount + 1
                        numstr = CStr(Me.BarCount)
                        Str1 = Str1 + "_" + numstr
                    End If
                Else
                    Str1 = Format(Now, "yyyyMMddHHmmss")
                End If

            End If
            Dim fileEx As String = ""
            If Me.ComboBox文件类型.SelectedIndex = 1 Then
                fileEx = ".jpg"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1

                Dim ep As New Imaging.EncoderParameters()
                ep.Param(0) = New Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, Config.图像质量)
                Dim arrayICI() As Imaging.ImageCodecInfo = Imaging.ImageCodecInfo.GetImageEncoders()
                Dim jpegICI As Imaging.ImageCodecInfo = Nothing
                For Each ICI As Imaging.ImageCodecInfo In arrayICI
                    If ICI.MimeType = "image/jpeg" Then
                        jpegICI = ICI
                    End If
                Next
                ' This save uses the same last-matching JPEG encoder and quality setting as the
                ' cropped save.
                If Not PathItems = "" Or Not jpegICI Is Nothing Then
                    Try
                        CAM1_img.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), jpegICI, ep)
                    Catch ex As Exception
                        PathItems = ""
                    End Try
                End If

            ElseIf Me.ComboBox文件类型.SelectedIndex = 0 Then
                fileEx = ".bmp"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                ' A failed save clears PathItems, so nothing is listed or printed for that name.
                Try
                    CAM1_img.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Bmp)
                Catch ex As Exception
                    PathItems = ""
                End Try
            ElseIf Me.ComboBox文件类型.SelectedIndex = 2 Then
                fileEx = ".tif"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                Try
                    CAM1_img.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Tiff)
                Catch ex As Exception
                    PathItems = ""
                End Try
            ElseIf Me.ComboBox文件类型.SelectedIndex = 3 Then
                fileEx = ".pdf"
                Str1 = Str1 + fileEx
                ' As with the crop, the PDF export leaves PathItems set whatever happens inside
                ' it.
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                导出PDF函数(PathItems, CAM1_img)
            ElseIf Me.ComboBox文件类型.SelectedIndex = 4 Then
                fileEx = ".png"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                Try
                    CAM1_img.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
                Catch ex As Exception
                    PathItems = ""
                End Try
            ElseIf Me.ComboBox文件类型.SelectedIndex = 5 Then
                fileEx = ".gif"
                Str1 = Str1 + fileEx
                PathItems = Me.TextBox文件目录.Text + "\" + Str1
                Try
                    CAM1_img.Save(PathItems.Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Gif)
                Catch ex As Exception
                    PathItems = ""
                End Try
            End If


            ' The thumbnail is made from CAM1_img before the frame is disposed on the next step.
            Try
                If PathItems = "" Then Exit Try
                Dim t_Bitmap1 As Bitmap = GenThumbnail(CAM1_img)
                Me.ImageList1.Images.Add(t_Bitmap1)
                Me.ListView1.Items.Add(Str1, Me.ListView1.Items.Count)
                Me.ListView1.Items(Me.ListView1.Items.Count - 1).EnsureVisible()
            Catch ex As Exception
            End Try
            ' CAM1_img is released only after the save and the thumbnail, because both read from
            ' it.
            Me.CAM1_img.Dispose()

            ' The print copy uses only the path, so it still works after CAM1_img has been
            ' disposed.
            If Me.isCopy = True Then
                Me.printpath = PathItems
                If PathItems <> "" Then CopyToPrint(PathItems)
                Me.isCopy = False
            End If
        End If

    End Sub



End Class
