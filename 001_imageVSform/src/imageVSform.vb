' Shows one picture in a user control and lets the user pan, zoom, rotate, step through the other
' pictures of its folder, and draw marks over it. The picture is placed by the offset and drawn
' size kept in mBmpObject. The marks sit on two pane-sized transparent layers, pBmp and
' glitterBmp. 画布刷新 stacks the picture and both layers into 显示区域缓冲 and paints that on screen. A
' left drag runs MouseDown, MouseMove and MouseUp: MouseDown sets up the pen, MouseMove pans or
' shows a preview, and MouseUp commits the stroke. The host is reached through three EventHandler
' fields whose sender is a string.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Public Class imageVSform
    ''' <summary>
    ''' Placement of the shown picture: mLeft/mTop is the pane position of its top-left corner and
    ''' can be negative after zooming or panning, showWidth/showHeight its drawn size, pBmp the
    ''' pane-sized mark layer, lastX/lastY the previous pointer position while panning.
    ''' </summary>
    Structure ImageObject
        Dim showWidth As Integer
        Dim showHeight As Integer
        Dim mTop As Integer
        Dim mLeft As Integer
        Dim BMP As Bitmap
        Dim lastX As Integer
        Dim lastY As Integer
        Dim isMouseIn As Boolean
        Dim pBmp As Bitmap
    End Structure
    Private mBmpObject As ImageObject
    Private mIsPaint As Boolean
    ''' <summary>
    ''' A percentage; MouseDown and MouseUp turn it into an alpha of 255 * value / 100, so 0 to 100
    ''' maps onto 0 to 255.
    ''' </summary>
    Private 透明度 As Integer
    Private 颜色 As Color
    Private 线宽 As Integer
    ''' <summary>
    ''' Shape code used by the mouse handlers; the meaning of each code is listed above
    ''' imageVSform_MouseMove.
    ''' </summary>
    Private myshape As Integer
    Private isSelect As Boolean = False
    Private FolderPath As String = ""
    ''' <summary>
    ''' Bare file names of the pictures in FolderPath; recPosition indexes the one shown.
    ''' </summary>
    Private imagePath() As String
    Private recPosition As Integer = 0
    ''' <summary>
    ''' Composite of all layers, rebuilt at pane size on every 画布刷新.
    ''' </summary>
    Public 显示区域缓冲 As Bitmap
    Private isDown As Boolean = False
    Dim startPoint As Point
    Dim endPoint As Point
    ''' <summary>
    ''' bufBmp holds the shape being dragged until MouseUp; glitterBmp is the highlighter layer,
    ''' drawn above pBmp.
    ''' </summary>
    Dim bufBmp As Bitmap
    Dim glitterBmp As Bitmap
    Private isLinkage As Boolean = False
    ''' <summary>
    ''' Segments of the current freehand or highlighter stroke, reset at each press and release.
    ''' </summary>
    Private LinePath As New GraphicsPath
    ''' <summary>
    ''' Passed back as the sender string of ClickEvent and OpenImgEvent so the host can tell panes
    ''' apart.
    ''' </summary>
    Public ID As Integer
    Dim shapeState As Integer = 0
    Dim Lpen As Pen

    Public Sub New()
        InitializeComponent()
        ' MouseDown and MouseMove are attached here; the other handlers use Handles clauses.
        AddHandler Me.MouseDown, AddressOf imageVSform_MouseDown
        AddHandler Me.MouseMove, AddressOf imageVSform_MouseMove
    End Sub

    Private Sub imageVSform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All three buffers start at the pane size the control has at load.
        Me.显示区域缓冲 = New Bitmap(Me.Width, Me.Height)
        bufBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
        glitterBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
    End Sub

    Private Sub imageVSform_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        适合大小()
    End Sub

    Private Sub imageVSform_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        画布刷新()
    End Sub

    ''' <summary>
    ''' True makes a left drag draw and blocks double-click opening; false makes a drag pan the
    ''' picture.
    ''' </summary>
    Public Sub EnablePaint(ByVal ePaint As Boolean)
        mIsPaint = ePaint
    End Sub
    ''' <summary>
    ''' The values are only stored; they take effect at the next left press, where MouseDown builds
    ''' Lpen from them.
    ''' </summary>
    Public Sub SetPainting(ByVal shape As Integer, ByVal LineW As Integer, ByVal col As Color, ByVal trans As Integer)
        myshape = shape
        线宽 = LineW
        颜色 = col
        透明度 = trans
    End Sub

    ''' <summary>
    ''' Replaces the mark, highlighter and preview layers with blank bitmaps; the picture and its
    ''' placement stay.
    ''' </summary>
    Public Sub delete()
        mBmpObject.pBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
        bufBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
        glitterBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
        画布刷新()
    End Sub

    Public Sub SetBmp(ByVal bm As Bitmap)
        mBmpObject.BMP = bm
        适合大小()
    End Sub

    ''' <summary>
    ''' With an existing mark layer, scales it to the current pane size and paints the picture and
    ''' marks straight to the screen. Without one, creates a blank transparent layer.
    ''' </summary>
    Public Sub pBmp_init()
        If mBmpObject.pBmp IsNot Nothing Then
            Dim bmp As New Bitmap(Me.Width, Me.Height)
            Dim gOverlay As Graphics = Graphics.FromImage(bmp)
            gOverlay.DrawImage(mBmpObject.pBmp, 0, 0, Me.Width, Me.Height)
            gOverlay.Dispose()
            mBmpObject.pBmp = bmp

            Dim bmp2 As New Bitmap(Me.Width, Me.Height)
            Dim G As Graphics = Graphics.FromImage(bmp2)
            G.Clear(Color.LightGray)
            If mBmpObject.BMP IsNot Nothing Then
                G.DrawImage(mBmpObject.BMP, mBmpObject.mLeft, mBmpObject.mTop, mBmpObject.showWidth, mBmpObject.showHeight)
            End If
            G.DrawImage(mBmpObject.pBmp, 0, 0, Me.Width, Me.Height)
            If isSelect Then
                G.DrawRectangle(New Pen(Color.Red, 2), New Rectangle(0, 0, Me.Width - 2, Me.Height - 2))
            End If
            ' This paint leaves out the highlighter layer; the next 画布刷新 puts it back.
            Me.CreateGraphics.DrawImage(bmp2, 0, 0)
            G.Dispose()
        Else
            mBmpObject.pBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
        End If
    End Sub

    ''' <summary>
    ''' Stacks the layers bottom to top into a fresh buffer: gray background, picture at its offset
    ''' and size, marks, highlighter, then a 2-pixel red border when selected.
    ''' </summary>
    Public Sub 画布刷新()
        If Me.显示区域缓冲 IsNot Nothing Then Me.显示区域缓冲.Dispose()
        Me.显示区域缓冲 = New Bitmap(Me.Width, Me.Height)
        If Me.显示区域缓冲.Equals(Nothing) Then Exit Sub
        Dim G As Graphics = Graphics.FromImage(Me.显示区域缓冲)
        If G.Equals(Nothing) Then Exit Sub
        G.Clear(Color.LightGray)
        If mBmpObject.BMP IsNot Nothing Then
            G.DrawImage(mBmpObject.BMP, mBmpObject.mLeft, mBmpObject.mTop, mBmpObject.showWidth, mBmpObject.showHeight)
        End If
        If mBmpObject.pBmp IsNot Nothing Then
            G.DrawImage(mBmpObject.pBmp, 0, 0, Me.Width, Me.Height)
        End If
        If glitterBmp IsNot Nothing Then
            G.DrawImage(glitterBmp, 0, 0, Me.Width, Me.Height)
        End If
        If isSelect Then
            G.DrawRectangle(New Pen(Color.Red, 2), New Rectangle(0, 0, Me.Width - 2, Me.Height - 2))
        End If
        ' The finished buffer goes to the screen in one draw, so the layers never show one by one.
        Using sg As Graphics = Me.CreateGraphics
            sg.DrawImage(Me.显示区域缓冲, 0, 0)
        End Using
        G.Dispose()
    End Sub

    ''' <summary>
    ''' Pictures smaller than the pane in both directions keep their own size. Otherwise the side
    ''' that overflows more is fitted and the picture is centred. Example: 1600x900 in a 400x300
    ''' pane has ratio 1.78 &gt; 1.33, so it shows 400x225.
    ''' </summary>
    Public Function 适合大小() As Integer
        If mBmpObject.BMP IsNot Nothing Then
            If mBmpObject.BMP.Width < Me.Width And mBmpObject.BMP.Height < Me.Height Then
                mBmpObject.showWidth = mBmpObject.BMP.Width
                mBmpObject.showHeight = mBmpObject.BMP.Height
            Else
                If mBmpObject.BMP.Width / mBmpObject.BMP.Height < Me.Width / Me.Height Then
                    mBmpObject.showHeight = Me.Height
                    mBmpObject.showWidth = Me.Height * (mBmpObject.BMP.Width / mBmpObject.BMP.Height)
                Else
                    mBmpObject.showWidth = Me.Width
                    mBmpObject.showHeight = Me.Width * (mBmpObject.BMP.Height / mBmpObject.BMP.Width)
                End If
            End If
            ' The Double halves round when stored as Integer: (300 - 225) / 2 = 37.5 becomes 38 by
            ' banker's rounding, and mLeft becomes 0.
            mBmpObject.mTop = (Me.Height - mBmpObject.showHeight) / 2
            mBmpObject.mLeft = (Me.Width - mBmpObject.showWidth) / 2
            画布刷新()
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Shows the picture at native size, centred, so a larger picture gets negative offsets.
    ''' Example: 800x600 in a 400x300 pane gives mTop -150 and mLeft -200.
    ''' </summary>
    Public Function 实际大小() As Integer
        If mBmpObject.BMP IsNot Nothing Then
            mBmpObject.mTop = -CInt((mBmpObject.BMP.Height - Me.Height) / 2)
            mBmpObject.mLeft = -CInt((mBmpObject.BMP.Width - Me.Width) / 2)
            mBmpObject.showWidth = mBmpObject.BMP.Width
            mBmpObject.showHeight = mBmpObject.BMP.Height
            画布刷新()
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Grows the drawn size by 1.5 up to twice the native size, keeping the picture's centre where
    ''' it was.
    ''' </summary>
    Public Function 放大() As Integer
        If mBmpObject.BMP IsNot Nothing Then
            Dim oldWidth As Integer = mBmpObject.showWidth
            Dim oldHeight As Integer = mBmpObject.showHeight
            If mBmpObject.showWidth = mBmpObject.BMP.Width * 2 Then
                Return 1
            End If
            ' Example with a 400x300 picture: width 400 becomes 600, height 300 / 400 * 600 = 450.
            ' A further step would reach 900 and is capped at 800x600.
            mBmpObject.showWidth *= 1.5
            mBmpObject.showHeight = mBmpObject.BMP.Height / mBmpObject.BMP.Width * mBmpObject.showWidth
            If mBmpObject.showWidth > mBmpObject.BMP.Width * 2 Or mBmpObject.showHeight > mBmpObject.BMP.Height * 2 Then
                mBmpObject.showWidth = mBmpObject.BMP.Width * 2
                mBmpObject.showHeight = mBmpObject.BMP.Height * 2
            End If
            ' Shifting by half the growth keeps the centre still: growing from 400 to 600 moves
            ' mLeft 100 to the left.
            mBmpObject.mTop = mBmpObject.mTop - CInt((mBmpObject.showHeight - oldHeight) / 2)
            mBmpObject.mLeft = mBmpObject.mLeft - CInt((mBmpObject.showWidth - oldWidth) / 2)
            画布刷新()
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Shrinks the drawn size by 1.5 down to one fifteenth of the native size, for example 100 for
    ''' a 1500-wide picture, keeping the centre still.
    ''' </summary>
    Public Function 缩小() As Integer
        If mBmpObject.BMP IsNot Nothing Then
            Dim oldWidth As Integer = mBmpObject.showWidth
            Dim oldHeight As Integer = mBmpObject.showHeight
            If mBmpObject.showWidth = mBmpObject.BMP.Width / 15 Then
                Return 1
            End If
            mBmpObject.showWidth /= 1.5
            mBmpObject.showHeight = mBmpObject.BMP.Height / mBmpObject.BMP.Width * mBmpObject.showWidth
            If mBmpObject.showWidth < mBmpObject.BMP.Width / 15 Or mBmpObject.showHeight < mBmpObject.BMP.Height / 15 Then
                mBmpObject.showWidth = mBmpObject.BMP.Width / 15
                mBmpObject.showHeight = mBmpObject.BMP.Height / 15
            End If
            mBmpObject.mTop = mBmpObject.mTop - CInt((mBmpObject.showHeight - oldHeight) / 2)
            mBmpObject.mLeft = mBmpObject.mLeft - CInt((mBmpObject.showWidth - oldWidth) / 2)
            画布刷新()
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Turns the picture a quarter turn counterclockwise and then refits it to the pane.
    ''' </summary>
    Public Function 左旋转() As Integer
        If mBmpObject.BMP IsNot Nothing Then
            Dim width As Integer = mBmpObject.BMP.Width, height As Integer = mBmpObject.BMP.Height
            Dim bmp As New Bitmap(height, width)
            ' RotateFlip turns BMP in place and swaps its dimensions. The result is drawn into a
            ' new height-by-width bitmap, and the rotated one is disposed.
            mBmpObject.BMP.RotateFlip(RotateFlipType.Rotate270FlipNone)
            Dim g As Graphics = Graphics.FromImage(bmp)
            g.DrawImage(mBmpObject.BMP, 0, 0, height, width)
            mBmpObject.BMP.Dispose()
            mBmpObject.BMP = bmp
            g.Dispose()
            适合大小()
        End If
        Return 1
    End Function
    Public Function 右旋转() As Integer
        If mBmpObject.BMP IsNot Nothing Then
            Dim width As Integer = mBmpObject.BMP.Width, height As Integer = mBmpObject.BMP.Height
            Dim bmp As New Bitmap(height, width)
            mBmpObject.BMP.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Dim g As Graphics = Graphics.FromImage(bmp)
            g.DrawImage(mBmpObject.BMP, 0, 0, height, width)
            mBmpObject.BMP.Dispose()
            mBmpObject.BMP = bmp
            g.Dispose()
            适合大小()
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Works only once a picture is shown and the folder list exists. At the first entry the index
    ''' stays at 0 and nothing reloads.
    ''' </summary>
    Public Function 上一张() As Integer
        If mBmpObject.BMP IsNot Nothing AndAlso imagePath IsNot Nothing Then
            recPosition -= 1
            If recPosition < 0 Then
                recPosition = 0
                Return 1
            End If
            If imagePath(recPosition) = "" Then
                Return 1
            End If

            ' Marks belong to one picture, so the mark layer is cleared before the previous file
            ' is loaded.
            mBmpObject.pBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
            Dim fs As New FileStream(FolderPath + "\" + imagePath(recPosition), FileMode.Open, FileAccess.Read)
            mBmpObject.BMP = LoadPicture(fs)
            适合大小()
            画布刷新()
            fs.Flush()
            fs.Close()
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Same as 上一张 but moves forward. At the last entry the index stays there and nothing reloads.
    ''' </summary>
    Public Function 下一张() As Integer
        If mBmpObject.BMP IsNot Nothing AndAlso imagePath IsNot Nothing Then
            recPosition += 1
            If recPosition > imagePath.Length - 1 Then
                recPosition = imagePath.Length - 1
                Return 1
            End If
            If imagePath(recPosition) = "" Then
                Return 1
            End If

            mBmpObject.pBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
            Dim fs As New FileStream(FolderPath + "\" + imagePath(recPosition), FileMode.Open, FileAccess.Read)
            mBmpObject.BMP = LoadPicture(fs)
            适合大小()
            画布刷新()
            fs.Flush()
            fs.Close()
        End If
        Return 1
    End Function

    ''' <summary>
    ''' The picture in the stream as a 32-bit copy: libgdiplus fails to turn 24-bit pictures in
    ''' place. The decoded picture is let go at once.
    ''' </summary>
    Private Shared Function LoadPicture(ByVal stream As Stream) As Bitmap
        Using img = Image.FromStream(stream, False)
            Return New Bitmap(img)
        End Using
    End Function

    ''' <summary>
    ''' Turns the red selection border on or off and repaints.
    ''' </summary>
    Public Sub SetSelectStatus(ByVal mSelect As Boolean)
        isSelect = mSelect
        画布刷新()
    End Sub
    ''' <summary>
    ''' Raised through Invoke, so the host must assign them before the matching action happens: the
    ''' pane's click, opening a picture, or panning while linked.
    ''' </summary>
    Public ClickEvent As EventHandler
    Public OpenImgEvent As EventHandler
    Public LinkageEvent As EventHandler
    ''' <summary>
    ''' Ignored in paint mode, so a double click while drawing does not open the file dialog.
    ''' </summary>
    Private Sub imageVSform_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        If mIsPaint Then
            Exit Sub
        End If
        OpenImage()
    End Sub
    ''' <summary>
    ''' Lists the folder of the chosen file, keeps only picture names, sets recPosition to the
    ''' chosen file, loads it, and tells the host through OpenImgEvent.
    ''' </summary>
    Public Sub OpenImage()
        '将图片放入imagepath的数组里，并确定当前打开的图片下标

        OpenFileDialog1.InitialDirectory = "C:\"
        OpenFileDialog1.Filter = "ImageFiles(*.jpg,*.png,*.jpeg,*.bmp)|*.jpg;*.png;*.jpeg;*.bmp|All files(*.*)|*.*"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            '确定文件夹路径
            Dim filestr As String = OpenFileDialog1.FileName
            FolderPath = IO.Path.GetDirectoryName(filestr)
            Dim dir As New System.IO.DirectoryInfo(FolderPath)
            Dim farray As IO.FileInfo() = dir.GetFiles()
            If farray.Equals(Nothing) Then Exit Sub
            Dim num As Integer = 0
            For j As Integer = 0 To farray.Length - 1
                ' Files are matched on the last three characters of the name (four for jpeg), ignoring case.
                Dim expName As String = Microsoft.VisualBasic.Right(farray(j).Name, 3)
                expName = expName.ToLower
                If expName = "jpg" Or expName = "bmp" Or expName = "png" Or farray(j).Name.ToLower.EndsWith(".jpeg") Then num += 1
            Next
            ' The first pass only counts matches so the array can be sized. With no match, num - 1
            ' = -1 gives an empty array.
            ReDim imagePath(num - 1)
            num = 0
            For j As Integer = 0 To farray.Length - 1
                Dim expName As String = Microsoft.VisualBasic.Right(farray(j).Name, 3)
                expName = expName.ToLower
                If expName = "jpg" Or expName = "bmp" Or expName = "png" Or farray(j).Name.ToLower.EndsWith(".jpeg") Then imagePath(num) = farray(j).Name : num += 1
            Next
            '打开文件
            For j As Integer = 0 To imagePath.Length - 1
                ' Compares full paths. If the chosen file is not in the list, as with a
                ' non-picture picked under All files, recPosition keeps its old value.
                If OpenFileDialog1.FileName = IO.Path.Combine(FolderPath, imagePath(j)) Then
                    recPosition = j
                    Exit For
                End If
            Next
            mBmpObject.pBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
            Dim fs As New FileStream(OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read)
            Try
                mBmpObject.BMP = LoadPicture(fs)
            Catch ex As ArgumentException
                ' Not a picture (All files): the stream is closed and the shown picture stays.
                fs.Close()
                Exit Sub
            End Try
            适合大小()
            fs.Flush()
            fs.Close()
            ' Rebuilds the mark layer at pane size and paints the newly fitted picture.
            pBmp_init()
            OpenImgEvent.Invoke(CStr(ID), Nothing)

        End If
    End Sub
    Public Sub SetIsLinkage(ByVal link As Boolean)
        isLinkage = link
    End Sub
    ''' <summary>
    ''' Moves the picture by x and y pixels and repaints. A linked host calls this on each pane with
    ''' the numbers from LinkageEvent.
    ''' </summary>
    Public Sub Linkage(ByVal x As Integer, ByVal y As Integer)
        Dim G As Graphics = Graphics.FromImage(显示区域缓冲)
        mBmpObject.mLeft = mBmpObject.mLeft + x
        mBmpObject.mTop = mBmpObject.mTop + y
        ' The clamps keep at least 100 pixels of the picture inside the pane. Example: a 400-wide
        ' pane with a 600-wide picture allows mLeft from 100 - 600 = -500 to 400 - 100 = 300.
        If mBmpObject.mLeft < 100 - mBmpObject.showWidth Then
            mBmpObject.mLeft = 100 - mBmpObject.showWidth
        End If
        If mBmpObject.mLeft > 显示区域缓冲.Width - 100 Then
            mBmpObject.mLeft = 显示区域缓冲.Width - 100
        End If
        If mBmpObject.mTop < 100 - mBmpObject.showHeight Then
            mBmpObject.mTop = 100 - mBmpObject.showHeight
        End If
        If mBmpObject.mTop > 显示区域缓冲.Height - 100 Then
            mBmpObject.mTop = 显示区域缓冲.Height - 100
        End If
        G.Clear(Color.LightGray)
        If mBmpObject.BMP IsNot Nothing Then
            G.DrawImage(mBmpObject.BMP, mBmpObject.mLeft, mBmpObject.mTop, mBmpObject.showWidth, mBmpObject.showHeight)
        End If
        If mBmpObject.pBmp IsNot Nothing Then
            G.DrawImage(mBmpObject.pBmp, 0, 0, Me.Width, Me.Height)
        End If
        If isSelect Then
            G.DrawRectangle(New Pen(Color.Red, 2), New Rectangle(0, 0, Me.Width - 2, Me.Height - 2))
        End If
        Me.CreateGraphics.DrawImage(显示区域缓冲, 0, 0)
        G.Dispose()
    End Sub

    ''' <summary>
    ''' A left press starts a drag: lastX/lastY keep the last pointer position for panning, startPoint
    ''' and endPoint the stroke. In paint mode Lpen is built here from the settings of SetPainting;
    ''' freehand (1) and highlighter (8) collect LinePath, which Timer1 draws until MouseUp.
    ''' </summary>
    Private Sub imageVSform_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Right and middle presses neither pan nor draw.
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        isDown = True
        mBmpObject.lastX = e.X
        mBmpObject.lastY = e.Y
        startPoint = e.Location
        endPoint = e.Location
        If mIsPaint Then
            If mBmpObject.pBmp Is Nothing Then pBmp_init()
            ' Alpha example: 透明度 = 50 gives 127.5, stored as 128. Values outside 0 to 100 give an
            ' alpha outside 0 to 255, which Color.FromArgb rejects.
            Lpen = New Pen(Color.FromArgb(255 * 透明度 / 100, 颜色), 线宽)
            ' The dashed pen keeps flat ends: libgdiplus puts the caps on every dash.
            If myshape <> 3 Then Lpen.StartCap = LineCap.Round
            Lpen.LineJoin = LineJoin.Round
            If myshape = 3 Then Lpen.DashStyle = DashStyle.Dash
            ' Code 4 gets an arrowhead at the end of the line; all other codes except the dashed
            ' line get round ends.
            If myshape = 4 Then Lpen.CustomEndCap = New AdjustableArrowCap(2, 2) Else If myshape <> 3 Then Lpen.EndCap = LineCap.Round
            ' Only the path-based shapes use the timer; the others are previewed in MouseMove.
            If myshape = 1 Or myshape = 8 Then
                LinePath.Reset()
                shapeState = 1
                Timer1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without paint mode a drag pans the picture by the pointer's move; when linked, the move
    ''' goes to the host as "dx*dy" through LinkageEvent, which pans every pane. In paint mode the
    ''' shape codes are 1 freehand, 2 line, 3 dashed line, 4 arrow, 5 triangle, 6 circle around the
    ''' press point, 7 rectangle, 8 highlighter, 9 eraser (clears the strokes along the path).
    ''' </summary>
    Private Sub imageVSform_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Moves without a left press are ignored.
        If Not isDown Then Exit Sub
        If Not mIsPaint Then
            Dim dx As Integer = e.X - mBmpObject.lastX
            Dim dy As Integer = e.Y - mBmpObject.lastY
            mBmpObject.lastX = e.X
            mBmpObject.lastY = e.Y
            If isLinkage Then
                ' The sender is the move as text, for example "5*-3" for 5 pixels right and 3 up.
                LinkageEvent.Invoke(dx & "*" & dy, Nothing)
            Else
                Linkage(dx, dy)
            End If
            Exit Sub
        End If
        If myshape = 1 Or myshape = 8 Then
            ' Each move adds one segment from the previous point, so the path follows the pointer.
            LinePath.AddLine(endPoint, e.Location)
            endPoint = e.Location
        ElseIf myshape = 9 Then
            Using g As Graphics = Graphics.FromImage(mBmpObject.pBmp)
                ' SourceCopy writes the transparent colour over the marks. Normal blending would
                ' draw a transparent pen with no visible effect.
                g.CompositingMode = CompositingMode.SourceCopy
                Dim ePen As New Pen(Color.Transparent, 线宽)
                ePen.StartCap = LineCap.Round
                ePen.EndCap = LineCap.Round
                g.DrawLine(ePen, endPoint, e.Location)
            End Using
            endPoint = e.Location
            画布刷新()
        ElseIf myshape >= 2 And myshape <= 7 Then
            ' A fresh preview on each move means only the shape at the current pointer position is
            ' shown.
            If bufBmp IsNot Nothing Then bufBmp.Dispose()
            bufBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
            Dim p1 As Point = startPoint, p2 As Point = e.Location
            Using g As Graphics = Graphics.FromImage(bufBmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                Select Case myshape
                    Case 2, 3, 4
                        g.DrawLine(Lpen, p1, p2)
                    Case 5
                        ' Vertices are the lower-left corner, the top middle and the pointer. For
                        ' example, press (10,10) and pointer (50,40) give (10,40), (30,10) and
                        ' (50,40).
                        g.DrawPolygon(Lpen, New Point() {New Point(p1.X, p2.Y), New Point(CInt((p2.X - p1.X) / 2) + p1.X, p1.Y), p2})
                    Case 6
                        ' The radius is the larger of the two distances. Press (100,100) and
                        ' pointer (130,110) give r = 30 and a 60x60 circle starting at (70,70).
                        Dim r As Integer = Math.Max(Math.Abs(p2.X - p1.X), Math.Abs(p2.Y - p1.Y))
                        g.DrawEllipse(Lpen, p1.X - r, p1.Y - r, r * 2, r * 2)
                    Case 7
                        ' Min and Abs let the rectangle be dragged in any direction from the press
                        ' point.
                        g.DrawRectangle(Lpen, Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Abs(p2.X - p1.X), Math.Abs(p2.Y - p1.Y))
                End Select
            End Using
            画布刷新()
            ' The preview is painted over the freshly refreshed pane, so it appears on top without
            ' being part of the layers.
            Me.CreateGraphics.DrawImage(bufBmp, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' On release in paint mode, the preview is committed: to glitterBmp for the highlighter, to
    ''' the mark layer for every other code.
    ''' </summary>
    Private Sub imageVSform_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        isDown = False
        If mIsPaint Then
            Dim myc As Color = Color.FromArgb(255 * 透明度 / 100, 颜色)
            If myshape = 8 Then
                Using g As Graphics = Graphics.FromImage(glitterBmp)
                    g.DrawImage(bufBmp, 0, 0)
                    g.Dispose()
                End Using
            Else
                If mBmpObject.pBmp IsNot Nothing Then
                    Using g As Graphics = Graphics.FromImage(mBmpObject.pBmp)
                        g.DrawImage(bufBmp, 0, 0)
                        g.Dispose()
                    End Using
                End If
            End If

            ' A blank preview keeps a committed shape from being committed again by the next
            ' stroke.
            If bufBmp IsNot Nothing Then bufBmp.Dispose()
            bufBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
            画布刷新()
        End If
        ' Ends path drawing in every mode, so the timer never outlives a press.
        shapeState = 0
        Timer1.Enabled = False
        LinePath.Reset()
    End Sub
    ''' <summary>
    ''' On each tick the whole path so far is drawn again: freehand into the preview, highlighter
    ''' straight into its layer. Each result is then shown on screen.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If bufBmp Is Nothing Then
            bufBmp = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
        End If
        If myshape = 1 Then
            Using g As Graphics = Graphics.FromImage(bufBmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.DrawPath(Lpen, LinePath)
                g.Dispose()
            End Using
            Me.CreateGraphics.DrawImage(bufBmp, 0, 0)
        End If
        If myshape = 8 Then
            Using g As Graphics = Graphics.FromImage(glitterBmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.DrawPath(Lpen, LinePath)
                g.Dispose()
                Me.CreateGraphics.DrawImage(glitterBmp, 0, 0)
            End Using
        End If
    End Sub

    Private Sub imageVSform_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' With a delta of 120 and 3 scroll lines, 120 * 3 / 150 = 2.4 is stored as 2.
        Dim numScrolls As Integer = e.Delta * SystemInformation.MouseWheelScrollLines / 150
        ' The pointer in the pane's own coordinates, wherever the pane and its form stand.
        Dim pointer As Point = Me.PointToClient(Cursor.Position)
        ' Turning the wheel forward shrinks the picture and turning it back enlarges it, but only
        ' while the pointer is strictly inside the pane.
        If numScrolls > 0 Then
            If pointer.X > 0 And pointer.X < Me.Width And pointer.Y > 0 And pointer.Y < Me.Height Then
                缩小()
            End If
        Else
            If pointer.X > 0 And pointer.X < Me.Width And pointer.Y > 0 And pointer.Y < Me.Height Then
                放大()
            End If

        End If
    End Sub

    Private Sub imageVSform_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ' Tells the host which pane was clicked by passing the ID as text.
        ClickEvent.Invoke(CStr(ID), Nothing)
    End Sub
End Class
