Partial Class ShowPiece
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Private rora As Integer = 0
    Private goflag As Boolean = True
    Private goflag2 As Boolean = True
    Private ispaint As Boolean = False
    Private isLockVideo As Boolean = False
    Public SaveTipType As Byte = 1		'保存提示类型

    Private SecCamCount As Byte = 0
    Private close_state As Integer = 0
    Private isRoateL As Boolean = False
    Private isRoateR As Boolean = False
    Private isOpenRecord As Boolean = False
    Private isFullScreen As Boolean = False
    Public isClose As Boolean = False
    Private isOpenMainCam As Boolean = False
    Private isExistCam As Boolean = False

    Private allCamCount As Integer = 0      '当前摄像头总数
    Private isOpenSecCam As Boolean = False '第二摄像头是否打开
    Private SecCamHaveVideo As Boolean = False  '副摄像头是否获得视频
    Private closeState2 As Integer = 0
    Private pTitleDown As Boolean = False

    Dim frame_num As Integer = 0

    Public 临时文字 As String = ""
    Public 临时文字时间 As Integer = 0      '提示语临时文字停留时间
    Dim 绘图模式 As Integer = 0             '0:无  1:画线  2:画圈  3:画矩形
    Dim 线宽 As Integer = 0

    Dim isGetBmp As Boolean = False
    Dim isSaveBmp As Boolean = False
    Dim re(3) As Integer
    Dim 翻转角度 As Integer = 0
    Dim 翻转角度2 As Integer = 0
    Dim frame As Integer = 0
    Dim lockGetBm As Boolean = False
    Dim lsPoint As New List(Of Point)

    Dim 左键按下 As Boolean = False

    Dim LinePath As New System.Drawing.Drawing2D.GraphicsPath '画直线图形目的路径

    Dim pcount As Integer = 0
    Dim changcount As Integer = 0

    Public Sub New()
        KeyPreview = True
        InitializeComponent()
    End Sub

End Class
