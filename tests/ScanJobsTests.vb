''' Scan's jobs beyond the single capture: watermark settings, deskew of several documents, the
''' second camera, wise and timing shoot, printing and the multi-page TIFF, each through the
''' running Scan form (see ScanRun in ScanTests.vb).
Public Class ScanJobsTests
    ''' Writes the picture the stand-in document camera shows: light pages (corner lists) with
    ''' black blocks on a dark desk, renamed into place so the camera never reads half a file.
    Private Shared Sub Scene(ByVal pages As Point()(), ByVal blocks As Rectangle())
        ' Each call overwrites this same file and points DOCCAM_SCENE at it. The tests that set a
        ' scene clear the variable in Finally.
        Dim file = Path.Combine(Path.GetTempPath(), "doccam-scan-jobs-scene.bmp")
        Using b As New Bitmap(1600, 1200, Imaging.PixelFormat.Format24bppRgb), g = Graphics.FromImage(b)
            g.Clear(Color.FromArgb(58, 58, 58))
            For Each p In pages
                g.FillPolygon(New SolidBrush(Color.FromArgb(232, 234, 234)), p)
            Next
            For Each r In blocks
                g.FillRectangle(Brushes.Black, r)
            Next
            b.Save(file & ".tmp", Imaging.ImageFormat.Bmp)
        End Using
        ' The copy runs after the Using block has disposed the bitmap, so the .tmp file is
        ' complete and unlocked.
        IO.File.Copy(file & ".tmp", file, True)
        Environment.SetEnvironmentVariable("DOCCAM_SCENE", file)
    End Sub

    ''' <summary>
    ''' A page tilted a few degrees: its top edge runs from (560,150) to (1060,190), 500 across and
    ''' 40 down.
    ''' </summary>
    Private Shared ReadOnly Page As Point() = {New Point(560, 150), New Point(1060, 190), New Point(1020, 1050), New Point(520, 1010)}

    Private Shared Function Count(ByVal b As Bitmap, ByVal area As Rectangle, ByVal pixel As Func(Of Color, Boolean)) As Integer
        ' Samples every second row and column of area, so the result is about a quarter of the
        ' matching pixels. A 400x80 area, for example, checks 200 * 40 = 8000 pixels.
        Return (From y In Enumerable.Range(area.Y, area.Height) Where y Mod 2 = 0
                From x In Enumerable.Range(area.X, area.Width) Where x Mod 2 = 0 AndAlso pixel(b.GetPixel(x, y))).Count()
    End Function

    <Fact>
    Public Sub WatermarkSettingsArePlacedOnTheCaptureAndSaved()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.ComboBox文件类型.SelectedIndex = 4
            ScanRun.Click(f.Button配水印)
            ' WaterMark is the default instance from My.Forms, the same one the button shows.
            Dim w = Global.Scan.My.MyProject.Forms.WaterMark
            Assert.True(w.Visible)
            w.TextBox水印内容.Text = "MMMMMM"
            w.ComboBox颜色.SelectedIndex = 1
            w.NumericUpDownX.Value = 300
            w.NumericUpDownY.Value = 400
            w.CheckBox添加时间.Checked = True
            ' OK must close and dispose the dialog after writing its settings to ljbscanconfig.
            w.Button确定.PerformClick()
            Assert.True(w.IsDisposed)
            Dim key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("ljbscanconfig")
            ' The colour is stored as its index and IsAddTime as lowercase true.
            Assert.Equal({"MMMMMM", "1", "300", "400", "true"}, {"WaterString", "WaterColor", "OffSetX", "OffSetY", "IsAddTime"}.Select(Function(n) CStr(key.GetValue(n))).ToArray())

            f.CheckBox打水印.Checked = True
            Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                Dim red = Function(c As Color) c.R > 180 AndAlso c.G < 80 AndAlso c.B < 80
                ' the text begins at the offset: red right of and below it, none left of or above it
                Assert.True(Count(b, New Rectangle(300, 400, 400, 80), red) > 50)
                Assert.Equal(0, Count(b, New Rectangle(150, 390, 148, 100), red))
                Assert.Equal(0, Count(b, New Rectangle(300, 300, 600, 98), red))
            End Using
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub DeskewOfSeveralDocumentsSavesEachStraightened()
        ' Two pages on the desk, the left one tilted down to the right and the right one up, with
        ' no black blocks.
        Scene({New Point() {New Point(150, 200), New Point(630, 240), New Point(590, 880), New Point(110, 840)},
               New Point() {New Point(900, 300), New Point(1450, 280), New Point(1475, 980), New Point(925, 1000)}}, {})
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.ComboBox文件类型.SelectedIndex = 4
            f.CheckBox自动纠偏.Checked = True
            f.RadioButton多图.Checked = True
            Assert.True(WaitFor(Function() Field(Of Integer())(f, "return_val")(8) <> 0), "second page not found")
            Dim n = f.ListView1.Items.Count
            f.Button主头拍照.PerformClick()
            ' One capture must add one item per page found, two here.
            Assert.True(WaitFor(Function() f.ListView1.Items.Count = n + 2))
            Dim sizes = (From i In f.ListView1.Items.Cast(Of ListViewItem)().Skip(n)
                         Let b = ScanRun.LoadImage(Path.Combine(f.TextBox文件目录.Text, i.Text))
                         Select New With {b.Size, .Mean = ScanRun.Mean(b)}).OrderBy(Function(s) s.Size.Width).ToArray()
            Assert.InRange(sizes(0).Size.Width, 440, 520)
            Assert.InRange(sizes(0).Size.Height, 600, 680)
            Assert.InRange(sizes(1).Size.Width, 510, 590)
            Assert.InRange(sizes(1).Size.Height, 660, 740)
            ' A mean over 200 means each saved picture is mostly light page, not dark desk.
            Assert.True(sizes.All(Function(s) s.Mean > 200))
        Finally
            ScanRun.Quit(f)
            Environment.SetEnvironmentVariable("DOCCAM_SCENE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub SecondCameraPanelDraggedMovesItsPictureInTheJoinedCapture()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.ComboBox文件类型.SelectedIndex = 4
            f.CheckBox打开副摄像头.Checked = True
            Assert.True(WaitFor(Function() f.Panel10.Visible AndAlso Field(Of Bitmap)(f, "S_bm") IsNot Nothing), "second camera not open")
            f.CheckBox与主画合并.Checked = True
            ' left edge of the second camera's yellow bar in the joined capture
            Dim yellowLeft = Function() As Integer
                                 Using b = ScanRun.LoadImage(ScanRun.Capture(f))
                                     ' Scans columns from the left and checks rows 0, 4, … 36 of
                                     ' each for a yellow pixel. First throws if the bar is never
                                     ' found.
                                     Return Enumerable.Range(0, 1600).First(Function(x) Enumerable.Range(0, 10).Any(Function(j)
                                                                                                                      Dim c = b.GetPixel(x, j * 4)
                                                                                                                      Return c.R > 200 AndAlso c.G > 200 AndAlso c.B < 60
                                                                                                                  End Function))
                                 End Using
                             End Function
            Dim x0 = yellowLeft()
            Dim p0 = f.Panel10.Location
            Raise(f.Panel10, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
            Raise(f.Panel10, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 60, 40, 0))
            Raise(f.Panel10, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 60, 40, 0))
            ' The panel follows the event's relative move from (10,10) to (60,40), i.e. (50,30).
            Assert.Equal(New Point(p0.X + 50, p0.Y + 30), f.Panel10.Location)
            ' the panel moved 50 preview pixels: the picture moves as many camera pixels at the preview's scale
            Assert.InRange(yellowLeft() - x0, CInt(50 * 1600 / f.Panel11.Width) - 3, CInt(50 * 1600 / f.Panel11.Width) + 3)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub WiseShootCapturesEachPageOnceWhenStillButNotAMovingHandOrASmallMark()
        Scene({Page}, {New Rectangle(600, 300, 380, 100)})
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            f.Button连拍.PerformClick()
            Dim w = Global.Scan.My.MyProject.Forms.WiseShoot
            ' The capture button stays disabled while the wise shoot dialog is open.
            Assert.False(f.Button主头拍照.Enabled)
            w.Button开始.PerformClick()
            For i = 1 To 4
                If i > 1 Then
                    ' a hand moving over the desk, then the next page laid down
                    For x = 300 To 1000 Step 100
                        Scene({}, {New Rectangle(x, 300, 300, 500)})
                        WaitFor(Function() False, 100)
                    Next
                    ' Each new page has its block 150 lower, at y 450, 600 and 750, so each page
                    ' differs from the one before.
                    Scene({Page}, {New Rectangle(600, 150 + i * 150, 380, 100)})
                End If
                ' The dialog's count and the list must both reach i, so each page is captured
                ' once.
                Assert.True(WaitFor(Function() w.count = i AndAlso f.ListView1.Items.Count = i), "page " & i)
                ' lying still gives no second capture
                WaitFor(Function() False, 1000)
                Assert.Equal(i, w.count)
            Next
            ' a small mark (a tenth of a percent of the picture) is no new page
            Scene({Page}, {New Rectangle(600, 750, 380, 100), New Rectangle(700, 950, 40, 40)})
            WaitFor(Function() False, 1500)
            Assert.Equal(4, w.count)
            Using b = ScanRun.LoadImage(Path.Combine(f.TextBox文件目录.Text, f.ListView1.Items(1).Text))
                ' Item 1 is the second page, with its block at y 450 to 550: (790,500) lies inside
                ' it and is dark, while (790,250) is bare page and light.
                Assert.True(b.GetPixel(790, 500).G < 60 AndAlso b.GetPixel(790, 250).G > 150)
            End Using
            w.Button停止.PerformClick()
            w.Button关闭.PerformClick()
            Assert.True(f.Button主头拍照.Enabled)
        Finally
            ScanRun.Quit(f)
            Environment.SetEnvironmentVariable("DOCCAM_SCENE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub TimingShootTakesTheCountAtTheIntervalAndCanRunAgain()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            ScanRun.Click(f.Button定时连拍)
            Dim t = Global.Scan.My.MyProject.Forms.TimingShot
            Assert.False(f.Button主头拍照.Enabled)
            t.NumericUpDown张数.Value = 2
            t.NumericUpDown间隔.Value = 1
            t.Button开始.PerformClick()
            ' An interval of 1 second must become a 1000 ms timer.
            Assert.Equal(1000, f.Timer连拍.Interval)
            Assert.True(WaitFor(Function() f.ListView1.Items.Count = 2 AndAlso Not f.Timer连拍.Enabled))
            Assert.Equal("2", t.Label4.Text)
            ' A second run with count 1 must add one more capture, so the dialog can start again
            ' after finishing.
            t.NumericUpDown张数.Value = 1
            t.Button开始.PerformClick()
            Assert.True(WaitFor(Function() f.ListView1.Items.Count = 3 AndAlso Not f.Timer连拍.Enabled))
            t.Close()
            Assert.True(f.Button主头拍照.Enabled)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    ''' Number of jobs the print system has finished.
    Private Shared Function PrintedJobs() As Integer
        ' Counts the non-empty lines of the completed-jobs listing, one per job. The tests only
        ' use the change between two calls.
        Dim psi As New Diagnostics.ProcessStartInfo("lpstat", "-W completed -o") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Diagnostics.Process.Start(psi)
            Dim text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text.Split({ChrW(10)}, StringSplitOptions.RemoveEmptyEntries).Length
        End Using
    End Function

    <Fact>
    Public Sub CopyAndPrintSelectedReachThePrinterAPageEachAndThePreviewPrintsNothing()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            Dim jobs = PrintedJobs()
            f.Button打印.PerformClick()
            ' The print button must capture a copy, adding one list item, and send it to the
            ' printer.
            Assert.True(WaitFor(Function() f.ListView1.Items.Count = 1 AndAlso PrintedJobs() > jobs, 20000), "copy not printed")
            ' two pictures told apart by colour, selected against list order
            ImageVSformTests.Solid(1600, 1200, Color.Red).Save(Path.Combine(f.TextBox文件目录.Text, f.ListView1.Items(0).Text), Imaging.ImageFormat.Jpeg)
            ImageVSformTests.Solid(1600, 1200, Color.Blue).Save(ScanRun.Capture(f), Imaging.ImageFormat.Jpeg)
            f.ListView1.Items(1).Selected = True
            f.ListView1.Items(0).Selected = True

            ' print the selection, accepting the print dialog; then the preview, closed unprinted
            jobs = PrintedJobs()
            Dim pages As New List(Of Boolean)        ' a page each: whether it went to a preview
            ' Records, for each page printed, whether it went to a preview.
            AddHandler f.PrintDocument1.PrintPage, Sub(s, e) pages.Add(f.PrintDocument1.PrintController.IsPreview)
            Dim answer = DialogResult.OK
            ' The timer answers any modal form. OK clicks its accept button; any other answer sets
            ' DialogResult, which closes a modal form with that result.
            Dim accept As New Timer With {.Interval = 300}
            AddHandler accept.Tick, Sub()
                                        For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToArray()
                                            If answer = DialogResult.OK Then d.AcceptButton.PerformClick() Else d.DialogResult = answer
                                        Next
                                    End Sub
            accept.Start()
            f.ToolStripMenuItem1.PerformClick()
            Assert.True(WaitFor(Function() PrintedJobs() > jobs, 20000), "selection not printed")
            ' Two pages, neither of them a preview.
            Assert.Equal({False, False}, pages)
            pages.Clear()
            answer = DialogResult.Cancel
            accept.Interval = 3000                  ' time for the preview to render
            f.ToolStripMenuItem2.PerformClick()
            ' The preview must render at least two pages, all as preview, and the cancelled
            ' preview adds no printer job.
            Assert.True(pages.Count >= 2 AndAlso pages.All(Function(p) p))
            ' and a print after the preview reaches the printer again
            jobs = PrintedJobs()
            answer = DialogResult.OK
            accept.Interval = 300
            f.ToolStripMenuItem1.PerformClick()
            ' PerformClick returns only after the modal print dialog has been answered on a tick,
            ' so the timer can be stopped here.
            accept.Stop()
            Assert.True(WaitFor(Function() PrintedJobs() > jobs, 20000), "selection not printed after the preview")

            ' the pages in list order: fitted and centred on white, or stretched over the whole paper
            For Each fit In {True, False}
                If fit Then f.RadioButton原比例.Checked = True Else f.RadioButton缩放.Checked = True
                ' PreviewPrintController renders the pages to images instead of sending them to a
                ' printer.
                Dim pv As New Printing.PreviewPrintController()
                f.PrintDocument1.PrintController = pv
                f.PrintDocument1.Print()
                Dim shown = pv.GetPreviewPageInfo().Select(Function(p) New Bitmap(p.Image)).ToArray()
                Assert.Equal(2, shown.Length)
                Dim w = shown(0).Width, h = shown(0).Height
                Assert.True(shown(0).GetPixel(w \ 2, h \ 2).R > 200 AndAlso shown(1).GetPixel(w \ 2, h \ 2).B > 200)
                ' (w/10, h/20) lies in the margin when the picture is fitted, so it is white
                ' there. When stretched, the red picture covers it.
                Assert.Equal(fit, shown(0).GetPixel(w \ 10, h \ 20).G > 250)
            Next
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    ''' Prints as a printer does (no preview), into pictures.
    Private Class PrintToPictures
        Inherits Printing.PreviewPrintController
        ''' <summary>
        ''' Reporting IsPreview False makes the document behave as in a real print while the pages
        ''' are still kept as images.
        ''' </summary>
        Public Overrides ReadOnly Property IsPreview As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    <Fact>
    Public Sub ThePrintAfterThePreviewOfACopyPrintsTheCopy()
        Dim f = ScanRun.Start(Helpers.NewFolder())
        Try
            ImageVSformTests.Solid(1600, 1200, Color.Blue).Save(ScanRun.Capture(f), Imaging.ImageFormat.Jpeg)
            f.ListView1.Items(0).Selected = True
            ' a copy waiting to be printed (red), previewed, printed, then the selection (blue)
            Dim copy = Path.Combine(f.TextBox文件目录.Text, "copy.jpg")
            ImageVSformTests.Solid(1600, 1200, Color.Red).Save(copy, Imaging.ImageFormat.Jpeg)
            ' printpath and isCopytoprint set up a copy waiting to be printed.
            ScanRun.SetField(f, "printpath", copy)
            ScanRun.SetField(f, "isCopytoprint", True)
            Dim red As New List(Of Boolean)
            For Each c In {New Printing.PreviewPrintController(), New PrintToPictures(), New PrintToPictures()}
                f.PrintDocument1.PrintController = c
                f.PrintDocument1.Print()
                Using page As New Bitmap(c.GetPreviewPageInfo()(0).Image)
                    red.Add(page.GetPixel(page.Width \ 2, page.Height \ 2).R > 200)
                End Using
            Next
            ' The preview and the first real print both show the red copy, and the second print
            ' shows the blue selection. So only a real print uses up the waiting copy.
            Assert.Equal({True, True, False}, red)
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub

    <Fact>
    Public Sub SelectedThumbnailsMakeOneMultiPageTiff()
        Dim dir = Helpers.NewFolder()
        Dim f = ScanRun.Start(dir)
        Try
            ScanRun.Capture(f)
            ScanRun.Capture(f)
            ScanRun.Capture(f)
            ' Items 0 and 2 are selected out of three captures, so the TIFF must have two pages,
            ' each the full 1600x1200 frame.
            f.ListView1.Items(0).Selected = True
            f.ListView1.Items(2).Selected = True
            ScanRun.Click(f.ButtonTIF)
            Using b As New Bitmap(Directory.GetFiles(dir, "*.tiff").Single())
                Assert.Equal(2, b.GetFrameCount(Imaging.FrameDimension.Page))
                Assert.Equal(New Size(1600, 1200), b.Size)
            End Using
        Finally
            ScanRun.Quit(f)
        End Try
    End Sub
End Class
