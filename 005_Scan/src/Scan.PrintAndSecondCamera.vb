' Prints captured pictures, manages the files behind the thumbnail list, applies brightness and
' exposure settings to the main camera, and runs a second camera shown as a draggable inset panel
' (Panel10) over the main preview area (Panel11). Printing goes through PrintDocument1: the
' preview and print menu items set its print controller, and PrintPage draws either the single
' picture at printpath, while isCopytoprint is set, or the selected list files one page per call,
' with printItem carrying the page position between calls. CheckAndOpenSecCam fills the second
' camera's device and resolution lists, picks a resolution and opens the device, changeSecCam
' repeats the selection without opening, and Timer3切换 closes and reopens the device on successive
' ticks. 副头拍照 converts, names and saves a second-camera frame into the folder in TextBox文件目录 and
' adds its thumbnail, relying on ListView1 item image indices matching ImageList1 positions, which
' the delete handler also maintains.
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class Scan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both branches derive the printable area the same way: the paper size, with width and height
    ''' swapped in landscape. In scale mode an image smaller than that area in both dimensions keeps
    ''' its own size, and a larger one is fitted to the area at its aspect ratio; either way it is
    ''' centred. Without scale mode the image is stretched over the whole area, ignoring its aspect
    ''' ratio.
    ''' </summary>
    Public Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        'Sender：触发此事件的对象   e：包含事件数据的对象
        If isCopytoprint Then
            ' Cleared once printed; a preview leaves it, so Print after the preview prints the
            ' same picture. Any later PrintPage for this document takes the selected-items branch.
            If Not PrintDocument1.PrintController.IsPreview Then isCopytoprint = False
            ' The bitmap keeps its file open until it is disposed after drawing. A missing or
            ' unreadable file makes the constructor throw out of the handler.
            Dim mybmp As Bitmap = New Bitmap(printpath.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Dim paperwidth, paperheight As Integer      '纸张宽，纸张高
            Dim printwidth, printheight As Integer      '打印宽，打印高
            Dim bol As Integer
            ' PaperSize is measured in hundredths of an inch, the default unit of the page
            ' Graphics, so the rectangles below need no conversion. The size comes from the
            ' printer's default page settings, not from e.PageSettings.
            paperwidth = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Width
            paperheight = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Height
            ' Landscape is a Boolean stored in an Integer, so True becomes -1, and the comparison
            ' with False still picks the right branch. For A4 (827 x 1169) in landscape the area
            ' is 1169 wide and 827 high.
            bol = PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape
            If bol = False Then
                printwidth = paperwidth
                printheight = paperheight
            Else
                printwidth = paperheight
                printheight = paperwidth
            End If
            If isPrintScale Then
                Dim imagewidth As Integer   '待打印图像宽
                Dim imageheight As Integer  '待打印图像高
                Dim imagex As Integer       '横坐标
                Dim imagey As Integer       '纵坐标
                Dim printrectangle As Rectangle
                ' Assigning the Double results below to Integer rounds half to even. A 600 x 400
                ' image in an 827 x 1169 area keeps its size and is placed at (114, 384), from
                ' 113.5 and 384.5.
                If mybmp.Width < printwidth And mybmp.Height < printheight Then
                    imagewidth = mybmp.Width
                    imageheight = mybmp.Height
                Else
                    ' The image is fitted to whichever side is relatively tighter. A 2000 x 1000
                    ' image (ratio 2.0) against 827 x 1169 (ratio 0.707) becomes 827 x 414 at (0,
                    ' 378). A 1000 x 3000 image (0.333) becomes 390 x 1169 at (218, 0).
                    If (mybmp.Width / mybmp.Height) < (printwidth / printheight) Then
                        imageheight = printheight
                        imagewidth = (printheight * mybmp.Width) / mybmp.Height
                    Else
                        imagewidth = printwidth
                        imageheight = (printwidth * mybmp.Height) / mybmp.Width
                    End If
                End If
                imagey = (printheight - imageheight) / 2
                imagex = (printwidth - imagewidth) / 2
                printrectangle = New Rectangle(imagex, imagey, imagewidth, imageheight)
                e.Graphics.DrawImage(mybmp, printrectangle)
                mybmp.Dispose()
            Else
                ' The rectangle starts at the page origin and has the swapped paper size.
                Dim pagerectangle As Rectangle = New Rectangle(0, 0, printwidth, printheight)
                e.Graphics.DrawImage(mybmp, pagerectangle)
                mybmp.Dispose()
            End If
        ElseIf ListView1.SelectedItems.Count > 0 Then
            ' One selected file a page, in list order, each with the same page geometry:
            ' printItem counts the pages already printed of this job.
            For Each item As ListViewItem In ListView1.SelectedItems
                ' Each PrintPage call skips the items already printed and prints only the one at
                ' position printItem, then leaves the loop. A job therefore takes one call per
                ' selected item.
                If ListView1.SelectedItems.IndexOf(item) < printItem Then Continue For
                ' The path is the folder text box plus the item label, with backslashes turned
                ' into the platform separator.
                Dim mybmp As Bitmap = New Bitmap((TextBox文件目录.Text & "\" & item.Text).Replace("\"c, IO.Path.DirectorySeparatorChar))
                Dim paperwidth, paperheight As Integer      '纸张宽，纸张高
                Dim printwidth, printheight As Integer      '打印宽，打印高
                Dim bol As Integer
                paperwidth = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Width
                paperheight = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Height
                bol = PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape
                If bol = False Then
                    printwidth = paperwidth
                    printheight = paperheight
                Else
                    printwidth = paperheight
                    printheight = paperwidth
                End If
                If isPrintScale Then
                    Dim imagewidth As Integer   '待打印图像宽
                    Dim imageheight As Integer  '待打印图像高
                    Dim imagex As Integer       '横坐标
                    Dim imagey As Integer       '纵坐标
                    Dim printrectangle As Rectangle
                    If mybmp.Width < printwidth And mybmp.Height < printheight Then
                        imagewidth = mybmp.Width
                        imageheight = mybmp.Height
                    Else
                        If (mybmp.Width / mybmp.Height) < (printwidth / printheight) Then
                            imageheight = printheight
                            imagewidth = (printheight * mybmp.Width) / mybmp.Height
                        Else
                            imagewidth = printwidth
                            imageheight = (printwidth * mybmp.Height) / mybmp.Width
                        End If
                    End If
                    imagey = (printheight - imageheight) / 2
                    imagex = (printwidth - imagewidth) / 2
                    printrectangle = New Rectangle(imagex, imagey, imagewidth, imageheight)
                    e.Graphics.DrawImage(mybmp, printrectangle)
                    mybmp.Dispose()
                Else
                    Dim pagerectangle As Rectangle = New Rectangle(0, 0, printwidth, printheight)
                    e.Graphics.DrawImage(mybmp, pagerectangle)
                    mybmp.Dispose()
                End If
                ' With three items selected, the calls print positions 0, 1 and 2. After the third
                ' call printItem is 3, HasMorePages is False, and printItem goes back to 0, so the
                ' next job or a print after a preview starts from the first item again.
                printItem += 1
                e.HasMorePages = printItem < ListView1.SelectedItems.Count
                If Not e.HasMorePages Then printItem = 0
                Exit For
            Next
        End If
    End Sub

    ''' <summary>
    ''' Print preview. isCopytoprint is left as it is, so a pending single picture is what gets
    ''' previewed and then printed.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem2.Click
        ' Mono keeps the print controller of an earlier print on the document, and the preview
        ' would print through it: the document starts without one.
        PrintDocument1.PrintController = Nothing
        PrintPreviewDialog1.Document = PrintDocument1
        ' Zoom 1 shows the page at full size rather than fitted to the window.
        PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
        PrintPreviewDialog1.WindowState = FormWindowState.Normal
        ' Printing after the dialog depends only on its result being OK.
        Dim printclassresult As DialogResult = PrintPreviewDialog1.ShowDialog()
        If printclassresult = DialogResult.OK Then
            PrintDocument1.Print()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the files of the selected thumbnails and drops them from the list. The thumbnail
    ''' images after a removed one move down, so each item keeps its own picture.
    ''' </summary>
    Private Sub 删除ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 删除ToolStripMenuItem.Click
        ' Each pass takes the first selected item, because removing it shrinks SelectedItems. A
        ' For Each over that collection would be changed while it is enumerated.
        While ListView1.SelectedItems.Count > 0
            Dim item As ListViewItem = ListView1.SelectedItems(0)
            ' A file that is already gone still has its thumbnail and list item removed.
            If File.Exists(TextBox文件目录.Text & "\" & item.Text) Then
                File.Delete(TextBox文件目录.Text & "\" & item.Text)
            End If
            ' RemoveAt moves every later image down one position. For example, removing image 2 of
            ' images 0 to 4 puts former images 3 and 4 at positions 2 and 3, which the loop below
            ' mirrors.
            ImageList1.Images.RemoveAt(item.ImageIndex)
            For Each other As ListViewItem In ListView1.Items
                If other.ImageIndex > item.ImageIndex Then other.ImageIndex -= 1
            Next
            item.Remove()
        End While
    End Sub
    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem1.Click
        ' The print menu item. Clearing isCopytoprint makes PrintPage print the selected list
        ' items rather than the single picture.
        PrintDialog1.Document = PrintDocument1
        ' After a preview the document holds the preview's controller: it prints through a standard one.
        PrintDocument1.PrintController = New StandardPrintController()
        If PrintDialog1.ShowDialog() = DialogResult.OK Then
            isCopytoprint = False
            PrintDocument1.Print()
        End If
    End Sub

    Private Sub 打开ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 打开ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count > 0 Then
            ' Only the first selected file is opened. The null operation asks the shell for the
            ' file type's default action, and 3 is the Windows show command for a maximised
            ' window.
            ShellExecute(0, vbNullString, TextBox文件目录.Text & "\" & ListView1.SelectedItems(0).Text, vbNullString, vbNullString, 3)
        End If
    End Sub

    ''' <summary>
    ''' Puts the files of the selected thumbnails on the clipboard as a file list, and their paths
    ''' as text, one a line (Mono's clipboard serves no file list to other programs).
    ''' </summary>
    Private Sub 复制ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 复制ToolStripMenuItem.Click
        ' Paths are built with the platform separator, so the file list and the text hold the same
        ' strings.
        Dim paths As New Specialized.StringCollection()
        For Each item As ListViewItem In ListView1.SelectedItems
            paths.Add((TextBox文件目录.Text & "\" & item.Text).Replace("\"c, Path.DirectorySeparatorChar))
        Next
        If paths.Count > 0 Then
            Dim data As New DataObject()
            data.SetFileDropList(paths)
            data.SetText(String.Join(vbLf, paths.Cast(Of String)()))
            ' True asks for the data to stay on the clipboard after the program exits.
            Clipboard.SetDataObject(data, True)
        End If
    End Sub

    Private Sub 重命名ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 重命名ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count > 0 Then
            ' isRenaming stops ListView1_MouseMove from taking the focus while the label edit box
            ' is open. ListView1_AfterLabelEdit clears it.
            isRenaming = True
            ListView1.SelectedItems(0).BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' The file is renamed with the label; the extension stays as it was. The line break that
    ''' Mono's edit box keeps from Enter is no part of the name.
    ''' </summary>
    Private Sub ListView1_AfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs) Handles ListView1.AfterLabelEdit
        isRenaming = False
        ' e.Label is Nothing when the edit ends without a change. That case, an empty name, and a
        ' name made only of line breaks all leave the file untouched.
        Dim label As String = If(e.Label, "").TrimEnd(ControlChars.Cr, ControlChars.Lf)
        If label = "" Then
            Exit Sub
        End If
        Dim oldName As String = ListView1.Items(e.Item).Text
        ' The typed extension is dropped and the old one kept. Renaming "Doc_0003.jpg" to
        ' "Cover.png" or to "Cover" gives "Cover.jpg".
        Dim newName As String = Path.GetFileNameWithoutExtension(label) & Path.GetExtension(oldName)
        ' File.Move throws if a file with the new name already exists or the old file is gone. The
        ' exception leaves the handler before the label is changed.
        File.Move(TextBox文件目录.Text & "\" & oldName, TextBox文件目录.Text & "\" & newName)
        ' The edit is cancelled so the list does not take the typed label, and the item then gets
        ' the name actually used on disk.
        e.CancelEdit = True
        ListView1.Items(e.Item).Text = newName
    End Sub

    Private Sub 属性ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 属性ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count > 0 Then
            ' Only the first selected item is passed, as a full path.
            FilePropertie.ShowPropertie(Me.Handle, TextBox文件目录.Text & "\" & ListView1.SelectedItems(0).Text)
        End If
    End Sub

    ''' <summary>
    ''' The list takes the focus under the pointer, except while a name is edited: under Mono the
    ''' edit box does not count as inside the list.
    ''' </summary>
    Private Sub ListView1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseMove
        If Not ListView1.ContainsFocus AndAlso Not isRenaming Then ListView1.Focus()
    End Sub
    '命名规则
    Private Sub Button命名规则_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button命名规则.Click
        ' Shows NameRule without waiting for it to close.
        NameRule.Show()
    End Sub

    Private Sub Button退出_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button退出.Click
        Me.Close()
    End Sub

    Private Sub Button浏览_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button浏览.Click
        ' Choosing a folder also sets Config.图像序号 to the highest sequence number already used
        ' there, so numbered captures continue after existing files rather than overwriting them.
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox文件目录.Text = FolderBrowserDialog1.SelectedPath
            SaveConfig()
            Config.图像序号 = 0
            Dim DirInfo As New DirectoryInfo(TextBox文件目录.Text) 'DirInfo为要访问的路径
            Dim FilesInfo() As FileInfo = DirInfo.GetFiles() '定义文件数组 GetFiles()获取目录中的所有文件
            Dim cir, xuhao, sh As Integer
            Dim hou, quan As String
            Dim CurrentNumber As Integer       '当前序号
            CurrentNumber = 0
            sh = 0                      '初始为0
            For cir = 0 To FilesInfo.Length - 1
                ' Only the last three characters of the name are checked, so "jpeg" and "tif"
                ' files are not counted.
                hou = Microsoft.VisualBasic.Right(FilesInfo(cir).Name, 3)
                hou = hou.ToLower()             '转换为小写
                If hou = "jpg" Or hou = "bmp" Or hou = "png" Then
                    xuhao = InStr(FilesInfo(cir).Name, "_")
                    ' InStr gives the 1-based position of the first underscore. Requiring more
                    ' than 2 means the prefix has at least two characters.
                    If xuhao > 2 Then
                        quan = Microsoft.VisualBasic.Left(FilesInfo(cir).Name, xuhao - 1)
                        If quan = Config.命名规则 Then
                            ' InStr is 1-based, so Mid from xuhao + 1 starts at the first character
                            ' after the underscore. For "Doc_0012.jpg": xuhao = 4, prefix "Doc",
                            ' number part "0012", sh = 12. A file whose part there is no number
                            ' is skipped.
                            Dim numberText As String = Mid(Path.GetFileNameWithoutExtension(FilesInfo(cir).Name), xuhao + 1)
                            If Integer.TryParse(numberText, sh) AndAlso sh > CurrentNumber Then
                                CurrentNumber = sh
                            End If
                        End If
                    End If
                End If
            Next
            ' If no file matches, the counter stays 0 and the next numbered capture becomes 1.
            Config.图像序号 = CurrentNumber
            ' The thumbnails and list are emptied together, keeping image indices and list
            ' positions aligned. Nothing from the new folder is loaded here.
            ImageList1.Images.Clear()
            ListView1.Clear()
            FolderBrowserDialog1.Dispose()
        End If
    End Sub

    Private Sub ComboBox文件类型_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox文件类型.SelectedIndexChanged
        ' Only Config is updated here. 副头拍照 reads the combo box's SelectedIndex directly.
        Config.文件格式Index = ComboBox文件类型.SelectedIndex
        Panel2.Focus()
    End Sub

    Private Sub ComboBox颜色格式_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox颜色格式.SelectedIndexChanged
        ' As for the file type, Config keeps the index while capture reads the combo box itself.
        Config.颜色格式Index = ComboBox颜色格式.SelectedIndex
        Panel2.Focus()
    End Sub

    ''' <summary>
    ''' Restores the default brightness on the camera, the label, the trackbar and Config. Setting
    ''' TrackBar.Value from code raises no Scroll event, so the camera is set only by the explicit
    ''' call. The value must lie within the trackbar's range or the assignment throws.
    ''' </summary>
    Private Sub Button默认_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button默认.Click
        If isOpenMainCam Then
            CAM_ProSetA(0, 亮度默认值, 2)
            Label亮度.Text = 亮度默认值
            TrackBar亮度.Value = 亮度默认值
            Config.亮度值 = 亮度默认值
            If Config.是否自动曝光 = False Then
                ' Checking the box from code raises CheckBox自动曝光_CheckedChanged, which disables
                ' the exposure bar and turns the camera's automatic exposure on.
                CheckBox自动曝光.Checked = True
            End If
        End If
    End Sub

    Private Sub TrackBar亮度_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar亮度.Scroll
        If isOpenMainCam Then
            ' Scroll fires on each user step, so every intermediate value is sent to the camera
            ' and stored in Config.
            CAM_ProSetA(0, TrackBar亮度.Value, 0)
            Label亮度.Text = TrackBar亮度.Value
            Config.亮度值 = TrackBar亮度.Value
            Panel2.Focus()
        End If
    End Sub

    Private Sub TrackBar曝光_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar曝光.Scroll
        If isOpenMainCam Then
            ' Reached only with the bar enabled, which means manual exposure, since checking
            ' automatic exposure disables it.
            CAM_CtlSetA(4, TrackBar曝光.Value, 0)
            Label曝光.Text = TrackBar曝光.Value
            Config.曝光值 = TrackBar曝光.Value
            Panel2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Automatic mode disables the manual bar and tells the open camera to use automatic exposure.
    ''' Manual mode enables the bar and sets the camera to 曝光默认值 while the bar keeps its own
    ''' position.
    ''' </summary>
    Private Sub CheckBox自动曝光_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox自动曝光.CheckedChanged
        If CheckBox自动曝光.Checked Then
            TrackBar曝光.Enabled = False
            If isOpenMainCam Then
                CAM_CtlSetA(4, TrackBar曝光.Value, 1)
            End If
            Config.是否自动曝光 = True
        Else
            TrackBar曝光.Enabled = True
            Config.是否自动曝光 = False
            CAM_CtlSetA(4, 曝光默认值, 0)
        End If
    End Sub

    Private Sub Button主图像设置_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button主图像设置.Click
        If isOpenMainCam Then
            ' Only an open main camera gets its settings dialog.
            CAM_showDLGA()
        End If
    End Sub
    '副摄像头，检测是否有，有就打开它立刻重新检测分辨率
    Sub CheckAndOpenSecCam()
        ' Lists every camera by name, selects one different from the main camera when there is
        ' more than one, and opens it at a resolution of at most 640*480 where the device offers
        ' one.
        ComboBox副摄像头.Items.Clear()
        Dim m_nCameraCount As Integer = CAMAPI_CameraCount()
        If m_nCameraCount > 0 Then
            CheckBox打开副摄像头.Enabled = True
            Dim i, j As Integer
            ' Dim reDeviceID(7) allocates 8 bytes and New Byte(2048) allocates 2049, so the 2048
            ' passed as the size fits.
            Dim reDeviceID(7) As Byte
            Dim reName() As Byte = New Byte(2048) {}
            For i = 0 To m_nCameraCount - 1 Step 1
                CAMAPI_CameraName(i, reName, 2048)
                Dim CameraName As String = ""
                ' The whole name buffer is decoded with the GB2312 code page.
                CameraName = System.Text.Encoding.GetEncoding("gb2312").GetString(reName)
                ComboBox副摄像头.Items.Add(CameraName)
            Next
            ' iscomboboxchang2 stays False while the combo box selections are set from code below
            ' and becomes True again at the end. It is also set True before the failure path
            ' unchecks the box.
            iscomboboxchang2 = False
            '不管几个摄像头，默认选择第二个
            If m_nCameraCount > 1 Then
                ' The second camera avoids the main one: device 1 when the main camera is 0,
                ' otherwise device 0. With three cameras and the main camera at 2, the second
                ' camera is 0.
                If myMainCam.id = 0 Then
                    ComboBox副摄像头.SelectedIndex = 1
                    mySecCam.id = ComboBox副摄像头.SelectedIndex
                Else
                    ComboBox副摄像头.SelectedIndex = 0
                    mySecCam.id = ComboBox副摄像头.SelectedIndex
                End If
            ElseIf m_nCameraCount = 1 Then
                ComboBox副摄像头.SelectedIndex = 0
                mySecCam.id = ComboBox副摄像头.SelectedIndex
            End If
            If mySecCam.id < 0 Then
                mySecCam.id = 0
                ComboBox副摄像头.SelectedIndex = 0
            End If
            ' Only devices whose ID bytes match one of the listed patterns continue. For any other
            ' device the method returns with the name list filled, nothing opened, and
            ' iscomboboxchang2 still False.
            CAM_GetDevPID(mySecCam.id, reDeviceID)
            '1. 0x0bda, 0x5588 ; 2. 0x1415, 0x6366; 3. 0x0ac8, 0x3370; 4. 0x0c45, 0x6346; 5. 0x1615, 0x2090;  6. 0x1817, 0x1413; 7:0x0ac8,0x3420; 8:0x0c45, 0x6340
            If reDeviceID(0) = &H30 And reDeviceID(1) = &H62 And reDeviceID(2) = &H64 And reDeviceID(3) = &H61 And reDeviceID(4) = &H35 And reDeviceID(5) = &H38 And reDeviceID(6) = &H38 And reDeviceID(7) = &H30 Then
            ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H31 And reDeviceID(2) = &H34 And reDeviceID(3) = &H35 And reDeviceID(4) = &H36 And reDeviceID(5) = &H33 And reDeviceID(6) = &H36 And reDeviceID(7) = &H36 Then
            ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H61 And reDeviceID(2) = &H63 And reDeviceID(3) = &H38 And reDeviceID(4) = &H33 And reDeviceID(5) = &H33 And reDeviceID(6) = &H37 And reDeviceID(7) = &H30 Then
            ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H39 And reDeviceID(2) = &H30 And reDeviceID(3) = &H63 And reDeviceID(4) = &H35 And reDeviceID(5) = &H36 And reDeviceID(6) = &H34 And reDeviceID(7) = &H30 Then
            ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H30 And reDeviceID(2) = &H30 And reDeviceID(3) = &H31 And reDeviceID(4) = &H30 And reDeviceID(5) = &H30 And reDeviceID(6) = &H30 And reDeviceID(7) = &H31 Then
            ElseIf reDeviceID(0) = &H31 And reDeviceID(1) = &H62 And reDeviceID(2) = &H31 And reDeviceID(3) = &H37 And reDeviceID(4) = &H30 And reDeviceID(5) = &H32 And reDeviceID(6) = &H30 And reDeviceID(7) = &H39 Then
            ElseIf reDeviceID(0) = &H31 And reDeviceID(1) = &H38 And reDeviceID(2) = &H37 And reDeviceID(3) = &H31 And reDeviceID(4) = &H30 And reDeviceID(5) = &H31 And reDeviceID(6) = &H34 And reDeviceID(7) = &H33 Then
            ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H61 And reDeviceID(2) = &H63 And reDeviceID(3) = &H38 And reDeviceID(4) = &H33 And reDeviceID(5) = &H34 And reDeviceID(6) = &H32 And reDeviceID(7) = &H30 Then
            ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H63 And reDeviceID(2) = &H34 And reDeviceID(3) = &H35 And reDeviceID(4) = &H36 And reDeviceID(5) = &H33 And reDeviceID(6) = &H36 And reDeviceID(7) = &H36 Then
            ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H63 And reDeviceID(2) = &H34 And reDeviceID(3) = &H35 And reDeviceID(4) = &H36 And reDeviceID(5) = &H33 And reDeviceID(6) = &H34 And reDeviceID(7) = &H30 Then
            Else
                Exit Sub
            End If
            ' Modes 1, 3, 5 and 7 give video mode 1 with size list 1, modes 2 and 6 give video
            ' mode 0 with size list 2, and mode 4 gives video mode 0 with size list 4. Any other
            ' value keeps size list 1 and leaves videoMode as it was.
            mySecCam.supportMode = GetCamFormat(mySecCam.id)
            Dim sImgSizeCurrent As Integer = 1
            Select Case mySecCam.supportMode
                Case 1
                    mySecCam.videoMode = 1
                    sImgSizeCurrent = 1
                Case 2
                    mySecCam.videoMode = 0
                    sImgSizeCurrent = 2
                Case 3
                    mySecCam.videoMode = 1
                    sImgSizeCurrent = 1
                Case 4
                    mySecCam.videoMode = 0
                    sImgSizeCurrent = 4
                Case 5
                    mySecCam.videoMode = 1
                    sImgSizeCurrent = 1
                Case 6
                    mySecCam.videoMode = 0
                    sImgSizeCurrent = 2
                Case 7
                    mySecCam.videoMode = 1
                    sImgSizeCurrent = 1
            End Select

            ' sImgWidth and sImgHeight are parallel arrays. Each combo entry shows one pair as
            ' "w*h" at the same index.
            sImgWidth = GetCamPixWidths(mySecCam.id, sImgSizeCurrent)
            sImgHeight = GetCamPixHeights(mySecCam.id, sImgSizeCurrent)
            ComboBox副头分辨率.Items.Clear()
            For j = 0 To sImgWidth.Length - 1
                ComboBox副头分辨率.Items.Add(sImgWidth(j) & "*" & sImgHeight(j))
            Next
            Dim bt As Integer = 0
            ' Picks the first listed size of at most 307200 pixels. For 1920x1080, 1280x720,
            ' 640x480 this is index 2. If every size is larger, bt stays 0 and the first is used.
            For j = 0 To sImgWidth.Length - 1
                If sImgWidth(j) * sImgHeight(j) <= 640 * 480 Then
                    bt = j
                    Exit For
                End If
            Next
            mySecCam.width = sImgWidth(bt)
            mySecCam.height = sImgHeight(bt)

            ComboBox副头分辨率.SelectedIndex = bt
            Try
                Dim r As Integer = 0
                ' OpenCamera2 returning 0 counts as success. Any other value is handled as a
                ' failure.
                r = OpenCamera2(mySecCam.id, mySecCam.videoMode, mySecCam.width, mySecCam.height)
                If r = 0 Then
                    isOpenSecCam = True
                Else
                    iscomboboxchang2 = True
                    ' Unchecking raises CheckBox打开副摄像头_CheckedChanged, which clears both combo
                    ' boxes and hides Panel10. CloseCamera2 is skipped there because isOpenSecCam
                    ' is still False.
                    CheckBox打开副摄像头.Checked = False
                    MsgBox("Failed to open the camera!")
                End If
            Catch ex As Exception
            End Try
            iscomboboxchang2 = True
        Else
            ' With no camera at all, the second-camera box cannot be checked.
            CheckBox打开副摄像头.Enabled = False
        End If
    End Sub


    Private Sub CheckBox打开副摄像头_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox打开副摄像头.CheckedChanged

        If CheckBox打开副摄像头.Checked Then
            Dim m_nCameraCount As Integer = CAMAPI_CameraCount()
            ' At least two cameras are required. With one, the box unchecks itself, and the
            ' re-entered handler takes the Else branch below.
            If m_nCameraCount > 1 Then
                CheckAndOpenSecCam()
                ' Or evaluates both sides, so the saved position is used only when both
                ' coordinates are nonzero. Otherwise the inset starts at Panel11's corner.
                If Config.secCamLeft = 0 Or Config.secCamTop = 0 Then
                    Panel10.Top = Panel11.Top
                    Panel10.Left = Panel11.Left
                Else
                    Panel10.Top = Config.secCamTop
                    Panel10.Left = Config.secCamLeft
                End If
                ' The inset is scaled by the same factor as the main frame shown in Panel11, the
                ' larger of the two ratios. With a 1920x1080 main frame and an 800x600 panel the
                ' ratios are 1.8 and 2.4, so a 640x480 second frame gets a 267 x 200 inset.
                Dim scale, widthScale As Double
                scale = myMainCam.height / Panel11.Height
                widthScale = myMainCam.width / Panel11.Width
                If scale < widthScale Then
                    scale = widthScale
                End If
                Panel10.Width = mySecCam.width / scale
                Panel10.Height = mySecCam.height / scale
                Panel10.Visible = True

            Else
                CheckBox打开副摄像头.Checked = False
            End If
        Else
            ' Unchecking empties both lists and closes the device only if it was opened.
            ' isOpenSecCam and the panel are reset either way.
            ComboBox副摄像头.Items.Clear()
            ComboBox副头分辨率.Items.Clear()
            If isOpenSecCam Then
                CloseCamera2()
            End If
            isOpenSecCam = False
            Panel10.Visible = False
        End If
    End Sub

    Private Sub Panel10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel10.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            pIsDown = True
            ' Lx and Ly hold the grab point inside Panel10, for the offsets in Panel10_MouseMove.
            Lx = e.X
            Ly = e.Y
        End If
    End Sub

    Private Sub Panel10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel10.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left And pIsDown = True Then
            ' e.X and e.Y are relative to Panel10, which moves with the mouse, so the change from
            ' the grab point is the distance to move.
            Panel10.Top = Panel10.Top + e.Y - Ly
            Panel10.Left = Panel10.Left + e.X - Lx
            ' The position is stored in Config before the clamping below adjusts it.
            Config.secCamTop = Panel10.Top
            Config.secCamLeft = Panel10.Left
            '#################################
            Dim x1, y1 As Integer
            ' x1 and y1 are the amounts by which 图片起始X and 图片起始Y lie below zero, and 0 otherwise.
            If 图片起始X < 0 Then
                x1 = 0 - 图片起始X
            Else
                x1 = 0
            End If
            If 图片起始Y < 0 Then
                y1 = 0 - 图片起始Y
            Else
                y1 = 0
            End If
            '#################################

            '－－－－－－－－－－上下判断－－－－－－－－－
            If Panel10.Top + Panel10.Height < Panel11.Top + y1 Then
                Panel10.Top = Panel11.Top + y1
            End If
            ' The later checks win, so the result keeps the top no higher than Panel11.Top and the
            ' bottom no lower than Panel11's bottom. With Panel11 at Top 10 and Height 600 and a
            ' 200-high inset, Top ends in 10 to 410. An inset taller than Panel11 ends aligned to
            ' the bottom edge.
            If Panel10.Top < Panel11.Top Then
                Panel10.Top = Panel11.Top
            End If

            If Panel10.Top + Panel10.Height > Panel11.Top + Panel11.Height Then
                Panel10.Top = Panel11.Top + Panel11.Height - Panel10.Height
            End If
            '－－－－－－－－上下判断完成－－－－－－－－－－

            '－－－－－－－－－－左右判断－－－－－－－－－－
            If Panel10.Left + Panel10.Width < Panel11.Left + x1 Then
                Panel10.Left = Panel11.Left + x1
            End If
            ' Horizontally the same rule applies: the left edge is no further left than
            ' Panel11.Left and the right edge no further right than Panel11's right edge, with the
            ' last check deciding.
            If Panel10.Left < Panel11.Left Then
                Panel10.Left = Panel11.Left
            End If
            If Panel10.Left + Panel10.Width > Panel11.Left + Panel11.Width Then
                Panel10.Left = Panel11.Left + Panel11.Width - Panel10.Width
            End If
            '－－－－－－－－－－－左右判断完成－－－－－－－－

        End If
    End Sub

    Private Sub Panel10_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel10.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Releasing the left button ends the drag, so later moves are ignored until the next
            ' press.
            pIsDown = False
        End If
    End Sub

    Private Sub Button副头设置_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button副头设置.Click
        If isOpenSecCam Then
            ' The settings dialog opens only for an open second camera.
            CAM_showDLGB()
        End If
    End Sub

    Private Sub Button副头拍照_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button副头拍照.Click
        If isOpenSecCam Then
            ' Only raises isGetSecBmp. No frame is taken in this handler.
            isGetSecBmp = True
        End If
    End Sub

    Private Sub CheckBox与主画合并_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox与主画合并.CheckedChanged

        If CheckBox与主画合并.Checked Then
            ' JoinInMainCam records the choice. When checking, the inset is clamped inside Panel11
            ' by the same rules as Panel10_MouseMove, after SuitableSize runs for an open main
            ' camera.
            JoinInMainCam = True
            If isOpenMainCam Then
                SuitableSize()
            End If
            Dim x1, y1 As Integer
            If 图片起始X < 0 Then
                x1 = 0 - 图片起始X
            Else
                x1 = 0
            End If
            If 图片起始Y < 0 Then
                y1 = 0 - 图片起始Y
            Else
                y1 = 0
            End If
            '－－－－－－－－－－上下判断－－－－－－－－－
            If Panel10.Top + Panel10.Height < Panel11.Top + y1 Then
                Panel10.Top = Panel11.Top + y1
            End If
            If Panel10.Top < Panel11.Top Then
                Panel10.Top = Panel11.Top
            End If

            If Panel10.Top + Panel10.Height > Panel11.Top + Panel11.Height Then
                Panel10.Top = Panel11.Top + Panel11.Height - Panel10.Height
            End If
            '－－－－－－－－上下判断完成－－－－－－－－－－

            '－－－－－－－－－－左右判断－－－－－－－－－－
            If Panel10.Left + Panel10.Width < Panel11.Left + x1 Then
                Panel10.Left = Panel11.Left + x1
            End If
            If Panel10.Left < Panel11.Left Then
                Panel10.Left = Panel11.Left
            End If
            If Panel10.Left + Panel10.Width > Panel11.Left + Panel11.Width Then
                Panel10.Left = Panel11.Left + Panel11.Width - Panel10.Width
            End If
            '－－－－－－－－－－－左右判断完成－－－－－－－－

        Else
            JoinInMainCam = False
        End If
    End Sub
    ''' <summary>
    ''' Saves one frame of the second camera. The colour format chooses between secIMG as it is
    ''' (index 0), grey (index 1) or Otsu black and white (index 2). The result is watermarked if
    ''' enabled, named by Config.命名方式, saved in the chosen file type, and added as a thumbnail at
    ''' the end of the list.
    ''' </summary>
    Private Sub 副头拍照()

        ' For colour format 0, secIMGcopy refers to secIMG itself.
        Dim secIMGcopy As Bitmap = secIMG
        If ComboBox颜色格式.SelectedIndex = 1 Then
            ' toGray is given secBuf, and the bitmap is then built from secBuf at the camera's
            ' size.
            toGray(secBuf, mySecCam.width, mySecCam.height)
            ' FrameBitmap copies secBuf, read with a stride of width*3.
            Dim bm1 As Bitmap = FrameBitmap(mySecCam.width, mySecCam.height, getptr(secBuf))
            ' Drawing into a new Bitmap gives an image of its own, in the default 32-bit ARGB
            ' format, for saving and the thumbnail.
            secIMGcopy = New Bitmap(bm1.Width, bm1.Height)
            Dim g1 As Graphics = Graphics.FromImage(secIMGcopy)
            g1.DrawImage(bm1, 0, 0)
            g1.Dispose()
        ElseIf ComboBox颜色格式.SelectedIndex = 2 Then

            toGray(secBuf, mySecCam.width, mySecCam.height)
            Dim thresh As Integer
            ' The threshold is computed over the whole frame, from (0, 0) to the full width and
            ' height, and then applied with toBlackWhite.
            thresh = otsu(secBuf, mySecCam.width, mySecCam.height, 0, 0, mySecCam.width, mySecCam.height)  'otsu阈值
            toBlackWhite(secBuf, mySecCam.width, mySecCam.height, thresh)
            Dim bm1 As Bitmap = FrameBitmap(mySecCam.width, mySecCam.height, getptr(secBuf))
            secIMGcopy = New Bitmap(bm1.Width, bm1.Height)
            Dim g1 As Graphics = Graphics.FromImage(secIMGcopy)
            g1.DrawImage(bm1, 0, 0)
            g1.Dispose()
        End If

        ' ConfigWaterMark returns the image used from here on.
        If myMainCam.isWaterMark Then
            '水印
            secIMGcopy = ConfigWaterMark(secIMGcopy)
        End If


        ' The counter rises before use, so names continue from the folder scan's maximum. Names
        ' are padded to four digits: 7 gives "0007", 123 gives "0123". From 10000 up the number is
        ' written in full.
        Dim imgName As String = ""
        ' Naming modes 2 and 3 both use the time to the second.
        If Config.命名方式 = 1 Then
            Config.图像序号 += 1

            If Config.图像序号 > 0 And Config.图像序号 < 10 Then
                imgName = "000" & Config.图像序号
            End If
            If Config.图像序号 >= 10 And Config.图像序号 < 100 Then
                imgName = "00" & Config.图像序号
            End If
            If Config.图像序号 >= 100 And Config.图像序号 < 1000 Then
                imgName = "0" & Config.图像序号
            End If
            If Config.图像序号 >= 1000 Then
                imgName = Config.图像序号
            End If

        End If

        Dim ImageName2 As String = "", FilePath2 As String = "", ext As String
        '扩展名

        If Config.命名方式 = 1 Then
            ImageName2 = Config.命名规则 & "_" & imgName
        ElseIf Config.命名方式 = 2 Then
            ImageName2 = Format(Now, "yyyyMMddHHmmss")
        ElseIf Config.命名方式 = 3 Then
            ImageName2 = Format(Now, "yyyyMMddHHmmss")
        End If

        ' Indices must follow the item order of ComboBox文件类型: 0 bmp, 1 jpg, 2 tif, 3 pdf, 4 png, 5
        ' gif. Any other index saves nothing, yet a thumbnail is still added; a failed save adds none.
        If ComboBox文件类型.SelectedIndex = 1 Then
            ext = ".jpg"
            ImageName2 = ImageName2 & ext
            FilePath2 = TextBox文件目录.Text & "\" & ImageName2
            Try
                secIMGcopy.Save(FilePath2.Replace("\"c, IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg)
            Catch ex As Exception
                FilePath2 = ""
            End Try
        ElseIf ComboBox文件类型.SelectedIndex = 0 Then
            ext = ".bmp"
            ImageName2 = ImageName2 & ext
            FilePath2 = TextBox文件目录.Text & "\" & ImageName2
            Try
                secIMGcopy.Save(FilePath2.Replace("\"c, IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Bmp)
            Catch ex As Exception
                FilePath2 = ""
            End Try
        ElseIf ComboBox文件类型.SelectedIndex = 2 Then
            ext = ".tif"
            ImageName2 = ImageName2 & ext
            FilePath2 = TextBox文件目录.Text & "\" & ImageName2
            Try
                secIMGcopy.Save(FilePath2.Replace("\"c, IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Tiff)
            Catch ex As Exception
                FilePath2 = ""
            End Try
        ElseIf ComboBox文件类型.SelectedIndex = 3 Then
            ext = ".pdf"
            ImageName2 = ImageName2 & ext
            ' The PDF branch has no Try, so an exception from 导出PDF函数 leaves this method, and
            ' FilePath2 stays set otherwise.
            FilePath2 = TextBox文件目录.Text & "\" & ImageName2
            导出PDF函数(FilePath2, secIMGcopy)
        ElseIf ComboBox文件类型.SelectedIndex = 4 Then
            ext = ".png"
            ImageName2 = ImageName2 & ext
            FilePath2 = TextBox文件目录.Text & "\" & ImageName2
            Try
                secIMGcopy.Save(FilePath2.Replace("\"c, IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Png)
            Catch ex As Exception
                FilePath2 = ""
            End Try
        ElseIf ComboBox文件类型.SelectedIndex = 5 Then
            ext = ".gif"
            ImageName2 = ImageName2 & ext
            FilePath2 = TextBox文件目录.Text & "\" & ImageName2
            Try
                secIMGcopy.Save(FilePath2.Replace("\"c, IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                FilePath2 = ""
            End Try
        End If

        Try
            ' Exit Try skips the thumbnail when the save failed.
            If FilePath2 = "" Then Exit Try
            Dim newthumb As Bitmap
            newthumb = GenThumbnail(secIMGcopy)
            ImageList1.Images.Add(newthumb)
            ' The item's image index is the item count before the add. It equals the new image's
            ' position in ImageList1 only while the two lists are the same length, which the
            ' delete handler and the folder change preserve.
            ListView1.Items.Add(ImageName2, ListView1.Items.Count)
            ' Scrolls the list so the new thumbnail is in view.
            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
        Catch ex2 As Exception
        End Try
        secIMGcopy.Dispose()
    End Sub

    ''' <summary>
    ''' Reopens the second camera over successive ticks: tick 1 closes it, tick 2 opens it with the
    ''' settings in mySecCam, and tick 3 stops the timer and resets the counter, so the close and
    ''' the open run in separate ticks.
    ''' </summary>
    Private Sub Timer3切换_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer3切换.Tick
        changcount2 += 1
        If changcount2 = 1 Then
            CloseCamera2()
        ElseIf changcount2 = 2 Then
            Try
                Dim rr As Integer = OpenCamera2(mySecCam.id, mySecCam.videoMode, mySecCam.width, mySecCam.height)
                Dim i As Integer
                If rr = 0 Then
                    isOpenSecCam = True
                    Dim scale, widthScale As Double
                    ' The inset scale uses the main camera's maximum frame size here. With a
                    ' 2592x1944 maximum and an 800x600 panel the factor is 3.24, so a 640x480
                    ' frame gives a 198 x 148 inset.
                    scale = myMainCam.maxHeight / Panel11.Height
                    widthScale = myMainCam.maxWidth / Panel11.Width
                    If scale < widthScale Then
                        scale = widthScale
                    End If
                    Panel10.Width = mySecCam.width / scale
                    Panel10.Height = mySecCam.height / scale
                Else
                    '原来分辨率可能不行，重设
                    Dim bt As Integer = 0
                    ' If the chosen resolution fails, the first listed size of at most 640*480 (or
                    ' the first size) is tried. The combo box then shows it, and Exit Sub leaves
                    ' before Panel10.Invalidate, while changcount2 stays 2 so the next tick ends
                    ' the sequence.
                    For i = 0 To sImgWidth.Length - 1
                        If sImgWidth(i) * sImgHeight(i) <= 640 * 480 Then
                            bt = i
                            Exit For
                        End If
                    Next
                    mySecCam.width = sImgWidth(bt)
                    mySecCam.height = sImgHeight(bt)
                    rr = OpenCamera2(mySecCam.id, mySecCam.videoMode, mySecCam.width, mySecCam.height)
                    If rr = 0 Then isOpenSecCam = True
                    ComboBox副头分辨率.SelectedIndex = bt
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        ElseIf changcount2 = 3 Then
            ' The third tick ends the sequence, so a new switch can start counting from 1.
            Timer3切换.Enabled = False
            changcount2 = 0
        End If
        Panel10.Invalidate()
    End Sub
    ''' <summary>
    ''' Repeats CheckAndOpenSecCam's device check, mode choice and resolution choice for mySecCam.id
    ''' without opening or closing the device. It updates only mySecCam, sImgWidth, sImgHeight and
    ''' ComboBox副头分辨率.
    ''' </summary>
    Sub changeSecCam()

        Dim reDeviceID(7) As Byte
        ' A device whose ID bytes match none of the patterns leaves mySecCam and the resolution
        ' list unchanged.
        CAM_GetDevPID(mySecCam.id, reDeviceID)
        '1. 0x0bda, 0x5588 ; 2. 0x1415, 0x6366; 3. 0x0ac8, 0x3370; 4. 0x0c45, 0x6346; 5. 0x1615, 0x2090;  6. 0x1817, 0x1413; 7:0x0ac8,0x3420;  8:0x0c45, 0x6340; nx:0c45, 0x6344
        If reDeviceID(0) = &H30 And reDeviceID(1) = &H62 And reDeviceID(2) = &H64 And reDeviceID(3) = &H61 And reDeviceID(4) = &H35 And reDeviceID(5) = &H38 And reDeviceID(6) = &H38 And reDeviceID(7) = &H30 Then
        ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H31 And reDeviceID(2) = &H34 And reDeviceID(3) = &H35 And reDeviceID(4) = &H36 And reDeviceID(5) = &H33 And reDeviceID(6) = &H36 And reDeviceID(7) = &H36 Then
        ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H61 And reDeviceID(2) = &H63 And reDeviceID(3) = &H38 And reDeviceID(4) = &H33 And reDeviceID(5) = &H33 And reDeviceID(6) = &H37 And reDeviceID(7) = &H30 Then
        ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H39 And reDeviceID(2) = &H30 And reDeviceID(3) = &H63 And reDeviceID(4) = &H35 And reDeviceID(5) = &H36 And reDeviceID(6) = &H34 And reDeviceID(7) = &H30 Then
        ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H30 And reDeviceID(2) = &H30 And reDeviceID(3) = &H31 And reDeviceID(4) = &H30 And reDeviceID(5) = &H30 And reDeviceID(6) = &H30 And reDeviceID(7) = &H31 Then
        ElseIf reDeviceID(0) = &H31 And reDeviceID(1) = &H62 And reDeviceID(2) = &H31 And reDeviceID(3) = &H37 And reDeviceID(4) = &H30 And reDeviceID(5) = &H32 And reDeviceID(6) = &H30 And reDeviceID(7) = &H39 Then
        ElseIf reDeviceID(0) = &H31 And reDeviceID(1) = &H38 And reDeviceID(2) = &H37 And reDeviceID(3) = &H31 And reDeviceID(4) = &H30 And reDeviceID(5) = &H31 And reDeviceID(6) = &H34 And reDeviceID(7) = &H33 Then
        ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H61 And reDeviceID(2) = &H63 And reDeviceID(3) = &H38 And reDeviceID(4) = &H33 And reDeviceID(5) = &H34 And reDeviceID(6) = &H32 And reDeviceID(7) = &H30 Then
        ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H63 And reDeviceID(2) = &H34 And reDeviceID(3) = &H35 And reDeviceID(4) = &H36 And reDeviceID(5) = &H33 And reDeviceID(6) = &H36 And reDeviceID(7) = &H36 Then
        ElseIf reDeviceID(0) = &H30 And reDeviceID(1) = &H63 And reDeviceID(2) = &H34 And reDeviceID(3) = &H35 And reDeviceID(4) = &H36 And reDeviceID(5) = &H33 And reDeviceID(6) = &H34 And reDeviceID(7) = &H30 Then
        Else
            Exit Sub
        End If
        ' The mode to size-list mapping is the same as in CheckAndOpenSecCam.
        mySecCam.supportMode = GetCamFormat(mySecCam.id)
        Dim j, sImgSizeCurrent As Integer
        sImgSizeCurrent = 1
        Select Case mySecCam.supportMode
            Case 1
                mySecCam.videoMode = 1
                sImgSizeCurrent = 1
            Case 2
                mySecCam.videoMode = 0
                sImgSizeCurrent = 2
            Case 3
                mySecCam.videoMode = 1
                sImgSizeCurrent = 1
            Case 4
                mySecCam.videoMode = 0
                sImgSizeCurrent = 4
            Case 5
                mySecCam.videoMode = 1
                sImgSizeCurrent = 1
            Case 6
                mySecCam.videoMode = 0
                sImgSizeCurrent = 2
            Case 7
                mySecCam.videoMode = 1
                sImgSizeCurrent = 1
        End Select

        sImgWidth = GetCamPixWidths(mySecCam.id, sImgSizeCurrent)
        sImgHeight = GetCamPixHeights(mySecCam.id, sImgSizeCurrent)
        mySecCam.width = sImgWidth(0)
        mySecCam.height = sImgHeight(0)
        ComboBox副头分辨率.Items.Clear()
        For j = 0 To sImgWidth.Length - 1
            ComboBox副头分辨率.Items.Add(sImgWidth(j) & "*" & sImgHeight(j))
        Next
        ' Chooses the same way as CheckAndOpenSecCam: the first size of at most 640*480, otherwise
        ' index 0. The result replaces the first-entry values set above.
        Dim bt As Integer = 0
        For j = 0 To sImgWidth.Length - 1
            If sImgWidth(j) * sImgHeight(j) <= 640 * 480 Then
                bt = j
                Exit For
            End If
        Next
        mySecCam.width = sImgWidth(bt)
        mySecCam.height = sImgHeight(bt)

        ComboBox副头分辨率.SelectedIndex = bt
    End Sub

End Class
