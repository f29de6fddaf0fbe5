''' <summary>
''' A dialog that runs timed shooting on the Scan form by switching Scan.startWiseShoot and
''' Scan.Timer智能连拍, and keeps its own exposure controls in step with Scan's. The start,
''' pause/continue and stop buttons enable or disable one another, so only the valid next action can
''' be clicked. Closing clears Scan.isWiseShoot and re-enables the Scan controls listed in
''' control_enable. Load centres the form and, if the main camera is open, fills TrackBar1 from
''' Scan's exposure range and saved value.
''' </summary>
Public Class WiseShoot
    ''' <summary>
    ''' Public counter that is reset to 0 on each Load; nothing else in this class reads or changes
    ''' it.
    ''' </summary>
    Public count As Integer = 0
    ''' <summary>
    ''' Pause state that makes Button暂停 a toggle; stop resets it so the next run does not begin in
    ''' "Continue" mode.
    ''' </summary>
    Private isStop As Boolean = False
    Private Sub WiseShoot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' FormClosing runs both for Button关闭 and for the window's own close box, so this cleanup
        ' happens on either path.
        Scan.isWiseShoot = False
        control_enable()
    End Sub

    Private Sub WiseShoot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Centres the form in the working area, which excludes the taskbar: a height of 800 with a
        ' form height of 300 gives Top 250.
        Me.Top = CInt((Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2)
        Me.Left = CInt((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2)
        count = 0
        ' If the main camera is not open, TrackBar1 and CheckBox1 keep their designer values.
        If (Scan.isOpenMainCam) Then
            If (Scan.Config.是否自动曝光) Then
                TrackBar1.Minimum = Scan.曝光最小值
                TrackBar1.Maximum = Scan.曝光最大值
                ' The range is set first because a Value outside Minimum..Maximum throws.
                TrackBar1.Value = Scan.Config.曝光值
                Label9.Text = CStr(Scan.Config.曝光值)
                ' If this changes the box's state, CheckBox1_CheckedChanged runs and writes the
                ' same flag back to Scan.
                CheckBox1.Checked = True
            Else
                ' The saved exposure is sent to the camera here only in the manual branch.
                Scan.CAM_CtlSetA(4, Scan.Config.曝光值, 0)
                TrackBar1.Minimum = Scan.曝光最小值
                TrackBar1.Maximum = Scan.曝光最大值
                TrackBar1.Value = Scan.Config.曝光值
                Label9.Text = CStr(Scan.Config.曝光值)
                CheckBox1.Checked = False
            End If
        End If


    End Sub

    Private Sub Button开始_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button开始.Click
        Scan.startWiseShoot = True
        Scan.Timer智能连拍.Enabled = True
        Me.Button开始.Enabled = False
        ' Close is disabled during a run, so Stop must be pressed before Button关闭 can be used.
        Me.Button关闭.Enabled = False
        Me.Button暂停.Enabled = True
        Me.Button停止.Enabled = True
        Me.Label3.Visible = True
    End Sub

    Private Sub Button暂停_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button暂停.Click
        If isStop = False Then
            isStop = True
            ' Pausing only stops the timer; Scan.startWiseShoot stays True.
            Scan.Timer智能连拍.Enabled = False
            Me.Button暂停.Text = "Continue"
        Else
            isStop = False
            Scan.Timer智能连拍.Enabled = True
            Me.Button暂停.Text = "Pause"
        End If
    End Sub

    Private Sub Button停止_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button停止.Click
        Scan.startWiseShoot = False
        Scan.Timer智能连拍.Enabled = False
        Me.Button开始.Enabled = True
        Me.Button关闭.Enabled = True
        Me.Button暂停.Enabled = False
        Me.Button停止.Enabled = False
        Me.Label3.Visible = False
        isStop = False
        Me.Button暂停.Text = "Pause"
    End Sub

    Private Sub Button关闭_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button关闭.Click
        Me.Close()

    End Sub
    Public Sub control_enable()
        Scan.ComboBox主摄像头.Enabled = True
        Scan.ComboBox主头分辨率.Enabled = True
        Scan.ComboBox文件类型.Enabled = True
        Scan.ComboBox颜色格式.Enabled = True
        Scan.TrackBar亮度.Enabled = True
        Scan.TrackBar曝光.Enabled = True
        Scan.CheckBox自动曝光.Enabled = True
        Scan.Button主图像设置.Enabled = True
        Scan.CheckBox图像合并.Enabled = True
        Scan.CheckBox垂直.Enabled = True
        Scan.CheckBox水平.Enabled = True
        Scan.CheckBox打水印.Enabled = True
        Scan.Button配水印.Enabled = True
        Scan.Button定时连拍.Enabled = True
        Scan.Button主头拍照.Enabled = True
        Scan.Button连拍.Enabled = True
        Scan.Button浏览.Enabled = True
        Scan.Button命名规则.Enabled = True
        Scan.Button默认.Enabled = True
    End Sub

    Private Sub TrackBar相差度_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar相差度.Scroll
        ' Scan.xcValue and Scan.RangeValue change only when these sliders scroll, not at Load.
        Scan.xcValue = TrackBar相差度.Value
        Label6.Text = CStr(TrackBar相差度.Value)
    End Sub

    Private Sub TrackBar灵敏度_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar灵敏度.Scroll
        Scan.RangeValue = TrackBar灵敏度.Value
        Label7.Text = CStr(TrackBar灵敏度.Value)
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' Scrolling does nothing while the main camera is closed.
        If (Scan.isOpenMainCam) Then
            Scan.CAM_CtlSetA(4, TrackBar1.Value, 0)
            Label9.Text = CStr(TrackBar1.Value)
            Scan.Config.曝光值 = TrackBar1.Value
            ' This value lies in Scan's exposure range whenever Load found the camera open and set
            ' that range.
            Scan.TrackBar曝光.Value = TrackBar1.Value
            Scan.Label曝光.Text = CStr(TrackBar1.Value)
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Only the config flag and Scan's checkbox are updated; no camera call is made here.
        If (CheckBox1.Checked) Then
            Scan.Config.是否自动曝光 = True
            Scan.CheckBox自动曝光.Checked = True
        Else
            Scan.Config.是否自动曝光 = False
            Scan.CheckBox自动曝光.Checked = False
        End If
    End Sub
End Class
