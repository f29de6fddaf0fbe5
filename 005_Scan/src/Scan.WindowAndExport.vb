' Handles the scan window's export, closing, startup and layout, and finds and opens the main
' camera. Selected list items are filtered by extension, then either redrawn as temporary
' white-backed JPEGs and passed to pdf_init, pdf_addPage and pdf_save, or written into one TIFF by
' SaveMultipage. Both outputs get a timestamp name in the folder shown in TextBox文件目录 and are then
' opened. Timer_CheckDev polls the camera count, calls CheckPix_OpenMainCam to open the first
' camera whose PID is in a fixed list, and resets the camera controls when every camera is gone.
' Closing is staged: FormClosing cancels the first attempt and starts TimerClose, which shuts the
' cameras on later ticks before closing the form.
Imports System.IO
Imports System.Drawing.Imaging

Partial Public Class Scan
    Inherits System.Windows.Forms.Form

#Region "定义变量"
    Public myMainCam As mainCam
    ''' <summary>
    ''' Set True only after OpenCamera returns 0. Rotate, zoom and refit calls are guarded by it,
    ''' and Timer_CheckDev_Tick sets it False when the camera count drops to zero.
    ''' </summary>
    Public isOpenMainCam As Boolean

    ''' <summary>
    ''' Lets the no-camera reset in Timer_CheckDev_Tick run once per disappearance instead of on
    ''' every tick.
    ''' </summary>
    Private isExistCam As Boolean
    ''' <summary>
    ''' Last camera count seen by Timer_CheckDev_Tick, which compares it to the current count to
    ''' decide when to refill the camera lists. CheckPix_OpenMainCam declares its own local of the
    ''' same name and does not touch this field.
    ''' </summary>
    Private allCamCount As Integer

    ''' <summary>
    ''' Parallel to mImgHeight: index m of both arrays gives one resolution the camera reports for
    ''' the chosen video format.
    ''' </summary>
    Private mImgWidth() As Integer
    Private mImgHeight() As Integer

    ''' <summary>
    ''' CheckPix_OpenMainCam sets it False before changing the camera combo boxes and back to True
    ''' only when OpenCamera fails or succeeds. Its earlier exits leave it False.
    ''' </summary>
    Private isComboboxchange1 As Boolean

    Private pdfPathList As New List(Of String)
    Private tifPathList As New List(Of String)

    ''' <summary>
    ''' Counts TimerClose ticks. Tick 2 closes the main camera, tick 3 the second camera and tick 4
    ''' the form.
    ''' </summary>
    Private close_state As Integer

    ''' <summary>
    ''' Window bounds saved by the 全屏 button, so Esc and 退出全屏 can put the window back.
    ''' </summary>
    Private ScanFormTop As Integer
    Private ScanFormLeft As Integer
    Private ScanFormWidth As Integer
    Private ScanFormHeight As Integer

    ''' <summary>
    ''' Cursor position at the previous Timer1 tick. Timer1_Tick compares against it to detect mouse
    ''' movement in full screen.
    ''' </summary>
    Private CursorX As Integer
    Private CursorY As Integer
    Private CurCount As Integer

    ''' <summary>
    ''' Only read at close stage 3 to decide whether CloseCamera2 runs.
    ''' </summary>
    Private isOpenSecCam As Boolean

    ''' <summary>
    ''' While True, zoom, actual-size and fit requests from the buttons and the mouse wheel are
    ''' ignored. Rotation still works.
    ''' </summary>
    Private JoinInMainCam As Boolean

    Private bm_缓存 As Bitmap
#End Region

#Region "控件"
#End Region

#Region "多页导出PDF"
    ''' <summary>
    ''' Runs in two passes. First, every source picture is drawn onto a new bitmap of the same size
    ''' that was cleared to white, so transparent areas come out white, and saved as 0.jpg, 1.jpg
    ''' and so on in the application folder. Second, those JPEG paths go to the PDF routines in
    ''' order, after pdf_init and before pdf_save.
    ''' </summary>
    Private Sub 导出多页PDF函数(ByVal listPaths As List(Of String))
        Dim temp_i As Integer = 0
        Dim temp_c As Integer = 0
        Dim current_pdf_name As String
        Dim temp_str As Byte()
        Dim temp_directory As String = My.Application.Info.DirectoryPath & "\"
        Dim path As String = TextBox文件目录.Text & "\"
        Dim pdfpage_list As List(Of String) = New List(Of String)
        pdf_init()
        For temp_i = 0 To listPaths.Count - 1
            Dim fs As New FileStream(listPaths(temp_i), FileMode.Open, FileAccess.Read)
            ' The Boolean argument False turns off embedded color management when the image is
            ' read.
            Dim image_temp As Bitmap = Image.FromStream(fs, False)
            Dim newImg As Bitmap = New Bitmap(image_temp.Width, image_temp.Height)
            Using g As Graphics = Graphics.FromImage(newImg)
                g.Clear(Color.White)
                g.DrawImage(image_temp, 0, 0)
                newImg.Save((temp_directory & temp_c & ".jpg").Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Jpeg)
            End Using
            ' The picture may be decoded only when drawn, so the stream stays open until then.
            fs.Flush()
            fs.Close()
            ' The list keeps the path with backslashes. Its order matches listPaths, so the PDF
            ' pages follow the selection order.
            pdfpage_list.Add(temp_directory & temp_c & ".jpg")
            temp_c = temp_c + 1
        Next
        For temp_i = 0 To listPaths.Count - 1
            ' The PDF routines take a byte buffer, so each path is encoded as GB2312 with a
            ' trailing zero byte to end the string.
            temp_str = System.Text.Encoding.GetEncoding("gb2312").GetBytes(pdfpage_list.Item(temp_i) & ChrW(0))
            pdf_addPage(temp_str)
        Next
        ' A 14-digit year-to-second stamp becomes the PDF file name in the chosen folder.
        current_pdf_name = Format(Now, "yyyyMMddHHmmss")
        path = path & current_pdf_name & ".pdf"
        temp_str = System.Text.Encoding.GetEncoding("gb2312").GetBytes(path & ChrW(0))
        pdf_save(temp_str)
        ShellExecute(0, Nothing, path, Nothing, Nothing, 3)
        ' The temporary JPEGs are deleted only after pdf_save has written the PDF.
        For temp_i = 0 To pdfpage_list.Count - 1
            System.IO.File.Delete(pdfpage_list.Item(temp_i))
        Next
        ' When 保留素材 is unchecked, the source pictures are deleted and the 删除 menu handler is then
        ' run with no sender.
        If Not CheckBox保留素材.Checked Then
            For temp_i = 0 To listPaths.Count - 1
                File.Delete(listPaths.Item(temp_i))
            Next
        End If
        If Not CheckBox保留素材.Checked Then
            删除ToolStripMenuItem_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub ButtonPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPDF.Click
        pdfPathList.Clear()
        Dim item As ListViewItem
        Dim itemType As String = ""
        ' Takes the last three characters of each selected name, in lower case. For example,
        ' "Scan01.JPG" gives "jpg" and is kept, while "a.jpeg" gives "peg" and is skipped.
        For Each item In ListView1.SelectedItems
            itemType = Microsoft.VisualBasic.Right(item.Text, 3)
            itemType = itemType.ToLower
            If itemType = "bmp" Or itemType = "jpg" Or itemType = "png" Then
                pdfPathList.Add(TextBox文件目录.Text & "\" & item.Text)
            End If
        Next
        ' With no usable selection, nothing is exported and only a message is shown. The selection
        ' is cleared either way.
        If pdfPathList.Count > 0 Then
            导出多页PDF函数(pdfPathList)
        Else
            MsgBox("Please Select pictures")
        End If
        ListView1.SelectedItems.Clear()
    End Sub
#End Region

#Region "tif多页保存"
    Private Sub ButtonTIF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTIF.Click
        Dim path As String = TextBox文件目录.Text & "\"
        Dim item As ListViewItem
        tifPathList.Clear()
        Dim itemType As String = ""
        ' Accepts bmp, jpg, png and gif by the last three characters, and TIFF only by a full
        ' ".tiff" ending. For example, "x.tif" gives "tif", which matches none of these, so it is
        ' skipped.
        For Each item In ListView1.SelectedItems
            itemType = Microsoft.VisualBasic.Right(item.Text, 3)
            itemType = itemType.ToLower
            If itemType = "bmp" Or itemType = "jpg" Or itemType = "png" Or item.Text.ToLower.EndsWith(".tiff") Or itemType = "gif" Then
                tifPathList.Add(TextBox文件目录.Text & "\" & item.Text)
            End If
        Next
        Dim tifFileName As String
        If tifPathList.Count > 0 Then
            ' The TIFF is named with the same 14-digit timestamp pattern as the PDF export.
            tifFileName = Format(Now, "yyyyMMddHHmmss")
            path = path & tifFileName & ".tiff"
            Me.SaveMultipage(tifPathList, path)
            ShellExecute(0, Nothing, path, Nothing, Nothing, 4)
        Else
            MsgBox("Please Select pictures")
        End If
        ListView1.SelectedItems.Clear()
    End Sub

    ''' <summary>
    ''' With one path, it writes a single uncompressed frame. With more, it writes the first file
    ''' with the MultiFrame flag, then appends each later file as a page. An empty list writes
    ''' nothing and returns True. Any exception returns False.
    ''' </summary>
    Public Function SaveMultipage(ByVal pathList As List(Of String), ByVal location As String) As Boolean
        Dim loop1 As Integer = 0
        Try
            Dim imgCodecInfox As ImageCodecInfo = GetTiffCodec()
            ' Each source is loaded with Bitmap.FromFile after its backslashes are turned into the
            ' platform separator. The output path is converted the same way.
            If pathList.Count = 1 Then
                Dim bit As Bitmap = Bitmap.FromFile(pathList(0).Replace("\"c, IO.Path.DirectorySeparatorChar))
                Dim ens As New EncoderParameters(1)
                ens.Param(0) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionNone, Long))
                bit.Save(location.Replace("\"c, IO.Path.DirectorySeparatorChar), imgCodecInfox, ens)                                                                                          '  保存
            ElseIf pathList.Count > 1 Then

                Dim ens As New EncoderParameters(2)

                ' Param(0) carries the MultiFrame save flag and Param(1) sets no compression.
                ens.Param(0) = New EncoderParameter(Encoder.SaveFlag, CType(EncoderValue.MultiFrame, Long))
                ens.Param(1) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionNone, Long))

                Dim bmg1 As Bitmap = Bitmap.FromFile(pathList(0).Replace("\"c, IO.Path.DirectorySeparatorChar))                                     '  加载第一个
                ' This first Save starts the multi-frame file.
                bmg1.Save(location.Replace("\"c, IO.Path.DirectorySeparatorChar), imgCodecInfox, ens)                                                                            '  创建一个文件  压缩设置在 ens 中
                For loop1 = 1 To pathList.Count - 1
                    ' For each later page, both parameters are replaced with save flags
                    ' (MultiFrame and FrameDimensionPage), so no Compression parameter goes with
                    ' these pages.
                    ens.Param(0) = New EncoderParameter(Encoder.SaveFlag, CType(EncoderValue.MultiFrame, Long))
                    ens.Param(1) = New EncoderParameter(Encoder.SaveFlag, CType(EncoderValue.FrameDimensionPage, Long))
                    Dim bmg2 As Bitmap = Bitmap.FromFile(pathList(loop1).Replace("\"c, IO.Path.DirectorySeparatorChar))                                 '  加载后续
                    ' libgdiplus has no SaveAdd: each further page is saved on its own and
                    ' appended to the file with tiffcp (libtiff-tools).
                    Dim page As String = location.Replace("\"c, IO.Path.DirectorySeparatorChar) & ".page"
                    bmg2.Save(page, imgCodecInfox, ens)
                    ' WaitForExit makes sure tiffcp has finished appending before the temporary
                    ' ".page" file is deleted on the next line.
                    Process.Start("tiffcp", "-a """ & page & """ """ & location.Replace("\"c, IO.Path.DirectorySeparatorChar) & """").WaitForExit()
                    File.Delete(page)
                Next
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks every installed encoder and returns the last one whose MIME type is image/tiff, or
    ''' Nothing if there is none.
    ''' </summary>
    Public Function GetTiffCodec() As Imaging.ImageCodecInfo
        Dim codec As Imaging.ImageCodecInfo
        Dim codecs As Imaging.ImageCodecInfo() = Imaging.ImageCodecInfo.GetImageEncoders()
        Dim result As Imaging.ImageCodecInfo = Nothing
        For Each codec In codecs
            If codec.MimeType = "image/tiff" Then
                result = codec
            End If
        Next
        Return result
    End Function
#End Region

#Region "退出功能"
    ''' <summary>
    ''' Each tick does one stage, so the cameras are shut one per tick before the form closes.
    ''' Errors while closing a camera are ignored so the later stages still run.
    ''' </summary>
    Private Sub TimerClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerClose.Tick
        close_state += 1
        If close_state = 2 AndAlso isOpenMainCam Then
            Try
                CloseCamera()
            Catch ex As Exception
            End Try
        End If

        If close_state = 3 AndAlso isOpenSecCam Then
            Try
                CloseCamera2()
            Catch ex As Exception
            End Try
        End If

        If close_state = 4 Then
            ' TimerClose is already enabled at this point, so Scan_FormClosing lets this second
            ' close go through instead of cancelling it.
            Me.Close()
        End If
    End Sub

    Private Sub Scan_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Removes SFZ_out.jpg from the application folder on every close attempt.
        If File.Exists(My.Application.Info.DirectoryPath & "\SFZ_out.jpg") Then
            File.Delete(My.Application.Info.DirectoryPath & "\SFZ_out.jpg")
        End If

        ' The first close request is cancelled and handed to TimerClose. Later requests, made
        ' while the timer runs, are allowed.
        If Not TimerClose.Enabled Then
            e.Cancel = True
            TimerClose.Enabled = True
        End If
    End Sub

    Private Sub Scan_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs after the staged close has finished. It saves the settings, clears
        ' FilePropertie.isOpen and closes ImagesJoin if it is showing.
        SaveConfig()
        FilePropertie.isOpen = False
        If ImagesJoin.Visible Then
            ImagesJoin.Close()
        End If
    End Sub
#End Region

#Region "窗体初始化"
    Private Sub Scan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim monitorSize As System.Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea()
        Dim nIndex As Integer
        ' If the form is at least as tall or as wide as the primary working area, it is shrunk to
        ' exactly that area before being centered below.
        If monitorSize.Height <= Me.Height Or Screen.PrimaryScreen.WorkingArea.Width <= Me.Width Then
            Me.Height = Screen.PrimaryScreen.WorkingArea.Height
            Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        End If

        Dim CurChildProcess As Diagnostics.Process
        nIndex = 0
        ' Counts running processes that have the first name listed and asks processes with the
        ' other two names to close their main windows.
        For Each CurChildProcess In Diagnostics.Process.GetProcesses()
            ' A process that ends during the scan has no name any more.
            Try
            If (CurChildProcess.ProcessName = "SyvolioScan_Window_2010") Then
                nIndex += 1
            End If
            If (CurChildProcess.ProcessName = "ZenvoRa") Then
                CurChildProcess.CloseMainWindow()
            End If
            If (CurChildProcess.ProcessName = "SyvolioShow") Then
                CurChildProcess.CloseMainWindow()
            End If
            Catch ex As InvalidOperationException
            End Try
        Next

        ' With two or more processes of the first name, the first one found is killed and the loop
        ' stops, so at most one is killed here.
        If nIndex > 1 Then
            For Each CurChildProcess In Diagnostics.Process.GetProcesses()
                Try
                If (CurChildProcess.ProcessName = "SyvolioScan_Window_2010") Then
                    CurChildProcess.Kill()
                    Exit For
                End If
                Catch ex As InvalidOperationException
                End Try
            Next
        End If

        ConfigInit()

        ' The camera is not opened here. The first Timer_CheckDev tick that finds a camera calls
        ' CheckPix_OpenMainCam.
        Timer_CheckDev.Enabled = True

        CamControl_Load()

        ' Centers the form in the primary working area. The division gives a Double, which is
        ' rounded when assigned to Top and Left.
        Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        SaveConfig()
        FilePropertie.isOpen = False
        bm_缓存 = New Bitmap(240, 320)


        ComboBox文件类型.SelectedIndex = 1

        PrintDocument1 = New Printing.PrintDocument()

        initdll()
    End Sub
#End Region

#Region "界面布局"
    Private Sub Scan_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps ToolStrip1 horizontally centered in GroupBox15 and refits the picture whenever the
        ' window changes size with the camera open.
        ToolStrip1.Left = (GroupBox15.Width - ToolStrip1.Width) / 2

        If isOpenMainCam Then
            SuitableSize()
        End If
    End Sub

    Private Sub Panel11_MouseWheel(sender As Object, e As MouseEventArgs) Handles Panel11.MouseWheel
        ' One wheel notch has a Delta of 120. With 3 scroll lines, 120 * 3 / 150 = 2.4. Only the
        ' sign matters: wheel up calls the same ZoomIn as the 放大 buttons. A Delta of 0 goes to
        ' the ZoomOut branch.
        Dim NumberOfTextLinesToMove As Integer = e.Delta * SystemInformation.MouseWheelScrollLines / 150
        If (NumberOfTextLinesToMove > 0) Then
            If Not JoinInMainCam Then
                ZoomIn()
            End If
        Else
            If Not JoinInMainCam Then
                ZoomOut()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The 左旋 buttons call RotateLeft and the 右旋 buttons call RotateRight. Both toolbars must stay wired the
    ''' same way.
    ''' </summary>
    Private Sub ToolStripButton左旋_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton左旋.Click
        If isOpenMainCam Then
            RotateLeft()
        End If

    End Sub

    Private Sub ToolStripButton右旋_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton右旋.Click
        If isOpenMainCam Then
            RotateRight()
        End If

    End Sub

    ''' <summary>
    ''' Zoom-out, zoom-in, actual-size and fit act only when the main camera is open and
    ''' JoinInMainCam is False. The second toolbar's buttons follow the same rule.
    ''' </summary>
    Private Sub ToolStripButton缩小_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton缩小.Click
        If isOpenMainCam Then

            If Not JoinInMainCam Then
                ZoomOut()
            End If
        End If
    End Sub

    Private Sub ToolStripButton放大_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton放大.Click
        If isOpenMainCam Then

            If Not JoinInMainCam Then
                ZoomIn()
            End If
        End If
    End Sub


    Private Sub ToolStripButton左旋1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton左旋1.Click
        If isOpenMainCam Then
            RotateLeft()
        End If
    End Sub

    Private Sub ToolStripButton右旋1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton右旋1.Click
        If isOpenMainCam Then
            RotateRight()
        End If
    End Sub

    Private Sub ToolStripButton缩小1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton缩小1.Click
        If isOpenMainCam Then

            If Not JoinInMainCam Then
                ZoomOut()
            End If
        End If
    End Sub

    Private Sub ToolStripButton放大1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton放大1.Click
        If isOpenMainCam Then

            If Not JoinInMainCam Then
                ZoomIn()
            End If
        End If
    End Sub

    Private Sub ToolStripButton实际像素_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton实际像素.Click
        If isOpenMainCam Then

            If Not JoinInMainCam Then
                RealitySize()
            End If
        End If
    End Sub

    Private Sub ToolStripButton适合大小_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton适合大小.Click
        If isOpenMainCam Then

            If Not JoinInMainCam Then
                SuitableSize()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Esc (key value 27) in full screen runs the same restore steps as 退出全屏, so change both
    ''' together. The saved bounds are only set by 全屏, so Esc does nothing outside full screen.
    ''' </summary>
    Private Sub Scan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Exits only when the form has no border, which is the state 全屏 leaves it in.
        If e.KeyValue = Keys.Escape And Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.Top = ScanFormTop
            Me.Left = ScanFormLeft
            Me.Width = ScanFormWidth
            Me.Height = ScanFormHeight
            Panel6.Visible = True
            TabControl1.Visible = True
            ListView1.Visible = True
            Panel8.SendToBack()

            ' Puts the preview panel back at (175, 5), stretched down to the top of Panel6 and as
            ' wide as GroupBox15, the same layout that 退出全屏 uses.
            Panel11.Top = 5
            Panel11.Left = 175
            Panel11.Height = Panel6.Top - Panel11.Top
            Panel11.Width = GroupBox15.Width
            If isOpenMainCam Then
                SuitableSize()
            End If
            Timer1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Hides the side panels and list, saves the bounds, removes the border and sizes the form to
    ''' the full screen bounds instead of the working area.
    ''' </summary>
    Private Sub ToolStripButton全屏_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton全屏.Click
        Panel6.Visible = False
        TabControl1.Visible = False
        ListView1.Visible = False
        ScanFormTop = Me.Top
        ScanFormLeft = Me.Left
        ScanFormWidth = Me.Width
        ScanFormHeight = Me.Height
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.Height = Screen.PrimaryScreen.Bounds.Height
        Me.Width = Screen.PrimaryScreen.Bounds.Width
        ' The Normal state is set so the explicit size and position below take effect.
        Me.WindowState = FormWindowState.Normal
        Me.Top = 0
        Me.Left = 0
        Panel11.Height = Screen.PrimaryScreen.Bounds.Height
        Panel11.Width = Screen.PrimaryScreen.Bounds.Width
        Panel11.Top = 0
        Panel11.Left = 0

        ' Panel8 sits centered at the bottom of the full-screen preview and is shown or hidden by
        ' Timer1.
        Panel8.Top = Panel11.Height - Panel8.Height
        Panel8.Left = (Panel11.Width - Panel8.Width) / 2
        Panel8.BringToFront()
        Timer1.Enabled = True

        If isOpenMainCam Then
            SuitableSize()
        End If
    End Sub

    Private Sub ToolStripButton退出全屏_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton退出全屏.Click
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        Me.Top = ScanFormTop
        Me.Left = ScanFormLeft
        Me.Width = ScanFormWidth
        Me.Height = ScanFormHeight
        Panel6.Visible = True
        TabControl1.Visible = True
        ListView1.Visible = True
        Panel8.SendToBack()

        Panel11.Top = 5
        Panel11.Left = 175
        Panel11.Height = Panel6.Top - Panel11.Top
        Panel11.Width = GroupBox15.Width
        If isOpenMainCam Then
            SuitableSize()
        End If
        Timer1.Enabled = False
    End Sub


    ''' <summary>
    ''' Counts ticks in which the cursor has not moved and hides Panel8 once the count passes 25.
    ''' For example, after 26 still ticks in a row it is hidden, and any movement shows it again and
    ''' resets the count to 0.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Math.Abs(Cursor.Position.X - CursorX) = 0 And Math.Abs(Cursor.Position.Y - CursorY) = 0 Then
            CurCount += 1
        End If
        If Math.Abs(Cursor.Position.X - CursorX) > 0 Or Math.Abs(Cursor.Position.Y - CursorY) > 0 Then
            Panel8.Visible = True
            CurCount = 0
        End If
        If CurCount > 25 Then
            Panel8.Visible = False
        End If
        CursorX = Cursor.Position.X
        CursorY = Cursor.Position.Y
    End Sub
#End Region

    Public Sub CheckPix_OpenMainCam()
        Dim allCamCount As Integer
        Dim error1 As Integer
        Dim CameraName() As Byte
        Dim DevPID() As Byte
        Dim supportVideoMode As Integer
        Dim isFindMainCam As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim c As Integer

        ' With no camera, it returns at once, leaving the combo boxes and isComboboxchange1
        ' unchanged.
        allCamCount = CAMAPI_CameraCount()
        If allCamCount <= 0 Then
            Exit Sub
        End If

        ComboBox主摄像头.Items.Clear()
        ComboBox副摄像头.Items.Clear()
        DevPID = New Byte(7) {}
        ' The name buffer has 2049 bytes, while the call is given 2048 as its size. The whole
        ' buffer is decoded as GB2312 for each camera.
        CameraName = New Byte(2048) {}
        For i = 0 To allCamCount - 1
            CAMAPI_CameraName(i, CameraName, 2048)
            Dim str As String = ""
            str = System.Text.Encoding.GetEncoding("gb2312").GetString(CameraName)
            ComboBox主摄像头.Items.Add(str)
        Next

        isComboboxchange1 = False
        ComboBox主摄像头.SelectedIndex = 0
        myMainCam.id = ComboBox主摄像头.SelectedIndex
        isFindMainCam = False
        ' Tries cameras in index order. The first one whose 8-byte PID equals one of the fixed
        ' values becomes the main camera. A non-matching camera is only selected in the combo box
        ' and the search goes on.
        For j = 0 To allCamCount - 1
            myMainCam.id = j
            CAM_GetDevPID(myMainCam.id, DevPID)
            If (DevPID(0) = &H30 And DevPID(1) = &H62 And DevPID(2) = &H64 And DevPID(3) = &H61 And DevPID(4) = &H35 And DevPID(5) = &H38 And DevPID(6) = &H38 And DevPID(7) = &H30) Then 'USB2.0
            ElseIf (DevPID(0) = &H30 And DevPID(1) = &H31 And DevPID(2) = &H34 And DevPID(3) = &H35 And DevPID(4) = &H36 And DevPID(5) = &H33 And DevPID(6) = &H36 And DevPID(7) = &H36) Then 'USB2.0 2013-10-20
            ElseIf (DevPID(0) = &H30 And DevPID(1) = &H61 And DevPID(2) = &H63 And DevPID(3) = &H38 And DevPID(4) = &H33 And DevPID(5) = &H33 And DevPID(6) = &H37 And DevPID(7) = &H30) Then 'USB2.0
            ElseIf (DevPID(0) = &H30 And DevPID(1) = &H39 And DevPID(2) = &H30 And DevPID(3) = &H63 And DevPID(4) = &H35 And DevPID(5) = &H36 And DevPID(6) = &H34 And DevPID(7) = &H30) Then 'USB2.0
            ElseIf (DevPID(0) = &H30 And DevPID(1) = &H30 And DevPID(2) = &H30 And DevPID(3) = &H31 And DevPID(4) = &H30 And DevPID(5) = &H30 And DevPID(6) = &H30 And DevPID(7) = &H31) Then 'USB2.0
            ElseIf (DevPID(0) = &H31 And DevPID(1) = &H62 And DevPID(2) = &H31 And DevPID(3) = &H37 And DevPID(4) = &H30 And DevPID(5) = &H32 And DevPID(6) = &H30 And DevPID(7) = &H39) Then 'USB2.0
            ElseIf (DevPID(0) = &H31 And DevPID(1) = &H38 And DevPID(2) = &H37 And DevPID(3) = &H31 And DevPID(4) = &H30 And DevPID(5) = &H31 And DevPID(6) = &H34 And DevPID(7) = &H33) Then 'USB2.0
            ElseIf (DevPID(0) = &H30 And DevPID(1) = &H61 And DevPID(2) = &H63 And DevPID(3) = &H38 And DevPID(4) = &H33 And DevPID(5) = &H34 And DevPID(6) = &H32 And DevPID(7) = &H30) Then 'USB2.0
            ElseIf (DevPID(0) = &H30 And DevPID(1) = &H63 And DevPID(2) = &H34 And DevPID(3) = &H35 And DevPID(4) = &H36 And DevPID(5) = &H33 And DevPID(6) = &H36 And DevPID(7) = &H36) Then
            ElseIf (DevPID(0) = &H30 And DevPID(1) = &H63 And DevPID(2) = &H34 And DevPID(3) = &H35 And DevPID(4) = &H36 And DevPID(5) = &H33 And DevPID(6) = &H34 And DevPID(7) = &H30) Then 'USB2.0
            Else

                ComboBox主摄像头.SelectedIndex = j
                Continue For
            End If


            myMainCam.id = j
            ComboBox主摄像头.SelectedIndex = j
            isFindMainCam = True
            Exit For
        Next
        ' If no camera matches, the method returns without opening anything, and isOpenMainCam
        ' stays False.
        If isFindMainCam = False Then
            Exit Sub
        End If

        myMainCam.supportMode = GetCamFormat(myMainCam.id)
        supportVideoMode = 1
        ' The mode codes combine MJPG=1, YUY2=2 and RGB24=4. Any code that includes MJPG uses
        ' videoMode 1 and asks for MJPG resolutions. Otherwise YUY2 is preferred over RGB24, with
        ' videoMode 0. For example, code 6 gives videoMode 0 with YUY2 sizes. Codes outside 1 to 7
        ' return without opening.
        Select Case myMainCam.supportMode
            Case 1 'MJPG
                myMainCam.videoMode = 1
                supportVideoMode = 1
            Case 2 'YUY2
                myMainCam.videoMode = 0
                supportVideoMode = 2
            Case 3 'MJPG+YUY2
                myMainCam.videoMode = 1
                supportVideoMode = 1
            Case 4 'RGB24
                myMainCam.videoMode = 0
                supportVideoMode = 4
            Case 5 'MJPG+RGB24
                myMainCam.videoMode = 1
                supportVideoMode = 1
            Case 6 'YUY2+RGB24
                myMainCam.videoMode = 0
                supportVideoMode = 2
            Case 7 'MJPG+YUY2+RGB24
                myMainCam.videoMode = 1
                supportVideoMode = 1
            Case Else
                Exit Sub
        End Select
        mImgWidth = GetCamPixWidths(myMainCam.id, supportVideoMode)
        mImgHeight = GetCamPixHeights(myMainCam.id, supportVideoMode)
        '判断最适合的分辨率
        k = mImgWidth(0)
        j = 0

        ' Finds the index of the widest resolution, keeping the first one on ties because of the
        ' strict comparison. For example, widths {640, 1920, 1280} give j = 1, and the camera
        ' opens at that width and height.
        For m = 0 To mImgWidth.Length - 1

            If k < mImgWidth(m) Then
                k = mImgWidth(m)
                j = m

            End If


        Next
        myMainCam.maxWidth = mImgWidth(j)
        myMainCam.maxHeight = mImgHeight(j)
        myMainCam.width = myMainCam.maxWidth
        myMainCam.height = myMainCam.maxHeight
        ComboBox主头分辨率.Items.Clear()
        ' When the widest reported width is 3264, an extra 3672*2856 entry is added first and
        ' selected. The camera itself still opens at the widest reported size.
        If myMainCam.maxWidth = 3264 Then

            ComboBox主头分辨率.Items.Add(CStr(3672) & "*" & CStr(2856))

            For c = 0 To mImgWidth.Length - 1

                ComboBox主头分辨率.Items.Add(CStr((mImgWidth(c))) & "*" & CStr((mImgHeight(c))))

            Next
            ComboBox主头分辨率.SelectedIndex = 0
        Else

            For c = 0 To mImgWidth.Length - 1

                ComboBox主头分辨率.Items.Add(CStr((mImgWidth(c))) & "*" & CStr((mImgHeight(c))))

            Next
            ComboBox主头分辨率.SelectedIndex = j
        End If
        ' A non-zero result means the open failed. The method then returns with isOpenMainCam
        ' still False, so the next Timer_CheckDev tick tries again.
        error1 = OpenCamera(myMainCam.id, myMainCam.videoMode, myMainCam.width, myMainCam.height)
        If error1 <> 0 Then
            isComboboxchange1 = True
            Exit Sub
        End If
        isOpenMainCam = True
        FilePropertie.isOpen = True
        SuitableSize()
        Get_Set_Ctr()
        isComboboxchange1 = True
    End Sub

    Private Sub Timer_CheckDev_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_CheckDev.Tick
        Dim nowCamCount As Integer
        Dim DevPID() As Byte


        nowCamCount = CAMAPI_CameraCount()


        ' While no main camera is open, each tick with at least one camera tries to open one.
        ' Polling is paused during the attempt and restarted afterward.
        If nowCamCount > 0 Then
            isExistCam = True
            If Not isOpenMainCam Then
                allCamCount = nowCamCount
                Timer_CheckDev.Enabled = False
                CheckPix_OpenMainCam()
                Timer_CheckDev.Enabled = True
            End If
            If isOpenMainCam Then
                ' If a camera is added or removed while the main camera is open, both camera lists
                ' are rebuilt from the current names and the new count is stored.
                If nowCamCount <> allCamCount Then
                    ComboBox主摄像头.Items.Clear()
                    ComboBox副摄像头.Items.Clear()
                    DevPID = New Byte(7) {}
                    Dim CameraName() As Byte = New Byte(2048) {}
                    For j As Integer = 0 To nowCamCount - 1
                        CAMAPI_CameraName(j, CameraName, 2048)
                        Dim str As String = ""
                        str = System.Text.Encoding.GetEncoding("gb2312").GetString(CameraName)
                        ComboBox主摄像头.Items.Add(str)

                        ComboBox副摄像头.Items.Add(str)
                    Next
                    allCamCount = nowCamCount
                End If
            End If
        Else
            ' When the count falls to zero after a camera was seen, the camera is closed once, the
            ' lists and the 打开副摄像头 box are reset, and Panel10 is hidden.
            If isExistCam Then
                isExistCam = False
                CloseCamera()
                isOpenMainCam = False
                FilePropertie.isOpen = False
                ComboBox主摄像头.Items.Clear()
                ComboBox副摄像头.Items.Clear()
                ComboBox副头分辨率.Items.Clear()
                ComboBox主头分辨率.Items.Clear()
                CheckBox打开副摄像头.Checked = False
                Me.Panel10.Hide()
            End If
        End If
    End Sub

End Class
