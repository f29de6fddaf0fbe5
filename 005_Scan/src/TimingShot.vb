Public Class TimingShot
    ''' <summary>
    ''' Number of captures Timer连拍 takes in one run.
    ''' </summary>
    Public AllCount As Integer

    Private Sub TimingShot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = CInt((Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2)
        Me.Left = CInt((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2)
    End Sub

    ''' <summary>
    ''' Starts a run of NumericUpDown张数 captures, one every NumericUpDown间隔 seconds.
    ''' </summary>
    Private Sub Button开始_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button开始.Click
        AllCount = CInt(NumericUpDown张数.Value)
        Scan.Timer连拍.Interval = CInt(NumericUpDown间隔.Value) * 1000
        Scan.Timer连拍.Enabled = True
        Button开始.Enabled = False
        Button停止.Enabled = True
    End Sub

    Private Sub Button停止_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button停止.Click
        Scan.Timer连拍.Enabled = False
        Button开始.Enabled = True
        Button停止.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing ends the run and gives the main window's controls back.
    ''' </summary>
    Private Sub TimingShot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Scan.Timer连拍.Enabled = False
        WiseShoot.control_enable()
    End Sub
End Class
