' Holds the fields and native bindings of a Windows Forms window. It keeps the child controls as
' Friend WithEvents fields, along with camera, drawing and recording state, and Declare statements
' for hgbcap2.dll, KHCAPDLL.dll, HGB_record.dll, gdi32, winmm, kernel32 and user32. Declare
' statements are implicitly Shared, and those written without an access modifier are Public. The
' CamCallFunc delegate fields match the callback parameter of the KHCAPDLL preview functions. The
' IntPtr fields share their type with the getbuf results and the rora buffer arguments. The GDI
' imports, the raster-op constant and the window-message constants pair with BitBlt and
' PostMessage.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports LormeDor.ShowPiece

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ShowPiece
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents ToolTip1 As ToolTip
    ''' <summary>
    ''' Declaring a control WithEvents lets Handles clauses attach handlers to whatever instance the
    ''' field currently holds. Assigning a different control to the field moves those handlers to
    ''' the new instance and detaches them from the old one.
    ''' </summary>
    Friend WithEvents PictureBox保存 As PictureBox
    Friend WithEvents PictureBox图形 As PictureBox
    Friend WithEvents PictureBox透明度 As PictureBox
    Friend WithEvents PictureBox线型 As PictureBox
    Friend WithEvents PictureBox颜色 As PictureBox
    Friend WithEvents PictureBox线宽 As PictureBox
    Friend WithEvents PictureBox删除 As PictureBox
    Friend WithEvents PictureBox橡皮刷 As PictureBox
    Friend WithEvents PictureBox荧光笔 As PictureBox
    Friend WithEvents PictureBox画笔3 As PictureBox
    Friend WithEvents PictureBox画笔2 As PictureBox
    Friend WithEvents PictureBox画笔1 As PictureBox
    Friend WithEvents LineWidth6 As LineWidth.LineWidth
    Friend WithEvents LineWidth5 As LineWidth.LineWidth
    Friend WithEvents Label_Tran As Label
    Friend WithEvents Panel_Tran As Panel
    Friend WithEvents LineWidth4 As LineWidth.LineWidth
    Friend WithEvents LineWidth3 As LineWidth.LineWidth
    Friend WithEvents PictureBox矩形 As PictureBox
    Friend WithEvents LineWidth2 As LineWidth.LineWidth
    Friend WithEvents LineType4 As LineType.LineType
    Friend WithEvents LineWidth1 As LineWidth.LineWidth
    Friend WithEvents LineType3 As LineType.LineType
    Friend WithEvents MColor8 As mColor.mColor
    Friend WithEvents LineType2 As LineType.LineType
    Friend WithEvents MColor7 As mColor.mColor
    Friend WithEvents MColor6 As mColor.mColor
    Friend WithEvents MColor5 As mColor.mColor
    Friend WithEvents MColor4 As mColor.mColor
    Friend WithEvents LineType1 As LineType.LineType
    Friend WithEvents MColor3 As mColor.mColor
    Friend WithEvents MColor2 As mColor.mColor
    Friend WithEvents MColor1 As mColor.mColor
    Friend WithEvents Panel透明度 As Panel
    Friend WithEvents VTrackBar1 As mTrack.vTrackBar
    Friend WithEvents PictureBox三角 As PictureBox
    Friend WithEvents Panel图形 As Panel
    Friend WithEvents PictureBox圆形 As PictureBox
    Friend WithEvents Panel颜色 As Panel
    Friend WithEvents Panel线宽 As Panel
    Friend WithEvents Panel线型 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox移动 As PictureBox
    Friend WithEvents Panel_Btools As Panel
    Friend WithEvents PictureBox设置 As PictureBox
    Friend WithEvents PictureBox开启辅助 As PictureBox
    Friend WithEvents PictureBox适合屏幕 As PictureBox
    Friend WithEvents PictureBox实际像素 As PictureBox
    Friend WithEvents PictureBox缩小 As PictureBox
    Friend WithEvents PictureBox放大 As PictureBox
    Friend WithEvents PictureBox高速 As PictureBox
    Friend WithEvents PictureBox高质 As PictureBox
    Friend WithEvents Panel分辨率 As Panel
    Friend WithEvents Label分辨率 As Label
    Friend WithEvents PictureBox退出 As PictureBox
    Friend WithEvents PictureBox全屏 As PictureBox
    Friend WithEvents PictureBox最小化 As PictureBox
    Friend WithEvents PictureBox录像 As PictureBox
    Friend WithEvents PictureBox拍照 As PictureBox
    Friend WithEvents PictureBox图像比较 As PictureBox
    Friend WithEvents PictureBox右旋 As PictureBox
    Friend WithEvents PictureBox左旋 As PictureBox
    Friend WithEvents Panel设置 As Panel
    Friend WithEvents HTrackBar亮度 As hTrackBar.hTrackBar
    Friend WithEvents Label亮度 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents PictureBox对比默认 As PictureBox
    Friend WithEvents PictureBox亮度默认 As PictureBox
    Friend WithEvents HTrackBar对比度 As hTrackBar.hTrackBar
    Friend WithEvents Label对比度 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents PictureBox对焦默认 As PictureBox
    Friend WithEvents PictureBox曝光默认 As PictureBox
    Friend WithEvents PictureBox饱和默认 As PictureBox
    Friend WithEvents HTrackBar对焦 As hTrackBar.hTrackBar
    Friend WithEvents Label对焦 As Label
    Friend WithEvents HTrackBar曝光 As hTrackBar.hTrackBar
    Friend WithEvents Label曝光 As Label
    Friend WithEvents HTrackBar饱和度 As hTrackBar.hTrackBar
    Friend WithEvents Label饱和度 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents ImageText曝光 As ImageText.ImageText
    Friend WithEvents ImageText对焦 As ImageText.ImageText
    Friend WithEvents ImageText产品信息 As ImageText.ImageText
    Friend WithEvents ImageText冻结视频 As ImageText.ImageText
    Friend WithEvents ImageText设备列表 As ImageText.ImageText
    Friend WithEvents ImageText自定目录 As ImageText.ImageText
    Friend WithEvents Panel开启辅助 As Panel
    Friend WithEvents Panel_dpi As Panel
    Friend WithEvents Timer1 As Timer
    ''' <summary>
    ''' The chosen folder is read from SelectedPath, which only reflects the user's choice after
    ''' ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents Panel设备列表 As Panel
    Friend WithEvents PanelSecCam As Panel
    Friend WithEvents PanelSecCamTitle As Panel
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TimerClose As Timer
    Friend WithEvents TimerClose2 As Timer
    Friend WithEvents Timer2切换 As Timer
    Friend WithEvents Timer画线 As Timer
    Friend WithEvents Timer3 As Timer

    ''' <summary>
    ''' CamCallFunc is the delegate type that previewDeviceA, previewDeviceB and CloseDevice take as
    ''' a callback. A delegate handed to native code must stay referenced from managed code for as
    ''' long as the native side may call it, or the garbage collector can reclaim it.
    ''' </summary>
    Private callback As CamCallFunc
    Private callback2 As CamCallFunc
    ''' <summary>
    ''' Plain addresses of the type getbuf and getbuf2 return and the rora routines take as their
    ''' last argument. The garbage collector neither tracks nor frees the memory behind them.
    ''' </summary>
    Private bufo As IntPtr
    Private bufo2 As IntPtr
    Private mySecCam As secondCam
    Private 画笔对象1 As pObject
    Private 画笔对象2 As pObject
    Private 画笔对象3 As pObject
    Private 荧光笔对象 As pObject
    Private 橡皮刷对象 As pObject
    Private 图形对象 As pObject

    Public myMainCam As mainCam
    ''' <summary>
    ''' Three distinct Byte codes, 1 to 3, so one Byte value can tell the three kinds of control
    ''' apart.
    ''' </summary>
    Const IdControl As Byte = &H1
    '  1描述文字
    Const TxtControl As Byte = &H2   '2数值文字
    Const CheckControl As Byte = &H3 '3 复选框
    ''' <summary>
    ''' Arrays declared without a size stay Nothing until ReDim or an assignment gives them storage.
    ''' Indexing them before that throws NullReferenceException.
    ''' </summary>
    Private mImgWidth() As Integer
    Private mImgHeight() As Integer

    Private SavePath As String
    Public TipSavePath As String
    ''' <summary>
    ''' Like the arrays above, this is Nothing until allocated, so its Length cannot be read before
    ''' then.
    ''' </summary>
    Private DeviceTxt() As ImageText.ImageText
    Private SecDeviceTxt() As ImageText.ImageText
    Private 曝光最小值 As Integer
    Private 曝光最大值 As Integer

    ''' <summary>
    ''' Returns milliseconds since Windows started. The native value is an unsigned 32-bit count, so
    ''' read into an Integer it turns negative once uptime passes Int32.MaxValue milliseconds, about
    ''' 24.8 days.
    ''' </summary>
    Private Declare Function GetTickCount Lib "kernel32.dll" () As Integer


    Private pColor As System.Drawing.Color
    Private PixelString() As String
    Private PixelsTxt() As ImageText.ImageText
    ''' <summary>
    ''' Windows message codes for a key press and a key release, suitable as the wMsg argument of
    ''' PostMessage. With no As clause these constants take the type of their literal, Integer.
    ''' </summary>
    Private Const WM_KEYDOWN = &H100
    Private Const WM_KEYUP = &H101

#Region "属性"
    Private 曝光默认值 As Integer
    Private 亮度默认值 As Integer
    Private 对比默认值 As Integer
    Private 饱和默认值 As Integer

    Private SecCamId As Integer
    Public Config As configObject

#End Region
    ''' <summary>
    ''' Returns how many cameras hgbcap2.dll reports. Valid nCamID values for CAMAPI_CameraName are
    ''' expected to lie below this count.
    ''' </summary>
    Declare Function CAMAPI_CameraCount Lib "hgbcap2.dll" () As Integer
    ''' <summary>
    ''' The name comes back as bytes written into a caller-allocated array, with nBufferSize passed
    ''' as its length. The array must therefore be at least nBufferSize long, and the bytes still
    ''' have to be decoded into a String.
    ''' </summary>
    Declare Function CAMAPI_CameraName Lib "hgbcap2.dll" (ByVal nCamID As Integer, ByVal sName As Byte(), ByVal nBufferSize As Integer) As Integer

#Region "表单移动事件"
    Private pTitle_x As Integer
    Private pTitle_y As Integer

#End Region

#Region "窗体加载事件"
    Private ImgWidth As Integer
    Private ImgHeight As Integer
    Private 放大倍数 As Integer
    Private RoateCount As Integer
    Private RoateCount2 As Integer

    Private 图片起始X As Integer
    Private 图片起始Y As Integer
    Private 图片宽度 As Integer
    Private 图片高度 As Integer
#End Region
    ''' <summary>
    ''' Bitmap and Graphics both hold GDI+ resources. Replacing either field without calling Dispose
    ''' on the old object leaves those resources held until finalization.
    ''' </summary>
    Private bm_All As Bitmap
    Private gr_All As Graphics

#Region "绘画工具"
    ''' <summary>
    ''' These bitmaps and the Graphics share the same disposal rule as bm_All and gr_All above.
    ''' </summary>
    Private bm_paint As Bitmap
    Private bm_缓存 As Bitmap
    Private ygbmp As Bitmap
    Private gr_paint As Graphics
    Private 颜色 As Color
    Private 透明度 As Integer

#End Region

#Region "保存图像"
    Private GetBmp As Bitmap

#End Region

#Region "拍照倒计时"

#End Region

#Region "插入图像"
    Dim bm As Bitmap
    Dim count As Integer
    Dim RoateFlag As Integer

#End Region

    ''' <summary>
    ''' Auto lets the runtime bind to the ANSI or the Unicode export behind the CreateDC alias and
    ''' marshal the three strings to match.
    ''' </summary>
    Declare Auto Function CreateDC Lib "Gdi32.dll" Alias "CreateDC" (ByVal lpszDriver As String, ByVal lpszDevice As String, ByVal lpszOutput As String, ByVal lpInitData As IntPtr) As IntPtr
    Declare Auto Function CreateCompatibleDC Lib "Gdi32.dll" Alias "CreateCompatibleDC" (ByVal dc As IntPtr) As IntPtr
    Declare Auto Function SelectObject Lib "Gdi32.dll" Alias "SelectObject" (ByVal dc As IntPtr, ByVal Obj As IntPtr) As IntPtr
    Declare Auto Function CreateCompatibleBitmap Lib "Gdi32.dll" Alias "CreateCompatibleBitmap" (ByVal dc As IntPtr, ByVal w As Integer, ByVal h As Integer) As IntPtr
    ''' <summary>
    ''' Copies an nWidth by nHeight block from hdcSrc at (nXSrc, nYSrc) to hdcDest at (nXDest,
    ''' nYDest). dwRop decides how source and destination pixels combine, and the call returns False
    ''' on failure.
    ''' </summary>
    Declare Auto Function BitBlt Lib "Gdi32.dll" Alias "BitBlt" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    ''' <summary>
    ''' The standard SRCCOPY raster operation, which makes BitBlt write the source pixels unchanged
    ''' over the destination.
    ''' </summary>
    Public Const ROP_SrcCopy As Integer = &HCC0020
#Region "录像工具"
    Private 新高度 As Integer
    Private 新宽度 As Integer
    Private CallNum As Integer

#End Region

#Region "绘画工具"

    Private 上次坐标 As Point
    Private mshape As Integer
    ''' <summary>
    ''' Pen and SolidBrush are disposable GDI+ objects, so swapping in a new one should dispose the
    ''' old.
    ''' </summary>
    Private myPen As Pen
    Private lnbrush As SolidBrush
    Private 上次时间 As Integer
    Private shapeState As Integer
#End Region

    Private frame_num2 As Integer
    Private S_bm As Bitmap
    Private secShow_W As Integer
    Private secShow_H As Integer
    Private sec_Top As Integer
    Private sec_Left As Integer

    ''' <summary>
    ''' Sends a text command to the Windows multimedia command interface. Any reply is written into
    ''' lpstrReturnString, which must be a preallocated string at least uReturnLength characters
    ''' long, and a nonzero return value is an error code.
    ''' </summary>
    Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer

    ''' <summary>
    ''' Device names and output files cross this boundary as raw Byte arrays rather than Strings, so
    ''' the caller chooses the text encoding.
    ''' </summary>
    Declare Function fin_audio Lib "HGB_record.dll" (ByVal audio_id As Integer, ByVal dev_Name As Byte()) As Integer
    Declare Function start_cap Lib "HGB_record.dll" (ByVal audio_id As Integer, ByVal out_file As Byte()) As Integer
    Declare Function sopt_cap Lib "HGB_record.dll" () As Integer

    ''' <summary>
    ''' These KHCAPDLL bindings carry no access modifier, so they are Public Shared members that
    ''' other code can call as ShowPiece.initdll and so on.
    ''' </summary>
    Declare Function initdll Lib "KHCAPDLL.dll" () As Integer
    ''' <summary>
    ''' The delegate passed here is kept by native code after the call returns, so the field holding
    ''' it must stay set while preview runs.
    ''' </summary>
    Declare Function previewDeviceA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal isJpg As Integer, ByVal ww As Integer, ByVal hh As Integer, ByVal callback As CamCallFunc) As Integer
    Declare Function previewDeviceB Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal isJpg As Integer, ByVal ww As Integer, ByVal hh As Integer, ByVal callback As CamCallFunc) As Integer
    Declare Function CloseDevice Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal isJpg As Integer, ByVal ww As Integer, ByVal hh As Integer, ByVal callback As CamCallFunc) As Integer
    ''' <summary>
    ''' Each routine takes a source pointer, a width and height, and a destination pointer. Both
    ''' buffers must already be allocated, and being declared Sub, these routines report no failure
    ''' back.
    ''' </summary>
    Declare Sub rora0 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Declare Sub rora90 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Declare Sub rora180 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Declare Sub rora270 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    ''' <summary>
    ''' Returns native memory of the requested size as an IntPtr that can be handed on to the rora
    ''' routines.
    ''' </summary>
    Declare Function getbuf Lib "KHCAPDLL.dll" (ByVal size As Integer) As IntPtr
    Declare Function getbuf2 Lib "KHCAPDLL.dll" (ByVal size As Integer) As IntPtr
    Declare Function CAM_showDLGA Lib "KHCAPDLL.dll" () As Integer
    Declare Function CAM_showDLGB Lib "KHCAPDLL.dll" () As Integer
    Declare Function CloseDeviceA Lib "KHCAPDLL.dll" () As Integer
    Declare Function CloseDeviceB Lib "KHCAPDLL.dll" () As Integer
    ''' <summary>
    ''' All six ByRef arguments are written by the native side. After the call, min, max, ste, def,
    ''' flag and val hold the device's range, step, default, flag and current value for property id.
    ''' </summary>
    Declare Function CAM_ProGetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByRef min As Integer, ByRef max As Integer, ByRef ste As Integer, ByRef def As Integer, ByRef flag As Integer, ByRef val As Integer) As Integer
    ''' <summary>
    ''' Pairs with CAM_ProGetA: it writes val back for property id, with flag passed alongside.
    ''' </summary>
    Declare Function CAM_ProSetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal val As Integer, ByVal flag As Integer) As Integer
    Declare Function CAM_CtlGetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByRef min As Integer, ByRef max As Integer, ByRef ste As Integer, ByRef def As Integer, ByRef flag As Integer, ByRef val As Integer) As Integer
    Declare Function CAM_CtlSetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal val As Integer, ByVal flag As Integer) As Integer
    Declare Function CAM_CtlSetB Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal val As Integer, ByVal flag As Integer) As Integer
    ''' <summary>
    ''' An Integer array is blittable, so it is pinned and passed by pointer. Values the native side
    ''' writes into format are therefore visible in the managed array once the call returns.
    ''' </summary>
    Declare Function CAM_EnumFormat Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal format As Integer(), ByVal path As Byte()) As Integer
    Declare Function CAM_GetDevCount Lib "KHCAPDLL.dll" () As Integer

    ''' <summary>
    ''' Synthesizes a keyboard event for virtual-key code bVk. dwFlags selects press or release, so
    ''' a full keystroke takes two calls.
    ''' </summary>
    Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    ''' <summary>
    ''' Queues the message on the target window's thread and returns without waiting for it to be
    ''' processed.
    ''' </summary>
    Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Long
    ''' <summary>
    ''' Returns zero when no top-level window matches. Passing Nothing for the class name or the
    ''' title drops that criterion from the search.
    ''' </summary>
    Private Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer

End Class
