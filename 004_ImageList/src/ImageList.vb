' Shows the picture files of one folder as a horizontal strip of thumbnails inside a user control,
' with selection, scrolling, opening, copying, renaming and deleting. LoadImagePath collects the
' jpg, bmp and png names into the pImageObj array and starts a thread that builds each thumbnail
' and its cell position. When that thread finishes it marshals a call to 刷新显示, which paints every
' visible cell into an off-screen bitmap and copies it to the control. The mouse and menu handlers
' hit-test against the mLeft and mRight bounds written by the last redraw, so a redraw must run
' before clicks resolve correctly. The host reads HaveSeletPath and learns of changes through the
' ClickEvent, InitEvent, DeleteEvent and ClickUpEvent delegate fields.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Threading
Imports System.Threading.Thread
Public Class ImageList

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Scratch copy of pImageObj for the delete and add routines: the array is copied in, entries
    ''' are removed or shifted, and the array is rebuilt from it with fresh positions and ids.
    ''' </summary>
    Private pImgList As New List(Of ImageObj) '用于删除，添加图片时，暂时用作转移

    ''' <summary>
    ''' One entry per listed picture, and its index equals its id and its left-to-right position; it
    ''' is Nothing until a folder with pictures is loaded or an image is added.
    ''' </summary>
    Private pImageObj() As ImageObj '定义图片对象数组，用来存储和图片有关信息

    ''' <summary>
    ''' Holds the same file names as pImageObj and is filled alongside it in LoadImagePath.
    ''' </summary>
    Private imagePath() As String '存储路径数组

    ''' <summary>
    ''' Thumbnail size computed for the picture being read; LoadImage and AddImagePath share these
    ''' two fields and overwrite them for each picture.
    ''' </summary>
    Dim 图像高度 As Integer

    Dim 图像宽度 As Integer

    ''' <summary>
    ''' Top and left at which 刷新显示 draws the current thumbnail so that it sits centred inside its
    ''' cell.
    ''' </summary>
    Dim ImageTop As Integer

    Dim ImageLeft As Integer

    ''' <summary>
    ''' Gap in pixels between cells; together with 区域宽度 each cell takes 108 pixels, so cell k spans
    ''' x1 = 8(k+1)+100k to x2 = 108(k+1), for example 116 to 216 for cell 1.
    ''' </summary>
    Const space = 8

    ''' <summary>
    ''' Box that a thumbnail must fit in, 60 wide and 75 tall; the 0.8 ratio test in the loaders is
    ''' 60/75.
    ''' </summary>
    Const ReWidth = 60

    Const ReHeight = 75

    ''' <summary>
    ''' Size of one cell; cells sit at y 3 to 128, which is 3 plus 区域高度, and that is the vertical
    ''' range every hit test checks.
    ''' </summary>
    Const 区域宽度 = 100

    Const 区域高度 = 125

    ''' <summary>
    ''' Folder of the current list; every file operation joins it to the stored file name with a
    ''' backslash.
    ''' </summary>
    Private FolderPath As String

    ''' <summary>
    ''' True once thumbnails are ready; until then 刷新显示 only clears the surface and the mouse-down
    ''' handler does nothing.
    ''' </summary>
    Private isLoad As Boolean = False

    ''' <summary>
    ''' Characters per caption line, measured in ImageList_Load and starting from the four-character
    ''' seed.
    ''' </summary>
    Private strcount As Integer = 4

    ''' <summary>
    ''' First and last fully visible cell indexes; 刷新显示 derives StartIndex from the scroll position
    ''' and keeps the difference EndIndex minus StartIndex unchanged.
    ''' </summary>
    Private StartIndex As Integer = 0

    Private EndIndex As Integer = 0

    ''' <summary>
    ''' Last index actually drawn and hit-tested; it is one past EndIndex so that a partly visible
    ''' cell at the right edge is drawn too, unless EndIndex is already the last cell.
    ''' </summary>
    Private endcount As Integer

    ''' <summary>
    ''' Tells the next redraw to recompute EndIndex and the scroll bar range; it is set after
    ''' loading, deleting, adding and resizing.
    ''' </summary>
    Private isLoadOver As Boolean = False

    ''' <summary>
    ''' Horizontal pixel shift of the whole strip, 36 pixels to the left for each scroll unit.
    ''' </summary>
    Private GrapLeft As Integer = 0

    Private TempLeft As Integer = 0

    ''' <summary>
    ''' True while TextBox1 is shown for renaming; the next Enter in the box or the next mouse-down
    ''' on the control commits the name.
    ''' </summary>
    Private isRename As Boolean = False

    Private moreMeWidth As Integer

    ''' <summary>
    ''' True while a left-button drag that started outside every cell is drawing the dashed
    ''' selection box.
    ''' </summary>
    Private IsNotImageDown As Boolean = False

    ''' <summary>
    ''' Corners of the dashed selection box: fx and fy are where the drag began, ex and ey are the
    ''' current pointer position.
    ''' </summary>
    Private fx, fy, ex, ey As Integer

    ''' <summary>
    ''' Raised by Ctrl-clicks and by cells swept into the drag box, and reset to 0 by a left click
    ''' without Ctrl; while it is above 0 a right click keeps the current selection for the context
    ''' menu instead of reselecting.
    ''' </summary>
    Private MultiSelect As Integer = 0 '表示是否按住ctrl鼠标连续点击

    ''' <summary>
    ''' Full paths of the selected pictures, read by the host; rebuilt on every mouse-up, and set to
    ''' a single path after a load or an add.
    ''' </summary>
    Public HaveSeletPath As New List(Of String) '已经选中的图片，在删除或者复制时使用

    ''' <summary>
    ''' Tracked from the control's own key events, so Ctrl counts only while this control has the
    ''' focus.
    ''' </summary>
    Private isCtrlDown As Boolean = False

    ''' <summary>
    ''' Index of the picture being renamed, saved when the rename box opens and used when the new
    ''' name is committed.
    ''' </summary>
    Private renameIndex As Integer
    ''' <summary>
    ''' Thread running LoadImage; setting stopLoad makes it stop at the next picture.
    ''' </summary>
    Private loadThread As Thread
    Private stopLoad As Boolean = False

    ''' <summary>
    ''' Extension kept from the old name, such as ".jpg", and appended to the typed name on commit.
    ''' </summary>
    Private renameSuffix As String

    ''' <summary>
    ''' The ANSI entry point is declared, so strings are marshalled as ANSI; passed as plain
    ''' in-only strings, so vbNullString arrives as a null pointer.
    ''' </summary>
    Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" _
        (ByVal hWnd As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpOperation As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFile As String, _
        <MarshalAs(UnmanagedType.LPStr)> ByVal lpParameters As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' These are delegate fields rather than events: the control calls Invoke on them directly and
    ''' passes a file name or "yes"/"no" as the sender, so the host assigns each one before use.
    ''' ClickEvent receives the file name of the clicked cell.
    ''' </summary>
    Public ClickEvent As EventHandler

    ''' <summary>
    ''' Receives the name of the picture that becomes the first selection after a load, an add or a
    ''' delete.
    ''' </summary>
    Public InitEvent As EventHandler

    ''' <summary>
    ''' Called with no arguments after a removal that leaves at least one picture.
    ''' </summary>
    Public DeleteEvent As EventHandler

    ''' <summary>
    ''' Receives "yes" when any picture is selected and "no" otherwise.
    ''' </summary>
    Public ClickUpEvent As EventHandler

    ''' <summary>
    ''' Finds how many caption characters fit in a cell: the run of 'a' grows one letter at a time
    ''' until its 宋体 9 width reaches 92 pixels (区域宽度 minus 8), and strcount ends as the length of
    ''' that first run.
    ''' </summary>
    Private Sub ImageList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim f As New Font("宋体", 9)
        Dim str As String = "aaaa"
        Dim w As Integer = TextRenderer.MeasureText(str, f).Width
        While w < 区域宽度 - 8
            str = str + "a"
            strcount = strcount + 1
            w = TextRenderer.MeasureText(str, f).Width
            If strcount > 区域宽度 Then Exit While '防止死循环
        End While
    End Sub
    ''' <summary>
    ''' Count of pictures in the list; it is zero after a folder with no pictures or after every
    ''' picture is removed, and AddImagePath treats zero as an empty list.
    ''' </summary>
    Private pImgCount As Integer = 0
    ''' <summary>
    ''' Redraws after the control is covered or restored. Before loading finishes it paints a blank
    ''' surface when the list is empty and a centred status text while thumbnails are still being
    ''' built; with no array at all it draws nothing.
    ''' </summary>
    Private Sub ImageList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        '用以解决最小化再恢复时空白的情况
        If isLoad Then
            刷新显示()
        Else
            '表示还没加载图像
            If pImageObj Is Nothing Then
                Return
            End If
            Dim bmp As New Bitmap(Me.Width, Me.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                If pImgCount <= 0 Then
                    g.Clear(Me.BackColor)
                Else
                    g.Clear(Me.BackColor)
                    Dim f As New Font("宋体", 10)
                    Dim brush As New SolidBrush(Color.Black)
                    Dim pstrwidth As Integer = TextRenderer.MeasureText("正在加载预览图...", f).Width
                    Dim pstrheight As Integer = TextRenderer.MeasureText("正在加载预览图...", f).Height
                    g.DrawString("正在加载预览图...", f, brush, CInt((Me.Width - pstrwidth) / 2), CInt((Me.Height - pstrheight) / 2))
                End If
            End Using
            Me.CreateGraphics.DrawImage(bmp, 0, 0)
        End If

    End Sub

    Private Sub ImageList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The next redraw counts the visible cells and the scroll range again for the new width.
        If isLoad Then isLoadOver = True
    End Sub

    '界面上对应的结构，包含位置坐标信息，选中状态等，可在控件内定义，因此放在这里合适

    Public Structure ImageObj

        Public path As String           '图片路径

        Public bmp As Bitmap            '保存在内存中的图片

        Public mLeft As Integer

        Public mRight As Integer

        Public x1, y1, x2, y2 As Integer    '矩形区域左上和右下坐标

        Public 是否选中 As Boolean          '图片是否处于选中的状态

        Public id As Integer                '图片id

    End Structure

    ''' <summary>
    ''' Starts showing a folder: it counts the picture files, sizes the arrays, stores the names and
    ''' hands the thumbnail work to a background thread. A file counts as a picture by the last
    ''' three letters of its name, lowercased, so "A.JPG" is included and "b.jpeg" is not. Any
    ''' exception, such as a folder that cannot be read, is swallowed, and the result is 1 on every
    ''' path.
    ''' </summary>
    Public Function LoadImagePath(ByVal mpath As String) As Integer
        '加载图片路径，此时只是把路径放入了关键的对象数组中
        '需要读取文件夹中的图片，并将关键对象的属性初始化，包括文件的路径信息
        ' A load still running for the previous folder is stopped before its arrays are replaced.
        If loadThread IsNot Nothing Then stopLoad = True : loadThread.Join() : stopLoad = False

        ' Clearing both flags first makes the Refresh below, and any paint during loading, show
        ' the blank or status surface instead of the old thumbnails.
        isLoadOver = False

        isLoad = False

        Me.Refresh()                '此处，需要将之前的图像擦去，图像读取失败时清空surface

        Try
            FolderPath = mpath
            Dim dirInfo As DirectoryInfo = New DirectoryInfo(FolderPath)
            Dim files() As FileInfo
            files = dirInfo.GetFiles()      '得到文件夹下的所有文件
            If Not files.Equals(Nothing) Then
                Dim i As Integer
                Dim pic_Count As Integer = 0
                ' The first pass only counts, so both arrays can be sized exactly before the
                ' second pass fills them.
                For i = 0 To files.Length - 1   '此循环用于判断，并预存放文件的路径
                    Dim path As String = Strings.Right(files(i).Name, 3) '取得后面3位，表示拓展名
                    path = path.ToLower
                    If path = "jpg" Or path = "bmp" Or path = "png" Then
                        pic_Count = pic_Count + 1
                    End If
                Next
                If pic_Count > 0 Then
                    ReDim imagePath(pic_Count - 1)          '初始化路径数组
                    ReDim pImageObj(pic_Count - 1)          '初始化对象数组
                    pImgCount = pic_Count
                Else
                    pImgCount = 0
                    ' With no pictures the host is told that nothing is selected and the surface
                    ' is cleared; the old pImageObj array stays in place, but a pImgCount of 0
                    ' marks the list as empty for AddImagePath.
                    ClickUpEvent.Invoke("no", Nothing)
                    Dim bmp As New Bitmap(Me.Width, Me.Height)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        g.Clear(Me.BackColor)
                        Dim bCanvas As New SolidBrush(Me.BackColor)
                        g.FillRectangle(bCanvas, New Rectangle(0, 0, Me.Width, Me.Height))
                    End Using
                    Me.CreateGraphics.DrawImage(bmp, 0, 0)
                    Return 1
                End If
                pic_Count = 0
                ' The second pass applies the same test as the first, so pic_Count ends equal to
                ' the array length.
                For i = 0 To files.Length - 1               '此循环用于取路径
                    Dim path As String = Strings.Right(files(i).Name, 3) '取得后面3位，表示拓展名
                    path = path.ToLower
                    If path = "jpg" Or path = "bmp" Or path = "png" Then
                        imagePath(pic_Count) = files(i).Name
                        pImageObj(pic_Count).path = files(i).Name
                        pic_Count = pic_Count + 1
                    End If
                Next
                ' The thread reads only names that are already stored; the arrays are not resized
                ' until the next LoadImagePath, which stops this thread first.
                loadThread = New Thread(AddressOf LoadImage)           '开启另一线程加载图像
                loadThread.Start()
            End If
        Catch ex As Exception

        End Try
        Return 1
    End Function

    ''' <summary>
    ''' Runs on loadThread and builds a thumbnail and a cell position for each name, then selects
    ''' the first picture. At the end it marshals the redraw to the UI thread with BeginInvoke,
    ''' because the control's surface and scroll bar belong to that thread.
    ''' </summary>
    Private Sub LoadImage()
        '在访问Image.FromFile一个方法之后，不管是pictureBox还是Graphics控件，都会无限期的锁定文件。
        ' 只有结束进程才能解除对这个文件的使用，这个文件也就不能删除。 
        '因此这里通过FileStream读取图片，使用完成后关闭流并释放图片

        ' A picture that cannot be read gets an empty thumbnail, and loading goes on.
        On Error Resume Next

        Dim k As Integer

        Dim flag As Boolean = True

        StartIndex = 0
        ' The flag is checked once per picture, so a stop request waits at most for the current
        ' file.
        For k = 0 To pImageObj.Length - 1
            If stopLoad Then Exit For
            If pImageObj(k).path <> "" Then
                Dim myFileStream As New FileStream(FolderPath & "\" & pImageObj(k).path, FileMode.Open, FileAccess.Read)
                Dim myBitMap As Bitmap = Bitmap.FromStream(myFileStream, False)
                If myBitMap Is Nothing Then myBitMap = New Bitmap(ReWidth, ReHeight)
                ' A picture whose width-to-height ratio is below the box's 0.8 is fitted by
                ' height, otherwise by width. For example, 300x900 gives a ratio of 0.33, so the
                ' height is 75 and the width 25; 800x600 gives 1.33, so the width is 60 and the
                ' height 45.
                If myBitMap.Width / myBitMap.Height < 0.8 Then
                    '按照高度来
                    图像高度 = ReHeight
                    图像宽度 = ReHeight * (myBitMap.Width / myBitMap.Height)
                Else
                    图像宽度 = ReWidth
                    图像高度 = ReWidth * (myBitMap.Height / myBitMap.Width)
                End If

                ' Only the thumbnail is kept; the stream is closed and the full bitmap disposed so
                ' that the file stays free for renaming and deleting.
                Dim smallBmp As Bitmap = myBitMap.GetThumbnailImage(图像宽度, 图像高度, Nothing, System.IntPtr.Zero)
                myFileStream.Flush()
                myFileStream.Close()
                myBitMap.Dispose()
                myBitMap = Nothing
                pImageObj(k).bmp = smallBmp
                pImageObj(k).id = k
                ' The cell layout is fixed and does not depend on the thumbnail size: cell k runs
                ' from 108k+8 to 108(k+1) and from y 3 to 128.
                pImageObj(k).x1 = space * (k + 1) + 区域宽度 * k
                pImageObj(k).y1 = 3
                pImageObj(k).x2 = (space + 区域宽度) * (k + 1)
                pImageObj(k).y2 = 128
                ' The first picture starts selected; InitEvent is invoked here on the loading
                ' thread, so its handler runs off the UI thread.
                If k = 0 Then
                    pImageObj(k).是否选中 = True
                    InitEvent.Invoke(pImageObj(k).path, Nothing)
                    HaveSeletPath.Clear()
                    HaveSeletPath.Add(FolderPath & "\" & pImageObj(k).path)
                Else
                    pImageObj(k).是否选中 = False
                End If
                ' Only a first estimate of EndIndex; the redraw queued below runs with isLoadOver
                ' set and replaces it.
                If flag AndAlso (space + 图像宽度) * (k + 1) > Me.Width Then
                    EndIndex = k
                    flag = False
                End If
            End If
        Next
errorLoad:        '图片失败处理流程
        ' Both flags are set even when the loop stopped early, so the redraw treats the list as
        ' loaded.
        isLoadOver = True
        isLoad = True
        Me.BeginInvoke(New EventHandler(AddressOf 委托刷新))
    End Sub

    Private Sub 委托刷新(ByVal sender As Object, ByVal e As System.EventArgs)
        刷新显示()
    End Sub

    ''' <summary>
    ''' Draws the whole strip. When isLoadOver is set it first finds the last fully visible cell and
    ''' sets the scroll range. It then turns the scroll value into a pixel shift, picks the cells to
    ''' draw, and draws each one's frame, thumbnail, wrapped caption and selection tint into an
    ''' off-screen bitmap, followed by the dashed drag box. It also writes mLeft and mRight for each
    ''' drawn cell, which the mouse handlers use for hit-testing.
    ''' </summary>
    Private Sub 刷新显示()
        If isLoad Then
            Dim m As Integer = 0
            If isLoadOver Then '最初加载缩略图时，添加完毕，当前加载图片范围
                For m = 0 To pImageObj.Length - 1
                    ' Each scroll unit is 36 pixels, so 3 units move one 108-pixel cell. Example:
                    ' with width 500 and ten pictures, the x2 values are 108, 216, 324, 432 and
                    ' 540, so m is 4 and EndIndex is 4, and Maximum becomes (10-1-4)*3 plus
                    ' LargeChange, three units for each cell past the edge.
                    If pImageObj(m).x2 >= Me.Width - 8 Then '第m张时就超过长度了
                        '但是第m张显示不全
                        EndIndex = m '注意，EndIndex表示第m个完全显示
                        moreMeWidth = EndIndex
                        '在此处计算滚动条的范围问题 m表示没有显示完全的那个 后面共pImageObj.length-1-m  + ScrollSmallChange
                        HScrollBar1.Maximum = (pImageObj.Length - 1 - m) * 3 + HScrollBar1.LargeChange
                        HScrollBar1.Value = 0
                        '设置加载完成标志
                        isLoadOver = False
                        Exit For
                    Else
                        '后面全部能完整显示 结束索引EndIndex是最后一个
                        EndIndex = pImageObj.Length - 1
                        moreMeWidth = EndIndex
                        HScrollBar1.Maximum = pImageObj.Length - 1 + HScrollBar1.LargeChange
                        HScrollBar1.Value = 0
                        isLoadOver = False
                    End If
                Next
            End If
            Dim delta As Integer = 0
            If (Me.Width = 0) Or (Me.Height = 0) Then Exit Sub '高度或宽度为0时，不重新绘图
            ' When the last cell ends inside the control the strip cannot scroll, so any stale
            ' scroll value is ignored.
            If pImageObj(pImageObj.Length - 1).x2 <= Me.Width Then
                '只要显示的总长度  比显示窗口小，那么就不要滚动了
                delta = 0
            Else
                delta = HScrollBar1.Value
            End If
            ' Example: a scroll value of 3 gives GrapLeft -108 and StartIndex 108/108 = 1, and
            ' EndIndex moves up by the same amount, so the same number of cells stays visible.
            GrapLeft = (-delta) * 36
            Dim fanwei As Integer = EndIndex - StartIndex
            StartIndex = Math.Abs(CInt(GrapLeft / (space + 区域宽度)))
            EndIndex = fanwei + StartIndex
            Dim bmp As New Bitmap(Me.Width, Me.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Me.BackColor)
                If EndIndex = pImageObj.Length - 1 Then
                    endcount = EndIndex
                Else
                    endcount = EndIndex + 1  '因为存在左边擦去一部分，右边多出一张的情况
                End If
                For m = StartIndex To endcount
                    Dim pen As Pen = New Pen(Color.LightGray, 1)
                    ' The 60x75 gray frame is centred in the 100-wide cell by the 20-pixel inset.
                    g.DrawRectangle(pen, pImageObj(m).x1 + 20 + GrapLeft, 3, ReWidth, ReHeight)  '框出灰色的那块区
                    pImageObj(m).mLeft = pImageObj(m).x1 + GrapLeft      '修改鼠标在显示范围内的左右边界 然后在mousedown判断到底点到了哪个图片
                    pImageObj(m).mRight = pImageObj(m).x1 + GrapLeft + 区域宽度
                    ' Centres the thumbnail vertically in the frame: a thumbnail 45 pixels high
                    ' gets a top of 3 + 15 = 18.
                    ImageTop = 3 + CInt((ReHeight - pImageObj(m).bmp.Height) / 2)    '直接调整上下边距  这个距离是 距离控件的最上面
                    ImageLeft = pImageObj(m).x1 + (区域宽度 - pImageObj(m).bmp.Width) / 2 + GrapLeft  '注意此处多加了一个GRAPLEFT

                    g.DrawImage(pImageObj(m).bmp, ImageLeft, ImageTop, pImageObj(m).bmp.Width, pImageObj(m).bmp.Height)
                    '获取名字长度
                    Dim len As Integer = pImageObj(m).path.Length '第i张图片名字长度
                    Dim caption As String = ""

                    ' Splits the name into lines of strcount characters, each ending in a line
                    ' break; with strcount 4, for example, "cat1.png" becomes "cat1" and ".png".
                    For i = 1 To len Step strcount '增量为strcount 如果小于len的话 一定会有划线部分
                        caption = caption & Mid(pImageObj(m).path, i, strcount) & vbCrLf
                    Next

                    Dim textBrush As SolidBrush = New SolidBrush(Color.Black)
                    Dim captionFont As Font = New System.Drawing.Font("宋体", 9) '字体是中文宋体
                    Dim pstrwidth As Integer = TextRenderer.MeasureText(caption, captionFont).Width
                    Dim pstrheight As Integer = TextRenderer.MeasureText(caption, captionFont).Height            '文字的高度
                    ' The caption is centred on its widest line and always starts at y 80, just
                    ' under the frame.
                    g.DrawString(caption, captionFont, textBrush, pImageObj(m).x1 + CInt((区域宽度 - pstrwidth) / 2) + GrapLeft, 80)
                    '区域内文字距离此像素点的宽度和高度
                    '                           此处不矩形框了 用一个色块代替4个矩形框
                    If pImageObj(m).是否选中 Then
                        Dim myBrush As SolidBrush = New SolidBrush(Color.FromArgb(150, Color.LightBlue)) '半透明的颜色
                        g.FillRectangle(myBrush, New Rectangle(pImageObj(m).x1 + 20 + GrapLeft, 3, ReWidth, ReHeight))
                        g.FillRectangle(myBrush, New Rectangle(pImageObj(m).x1 + CInt((区域宽度 - pstrwidth) / 2) + GrapLeft, 80, pstrwidth, pstrheight)) '只是文字部分
                    End If
                Next

                '按住鼠标左键在空白处拖动时，画出虚线选择框
                If IsNotImageDown Then
                    Dim pen As Pen = New Pen(Color.DimGray, 1)
                    pen.DashStyle = Drawing2D.DashStyle.Dash  '设置为虚线
                    g.DrawLine(pen, fx, fy, ex, fy)
                    g.DrawLine(pen, ex, fy, ex, ey)
                    g.DrawLine(pen, ex, ey, fx, ey)
                    g.DrawLine(pen, fx, ey, fx, fy)
                    pen.Dispose()
                End If
            End Using
            ' Drawing into a bitmap first and copying it in one call means the strip never appears
            ' half drawn.
            Using sg As Graphics = Me.CreateGraphics
                sg.DrawImage(bmp, 0, 0)
            End Using
            bmp.Dispose()
            TempLeft = GrapLeft

        Else
            '表示还没加载图像
            Dim bmp As New Bitmap(Me.Width, Me.Height)
            ' Not loaded: the control is cleared to its background colour.
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Me.BackColor)
                Dim bCanvas As New SolidBrush(Me.BackColor)
                g.FillRectangle(bCanvas, New Rectangle(0, 0, Me.Width, Me.Height))
            End Using
            Using sg As Graphics = Me.CreateGraphics
                sg.DrawImage(bmp, 0, 0)
            End Using
            bmp.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Scrolling is ignored when every cell fits, which matches the no-scroll rule in 刷新显示.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        If pImageObj Is Nothing Then Exit Sub
        If pImageObj(pImageObj.Length - 1).x2 <= Me.Width Then
            Exit Sub
        End If
        刷新显示()
    End Sub

    '双击事件
    Private Sub ImageList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDoubleClick

        ' Clears the selection on every drawn cell, selects the cell under the pointer, reports it
        ' through ClickEvent, and opens the file with its associated program. ShellExecute with no
        ' verb uses the default verb, and show command 3 asks for a maximized window.
        Dim i As Integer
        For i = StartIndex To endcount
            pImageObj(i).是否选中 = False
            If (e.X > pImageObj(i).mLeft And e.X < pImageObj(i).mRight And e.Y > 3 And e.Y < 128) Then
                pImageObj(i).是否选中 = True
                ClickEvent.Invoke(pImageObj(i).path, Nothing)

                Dim filePath As String
                filePath = FolderPath & "\" & pImageObj(i).path

                ShellExecute(0, vbNullString, filePath, vbNullString, vbNullString, 3)
            End If
        Next

    End Sub

    '鼠标按下时不仅要判断选中状态，还要判断图片位置

    Private Sub ImageList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' A press is handled in three parts, selection, the start of a possible drag box, and
        ' committing an open rename, and the strip is then redrawn.
        If isLoad Then
            Dim i As Integer, hit As Boolean
            ' With Ctrl held, a left click adds the cell under the pointer without clearing the
            ' others, and MultiSelect counts these clicks.
            If isCtrlDown Then
                If e.Button = MouseButtons.Left Then
                    For i = StartIndex To endcount
                        If (e.X > pImageObj(i).mLeft And e.X < pImageObj(i).mRight And e.Y > 3 And e.Y < 128) Then
                            pImageObj(i).是否选中 = True
                            MultiSelect = MultiSelect + 1
                            Exit For
                        End If
                    Next
                End If

            Else
                ' A plain left click ends any multi-selection. A right click while MultiSelect is
                ' above 0 leaves the selection intact so the context menu acts on all of it; a
                ' right click while MultiSelect is 0 reselects like a left click. Only the drawn
                ' cells are cleared, so selected cells scrolled out of view stay selected.
                If e.Button = MouseButtons.Left Then
                    MultiSelect = 0
                End If
                If MultiSelect = 0 Then
                    For i = StartIndex To endcount
                        pImageObj(i).是否选中 = False
                        If (e.X > pImageObj(i).mLeft And e.X < pImageObj(i).mRight And e.Y > 3 And e.Y < 128) Then
                            pImageObj(i).是否选中 = True
                            ClickEvent.Invoke(pImageObj(i).path, Nothing)
                        End If
                    Next
                End If
            End If
            ' A press outside every cell starts the dashed drag box; both corners start at the
            ' press point, so the box is empty until the pointer moves.
            If e.Button = MouseButtons.Left Then
                hit = False
                For i = StartIndex To endcount
                    If (e.X > pImageObj(i).mLeft And e.X < pImageObj(i).mRight And e.Y > 3 And e.Y < 128) Then
                        hit = True
                        Exit For
                    End If
                Next
                If Not hit Then
                    IsNotImageDown = True
                End If
                fx = e.X : fy = e.Y
                ex = fx : ey = fy
            End If

            ' Clicking anywhere while the rename box is open commits the typed name, the same way
            ' Enter does; an unchanged name leaves the file as it is.
            If isRename Then                                '取消重命名
                Dim oldName As String = pImageObj(renameIndex).path
                TextBox1.Visible = False
                isRename = False
                Try
                    If oldName <> TextBox1.Text & renameSuffix Then Rename(FolderPath & "\" & oldName, FolderPath & "\" & TextBox1.Text & renameSuffix)
                    pImageObj(renameIndex).path = TextBox1.Text & renameSuffix
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
            刷新显示()
        End If
    End Sub

    ''' <summary>
    ''' Ends a drag box, then rebuilds HaveSeletPath from every entry in the array, including cells
    ''' not drawn, and tells the host through ClickUpEvent whether anything is selected. The
    ''' selection part runs for any button.
    ''' </summary>
    Private Sub ImageList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

        If e.Button = MouseButtons.Left Then
            If IsNotImageDown Then
                IsNotImageDown = False
                fx = 0 : fy = 0
                ex = 0 : ey = 0
                刷新显示()
            End If
        End If

        Dim haveSlect As Boolean = False
        If pImageObj IsNot Nothing Then
            HaveSeletPath.Clear()
            Dim i As Integer
            For i = 0 To pImageObj.Length - 1
                If pImageObj(i).是否选中 = True Then
                    HaveSeletPath.Add(FolderPath & "\" & pImageObj(i).path)
                    haveSlect = True
                End If
            Next
        End If

        If haveSlect = True Then

            ClickUpEvent.Invoke("yes", Nothing)

        Else

            ClickUpEvent.Invoke("no", Nothing)

        End If

    End Sub

    ''' <summary>
    ''' While the box is being dragged, cells are selected by comparing their bounds with the box's
    ''' horizontal span only.
    ''' </summary>
    Private Sub ImageList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = MouseButtons.Left And IsNotImageDown Then
            Dim i As Integer
            For i = StartIndex To endcount
                If (e.X > pImageObj(i).mLeft And e.X < pImageObj(i).mRight And e.Y > 3 And e.Y < 128) Then
                    pImageObj(i).是否选中 = True
                    Exit For
                End If
            Next
            ex = e.X : ey = e.Y
            ' Dragging right to left selects cells whose right edge lies strictly between the
            ' pointer and the start point; dragging left to right selects cells whose left edge
            ' does. Example with no scroll: start 50 and pointer 300 select cells 1 and 2 (left
            ' edges 116 and 224) and clear cell 0 (left edge 8). The pointer is clamped to 0 or to
            ' the control width.
            If fx > ex Then     '从右向左拉的
                If ex < 0 Then ex = 0
                For i = StartIndex To endcount
                    If pImageObj(i).mRight > ex And pImageObj(i).mRight < fx Then
                        pImageObj(i).是否选中 = True
                        MultiSelect = MultiSelect + 1
                    Else
                        pImageObj(i).是否选中 = False
                    End If
                Next
            ElseIf fx < ex Then
                If ex > Me.Width Then ex = Me.Width
                For i = StartIndex To endcount
                    If pImageObj(i).mLeft < ex And pImageObj(i).mLeft > fx Then
                        pImageObj(i).是否选中 = True
                        MultiSelect = MultiSelect + 1
                    Else
                        pImageObj(i).是否选中 = False
                    End If
                Next
            End If
            刷新显示()
        End If
    End Sub

    ''' <summary>
    ''' Key events arrive here only while the control itself has the focus.
    ''' </summary>
    Private Sub ImageList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.ControlKey Then
            isCtrlDown = True
        End If
    End Sub

    Private Sub ImageList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ControlKey Then
            isCtrlDown = False
        End If
    End Sub

    '右键菜单的删除选中图片的功能，此处先删除对象，然后重新排列对象数组，并重新绘制列表
    Private Sub 删除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除ToolStripMenuItem.Click
        ' Deletes every selected picture from disk and from the list, then rebuilds the array with
        ' a fresh layout and ids and redraws. Entries are looked up by id, which equals their old
        ' index, because each RemoveAt shifts the indexes of later entries.
        If pImageObj Is Nothing Then
            Return
        End If
        pImgList.Clear()
        '复制对象至列表
        pImgList.AddRange(pImageObj)
        Dim lstpos As New List(Of Integer)
        Dim a, b, l, k As Integer
        For a = 0 To pImgList.Count - 1          '将所有选择的放到临时列表中
            If pImgList(a).是否选中 = True Then
                lstpos.Add(pImgList(a).id)
            End If
        Next

        For b = 0 To lstpos.Count - 1            '选择的ID号
            For l = 0 To pImgList.Count - 1      '判断列表的每个ID号是否和选择的是一样的 有的话 就删除
                If pImgList(l).id = lstpos(b) Then
                    ' The file is deleted before its entry is removed; if File.Delete throws, the
                    ' exception leaves the handler before the array is rebuilt.
                    File.Delete(FolderPath + "\" + pImgList(l).path)
                    pImgList.RemoveAt(l)
                    Exit For
                End If
            Next
        Next

        pImgCount = pImgList.Count

        ' An empty result sends "no", marks the control as unloaded and clears the surface.
        If pImgList.Count = 0 Then
            ClickUpEvent.Invoke("no", Nothing)
            isLoad = False
            刷新显示()
            Return
        End If

        ' Positions and ids are recomputed from the new order, and isLoadOver makes the next
        ' redraw recompute the visible range and the scroll bar.
        ReDim pImageObj(0 To pImgList.Count - 1)
        StartIndex = 0
        isLoadOver = True
        For k = 0 To pImgList.Count - 1
            pImageObj(k).x1 = space * (k + 1) + 区域宽度 * k
            pImageObj(k).y1 = 3
            pImageObj(k).x2 = (space + 区域宽度) * (k + 1)
            pImageObj(k).y2 = 128
            pImageObj(k).bmp = pImgList(k).bmp
            pImageObj(k).path = pImgList(k).path
            pImageObj(k).是否选中 = pImgList(k).是否选中
            pImageObj(k).id = k
        Next
        刷新显示()

        ' The first picture is marked selected after the redraw, so its tint appears at the next
        ' redraw; InitEvent then reports its name and DeleteEvent signals the removal.
        pImageObj(0).是否选中 = True     '设定第一张选中 需要计算其路径等信息并绘出来

        InitEvent.Invoke(pImageObj(0).path, Nothing)

        DeleteEvent.Invoke(Nothing, Nothing)


    End Sub

    Private Sub 打开ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 打开ToolStripMenuItem.Click
        ' Opens only the first selected cell among those drawn, with the default verb and a
        ' maximized window.
        If pImageObj Is Nothing Then
            Return
        End If
        Dim i As Integer
        For i = StartIndex To endcount
            If pImageObj(i).是否选中 = True Then
                Dim filePath As String
                filePath = FolderPath & "\" & pImageObj(i).path

                ShellExecute(0, vbNullString, filePath, vbNullString, vbNullString, 3)
                Exit For
            End If
        Next
    End Sub

    Private Sub 复制ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 复制ToolStripMenuItem.Click
        ' Puts the first selected drawn picture on the clipboard as a one-element file name array
        ' in the "FileNameW" format; the True argument keeps the data on the clipboard after the
        ' program exits.
        If pImageObj Is Nothing Then
            Return
        End If
        Dim i As Integer
        For i = StartIndex To endcount
            If pImageObj(i).是否选中 = True Then
                Dim strpath As String = FolderPath & "\" & pImageObj(i).path
                Dim arrList As Array = Array.CreateInstance(Type.GetType("System.String"), 1)
                arrList.SetValue(strpath, 0)
                Dim obj As DataObject = New DataObject("FileNameW", arrList)
                Clipboard.SetDataObject(obj, True)
                Exit For
            End If
        Next
    End Sub

    '右键菜单重命名

    Private Sub 重命名ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 重命名ToolStripMenuItem.Click
        ' Opens an edit box over the caption of the first selected drawn cell, sized to the
        ' measured name plus 2 pixels and placed at y 79, just above the caption's 80.
        If pImageObj Is Nothing Then
            Return
        End If
        Dim i As Integer
        For i = StartIndex To endcount
            If pImageObj(i).是否选中 = True Then
                isRename = True
                Dim f As New Font("宋体", 9)
                Dim pstrwidth As Integer = TextRenderer.MeasureText(pImageObj(i).path, f).Width         '每行的宽度
                Dim pstrHeight As Integer = TextRenderer.MeasureText(pImageObj(i).path, f).Height
                TextBox1.Top = 79
                TextBox1.Left = pImageObj(i).mLeft + CInt((区域宽度 - pstrwidth) / 2) - 2
                TextBox1.Width = pstrwidth + 2
                TextBox1.Height = pstrHeight + 2
                TextBox1.Visible = True
                TextBox1.Focus()
                ' The box shows the name up to its last dot, and the last four characters are kept
                ' as the suffix: "cat.jpg" gives "cat" and ".jpg".
                TextBox1.Text = pImageObj(i).path.Substring(0, pImageObj(i).path.LastIndexOf("."))
                renameSuffix = Strings.Right(pImageObj(i).path, 4)
                renameIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enter commits the rename in the same way as a mouse-down on the control; the file on disk is
    ''' renamed only when the name has changed.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter AndAlso isRename Then
            '此时回车，就用文本框中的文字加上后缀作为新文件名，并重命名文件
            Dim oldName As String = pImageObj(renameIndex).path
            TextBox1.Visible = False
            isRename = False
            ' The stored name changes only once the file is renamed on disk; a failure is shown.
            Try
                If oldName <> TextBox1.Text & renameSuffix Then Rename(FolderPath & "\" & oldName, FolderPath & "\" & TextBox1.Text & renameSuffix)
                pImageObj(renameIndex).path = TextBox1.Text & renameSuffix
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub


    '右键菜单属性
    Private Sub 属性ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 属性ToolStripMenuItem.Click
        ' Passes the control's window handle and the full path of the first selected drawn picture
        ' to FilePropertie.ShowPropertie.
        If pImageObj Is Nothing Then
            Return
        End If
        Dim i As Integer
        For i = StartIndex To endcount
            If pImageObj(i).是否选中 = True Then
                Dim pfullPath As String = FolderPath & "\" & pImageObj(i).path
                FilePropertie.ShowPropertie(Me.Handle, pfullPath)
                Exit For
            End If
        Next
    End Sub

    '提供一个删除函数，接受多个数据 文件名加路径
    '首先检查 删除的路径里有是否包含 当前文件夹里面的文件

    Public Sub DeleteImage(ByVal paths As List(Of String))
        ' Removes from the list each entry whose full path equals one of the given paths, using an
        ' exact, case-sensitive string comparison; files on disk are not touched, and paths
        ' outside the folder match nothing. The rebuild that follows is the same as in the delete
        ' menu.
        If pImageObj Is Nothing Then
            Return
        End If
        pImgList.Clear()
        '复制对象至列表
        pImgList.AddRange(pImageObj)
        Dim a, b, l, k As Integer

        For a = 0 To paths.Count - 1          '要删除的路径
            For l = 0 To pImgList.Count - 1      '判断列表的每个路径是否和要删除的是一样的 有的话 就删除
                If FolderPath & "\" & pImgList(l).path = paths(a) Then
                    pImgList.RemoveAt(l)
                    Exit For
                End If
            Next
        Next

        pImgCount = pImgList.Count

        If pImgList.Count = 0 Then
            ClickUpEvent.Invoke("no", Nothing)
            isLoad = False
            刷新显示()
            Return
        End If

        ReDim pImageObj(0 To pImgList.Count - 1)
        StartIndex = 0
        isLoadOver = True
        For k = 0 To pImgList.Count - 1
            pImageObj(k).x1 = space * (k + 1) + 区域宽度 * k
            pImageObj(k).y1 = 3
            pImageObj(k).x2 = (space + 区域宽度) * (k + 1)
            pImageObj(k).y2 = 128
            pImageObj(k).bmp = pImgList(k).bmp
            pImageObj(k).path = pImgList(k).path
            pImageObj(k).是否选中 = pImgList(k).是否选中
            pImageObj(k).id = k
        Next
        刷新显示()

        pImageObj(0).是否选中 = True     '设定第一张选中 需要计算其路径等信息并绘出来

        InitEvent.Invoke(pImageObj(0).path, Nothing)

        DeleteEvent.Invoke(Nothing, Nothing)

    End Sub

    Public Sub DeleteImage2(ByVal paths As String)
        ' Works like DeleteImage for a single full path; only the first matching entry is removed.
        If pImageObj Is Nothing Then
            Return
        End If
        pImgList.Clear()
        '复制对象至列表
        pImgList.AddRange(pImageObj)
        Dim l, k As Integer

        For l = 0 To pImgList.Count - 1      '判断列表的每个路径是否和要删除的是一样的 有的话 就删除
            If FolderPath & "\" & pImgList(l).path = paths Then
                pImgList.RemoveAt(l)
                Exit For
            End If
        Next


        pImgCount = pImgList.Count

        If pImgList.Count = 0 Then
            ClickUpEvent.Invoke("no", Nothing)
            isLoad = False
            刷新显示()
            Return
        End If

        ReDim pImageObj(0 To pImgList.Count - 1)
        StartIndex = 0
        isLoadOver = True
        For k = 0 To pImgList.Count - 1
            pImageObj(k).x1 = space * (k + 1) + 区域宽度 * k
            pImageObj(k).y1 = 3
            pImageObj(k).x2 = (space + 区域宽度) * (k + 1)
            pImageObj(k).y2 = 128
            pImageObj(k).bmp = pImgList(k).bmp
            pImageObj(k).path = pImgList(k).path
            pImageObj(k).是否选中 = pImgList(k).是否选中
            pImageObj(k).id = k
        Next
        刷新显示()

        pImageObj(0).是否选中 = True     '设定第一张选中 需要计算其路径等信息并绘出来

        InitEvent.Invoke(pImageObj(0).path, Nothing)

        DeleteEvent.Invoke(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Adds one picture from the current folder at the front of the list, selected, and reports it;
    ''' mpath is a bare file name joined to FolderPath. The three branches cover a list with no
    ''' array yet, an empty list (pImgCount 0), and a non-empty list, in which the existing entries
    ''' shift right by one cell.
    ''' </summary>
    Public Sub AddImagePath(ByVal mpath As String)
        If pImageObj Is Nothing Then
            pImgCount = 1
            ReDim pImageObj(0 To 0)
            Dim myFileStream As New FileStream(FolderPath & "\" & mpath, FileMode.Open, FileAccess.Read)
            Dim myBitMap As Bitmap = Bitmap.FromStream(myFileStream, False)
            If myBitMap.Width / myBitMap.Height < 0.8 Then
                '按照高度来
                图像高度 = ReHeight
                图像宽度 = ReHeight * (myBitMap.Width / myBitMap.Height)
            Else
                图像宽度 = ReWidth
                图像高度 = ReWidth * (myBitMap.Height / myBitMap.Width)
            End If


            Dim smallBmp As Bitmap = myBitMap.GetThumbnailImage(图像宽度, 图像高度, Nothing, System.IntPtr.Zero)
            myFileStream.Flush()
            myFileStream.Close()
            myBitMap.Dispose()
            myBitMap = Nothing
            pImageObj(0).x1 = space
            pImageObj(0).y1 = 3
            pImageObj(0).x2 = space + 区域宽度
            pImageObj(0).y2 = 128
            pImageObj(0).bmp = smallBmp
            pImageObj(0).path = mpath
            pImageObj(0).是否选中 = True
            pImageObj(0).id = 0
            StartIndex = 0
            isLoadOver = True
            isLoad = True

        ElseIf pImgCount <= 0 Then

            ' The array left over from an earlier folder still holds old entries, so it is
            ' replaced with a one-cell array.
            pImgCount = 1
            pImgList.Clear()
            ReDim pImageObj(0 To 0)
            Dim myFileStream As New FileStream(FolderPath & "\" & mpath, FileMode.Open, FileAccess.Read)
            Dim myBitMap As Bitmap = Bitmap.FromStream(myFileStream, False)
            If myBitMap.Width / myBitMap.Height < 0.8 Then
                '按照高度来
                图像高度 = ReHeight
                图像宽度 = ReHeight * (myBitMap.Width / myBitMap.Height)
            Else
                图像宽度 = ReWidth
                图像高度 = ReWidth * (myBitMap.Height / myBitMap.Width)
            End If


            Dim smallBmp As Bitmap = myBitMap.GetThumbnailImage(图像宽度, 图像高度, Nothing, System.IntPtr.Zero)
            myFileStream.Flush()
            myFileStream.Close()
            myBitMap.Dispose()
            myBitMap = Nothing
            pImageObj(0).x1 = space
            pImageObj(0).y1 = 3
            pImageObj(0).x2 = space + 区域宽度
            pImageObj(0).y2 = 128
            pImageObj(0).bmp = smallBmp
            pImageObj(0).path = mpath
            pImageObj(0).是否选中 = True
            pImageObj(0).id = 0
            StartIndex = 0
            isLoadOver = True
            isLoad = True

        Else
            '将新加入的数据放在数组第0位   然后将所有数据往后挪一位
            '已经有数据时 复制数据至列表
            pImgList.Clear()
            pImgList.AddRange(pImageObj)

            pImgCount = pImgList.Count

            ' The new array is one longer than the old list: index 0 takes the new picture, and
            ' old entry k moves to k+1 with its position recomputed and its selection cleared.
            ' With three pictures, for example, old index 2 moves to 3 and gets x1 = 8*4 + 300 =
            ' 332.
            ReDim pImageObj(0 To pImgList.Count)

            Dim k As Integer = 0

            Dim myFileStream As New FileStream(FolderPath & "\" & mpath, FileMode.Open, FileAccess.Read)
            Dim myBitMap As Bitmap = Bitmap.FromStream(myFileStream, False)
            If myBitMap.Width / myBitMap.Height < 0.8 Then
                '按照高度来
                图像高度 = ReHeight
                图像宽度 = ReHeight * (myBitMap.Width / myBitMap.Height)
            Else
                图像宽度 = ReWidth
                图像高度 = ReWidth * (myBitMap.Height / myBitMap.Width)
            End If
            Dim smallBmp As Bitmap = myBitMap.GetThumbnailImage(图像宽度, 图像高度, Nothing, System.IntPtr.Zero)
            myFileStream.Flush()
            myFileStream.Close()
            myBitMap.Dispose()
            myBitMap = Nothing
            pImageObj(0).x1 = space * (k + 1) + 区域宽度 * k
            pImageObj(0).y1 = 3
            pImageObj(0).x2 = (space + 区域宽度) * (k + 1)
            pImageObj(0).y2 = 128
            pImageObj(0).bmp = smallBmp
            pImageObj(0).path = mpath
            pImageObj(0).是否选中 = True
            pImageObj(0).id = 0
            StartIndex = 0
            isLoadOver = True

            For k = 0 To pImgList.Count - 1
                Dim t As Integer = k + 1
                pImageObj(t).x1 = space * (t + 1) + 区域宽度 * t
                pImageObj(t).y1 = 3
                pImageObj(t).x2 = (space + 区域宽度) * (t + 1)
                pImageObj(t).y2 = 128
                pImageObj(t).bmp = pImgList(k).bmp
                pImageObj(t).path = pImgList(k).path
                pImageObj(t).是否选中 = False
                pImageObj(t).id = t
            Next

        End If
        刷新显示()
        ' After the redraw the host receives the new name through InitEvent, and the selection
        ' list is set to just that picture.
        InitEvent.Invoke(mpath, Nothing)
        '将添加的添加到选中项 而不是全部选中
        HaveSeletPath.Clear()
        HaveSeletPath.Add(FolderPath & "\" & mpath)
        ClickUpEvent.Invoke("yes", Nothing)
    End Sub


    '设置下一张图片并自动选中

    Public Sub NextOrLast_Image(ByVal pos As Integer)
        ' Selects only pos and, if pos lies outside StartIndex..EndIndex, scrolls by 3 units, one
        ' 108-pixel cell, before redrawing. The redraw recomputes StartIndex from the scroll
        ' value: with EndIndex 3 and pos 4, the value moves from 0 to 3 and StartIndex becomes 1.
        ' Only one step is taken, so pos is expected to lie next to the visible range.
        For i As Integer = 0 To pImageObj.Length - 1
            If i <> pos Then
                pImageObj(i).是否选中 = False
            Else
                pImageObj(i).是否选中 = True
            End If
        Next
        If pos > EndIndex Then
            EndIndex = EndIndex + 1 '此时应该带有动画一格一格进行
            StartIndex = StartIndex + 1
            HScrollBar1.Value = HScrollBar1.Value + 3

        ElseIf pos < StartIndex Then
            EndIndex = EndIndex - 1
            StartIndex = StartIndex - 1
            HScrollBar1.Value = HScrollBar1.Value - 3
        End If
        刷新显示()
    End Sub

End Class
