' Declares the window's native camera interface and the state it keeps for showing several images
' side by side and drawing over them. Functions from the capture library open a preview on device
' A or B and deliver frames through a CamCallFunc delegate. Others rotate a frame buffer into a
' caller-supplied buffer, allocate buffers, and read or set camera properties and controls. Frame
' buffers, bitmaps, pens and flags are fields, so the camera, drawing and timer code all share one
' state.
Imports System.Runtime.InteropServices
Imports System
Imports System.Threading
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImageVSImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns milliseconds since system start as a signed Integer, so the count wraps after about
    ''' 49.7 days and can turn negative; compare values by subtraction.
    ''' </summary>
    Private Declare Function GetTickCount Lib "kernel32.dll" () As Integer

    ' Methods
    Public Declare Function CAMAPI_CameraName Lib "hgbcap2.dll" (ByVal nCamID As Integer, ByVal sName As Byte(), ByVal nBufferSize As Integer) As Integer
    Public Declare Function initdll Lib "KHCAPDLL.dll" () As Integer

    '更新界面
    Private callback As CamCallFunc
    ''' <summary>
    ''' IntPtr fields start as IntPtr.Zero until a buffer pointer is stored here.
    ''' </summary>
    Dim frameBuffer As IntPtr

    ''' <summary>
    ''' The A and B variants share one signature: device index, an isJpg flag, requested width and
    ''' height, and the delegate the library calls with each frame.
    ''' </summary>
    Public Declare Function previewDeviceA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal isJpg As Integer, ByVal ww As Integer, ByVal hh As Integer, ByVal callback As CamCallFunc) As Integer
    Public Declare Function previewDeviceB Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal isJpg As Integer, ByVal ww As Integer, ByVal hh As Integer, ByVal callback As CamCallFunc) As Integer
    Public Declare Function CloseDevice Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal isJpg As Integer, ByVal ww As Integer, ByVal hh As Integer, ByVal callback As CamCallFunc) As Integer
    ''' <summary>
    ''' All four rora routines take a source pointer, its width and height, and an output pointer
    ''' bufo that the caller must supply and size.
    ''' </summary>
    Public Declare Sub rora0 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Public Declare Sub rora90 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Public Declare Sub rora180 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Public Declare Sub rora270 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Public Declare Function getbuf Lib "KHCAPDLL.dll" (ByVal size As Integer) As IntPtr
    Public Declare Function getbuf2 Lib "KHCAPDLL.dll" (ByVal size As Integer) As IntPtr

    Public Declare Function CAM_showDLGA Lib "KHCAPDLL.dll" () As Integer
    Public Declare Function CAM_showDLGB Lib "KHCAPDLL.dll" () As Integer
    Public Declare Function CloseDeviceA Lib "KHCAPDLL.dll" () As Integer
    Public Declare Function CloseDeviceB Lib "KHCAPDLL.dll" () As Integer
    ''' <summary>
    ''' The ByRef parameters let the library write minimum, maximum, step, default, flag and current
    ''' value back into the caller's variables in one call.
    ''' </summary>
    Public Declare Function CAM_ProGetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByRef min As Integer, ByRef max As Integer, ByRef ste As Integer, ByRef def As Integer, ByRef flag As Integer, ByRef val As Integer) As Integer
    Public Declare Function CAM_ProSetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal val As Integer, ByVal flag As Integer) As Integer
    Public Declare Function CAM_CtlGetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByRef min As Integer, ByRef max As Integer, ByRef ste As Integer, ByRef def As Integer, ByRef flag As Integer, ByRef val As Integer) As Integer
    Public Declare Function CAM_CtlSetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal val As Integer, ByVal flag As Integer) As Integer
    ''' <summary>
    ''' Integer and Byte arrays are blittable, so they are pinned and passed as pointers; the caller
    ''' chooses their sizes, and the library sees no length.
    ''' </summary>
    Public Declare Function CAM_EnumFormat Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal format() As Integer, ByVal path() As Byte) As Integer
    Public Declare Function CAM_GetDevCount Lib "KHCAPDLL.dll" () As Integer
    Dim goflag As Boolean = True
    Dim isHaveOpen As Boolean = False
    Dim selectPanel As Byte = 8 '选择工具条
    Public PaneCount As Byte = 2 ' panes shown: 1, 2, 3, 4, 6, 8, 16, 32 or 64
    Dim SavePath As String
    Public tipsPath As String
    ''' <summary>
    ''' Evaluated once per form instance, giving the current user's desktop folder.
    ''' </summary>
    Dim AutoPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

    Dim 画笔对象1 As pObject
    Dim 画笔对象2 As pObject
    Dim 画笔对象3 As pObject
    Dim 荧光笔对象 As pObject
    Dim 橡皮刷对象 As pObject
    Dim 图形对象 As pObject
    ''画图时使用的变量

    Dim mIsPaint As Boolean = False '是否绘制
    Dim myCursor As Cursor '鼠标样式
    Dim BackBmp As Bitmap  '保存屏幕底图
    Dim bufBmp As Bitmap  '交换用的BMP
    Dim seeBmp As Bitmap  '我所画
    Dim glitterBmp As Bitmap  '荧光笔
    Dim mshape As Integer 'ID号，已不用
    Private formId As Integer 'ID号
    Private VideoFormID As Integer
    ''' <summary>
    ''' A VB array bound is the highest index, so this holds 64 slots, 0 to 63, enough for the
    ''' largest pane count listed above.
    ''' </summary>
    Dim ImgForm(63) As imageVSform.imageVSform

    '变量定义
    Public 显示区域缓冲 As Bitmap
    Dim IsPanel1Down As Boolean = False
    Dim p1_x As Integer
    Dim p1_y As Integer
    Dim pColor As Color
    Dim 线宽 As Byte
    Dim 颜色 As Color
    Dim 透明度 As Integer
    Dim startPoint As Point
    Dim endPoint As Point
    Dim shapeState As Integer
    Dim Lpen As Pen
    Dim bbbb As Integer = 0
    Dim mMainCam As mainCam
    Dim DevCount As Integer
    Dim lastDevCount As Integer = 0
    Dim isOpenMainCam As Boolean = False
    Dim mImgWidth() As Integer
    Dim mImgHeight() As Integer
    Dim frame_num As Integer = 0

    Dim ImgWidth As Integer
    Dim ImgHeight As Integer
    Dim 放大倍数 As Integer
    Dim RoateCount As Integer
    Dim 图片起始X As Integer
    Dim 图片起始Y As Integer
    Dim 图片宽度 As Integer
    Dim 图片高度 As Integer
    Public 临时文字 As String = ""
    Public 临时文字时间 As Integer = 0

    Dim bm_All As Bitmap
    Dim gr_All As Graphics
    Dim bm_缓存 As Bitmap
    Dim 绘图模式 As Integer = 0

    Dim isGetBmp As Boolean = False
    Dim GetBmp As Bitmap
    ''' <summary>
    ''' Four elements, indices 0 to 3.
    ''' </summary>
    Dim re(3) As Integer
    Dim 翻转角度 As Integer = 0
    Dim ptr As IntPtr
    Dim bm As Bitmap

    Dim count As Integer
    Dim frame As Integer = 0
    Dim 上次坐标 As Point '上次绘图的鼠标位置
    Dim 左键按下 As Boolean = False
    ''' <summary>
    ''' Each form instance builds its own path object at construction.
    ''' </summary>
    Dim LinePath As GraphicsPath = New GraphicsPath
    Dim isAllMove As Boolean = False
    Dim changcount As Integer = 0

    ''' <summary>
    ''' The WithEvents controls below have no initializer and stay Nothing until InitializeComponent
    ''' assigns them, so code that uses them must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, not from the finalizer path
            ' where disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can touch controls and
    ''' these fields without marshalling.
    ''' </summary>
    Friend WithEvents Timer切换 As System.Windows.Forms.Timer
    Friend WithEvents Timer_check As System.Windows.Forms.Timer
    Friend WithEvents Timer画线 As System.Windows.Forms.Timer

End Class
