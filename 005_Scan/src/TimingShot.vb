Public Class TimingShot
    ''' <summary>
    ''' Number of captures Timer连拍 takes in one run.
    ''' </summary>
    Public AllCount As Integer

    ''' <summary>
    ''' Starts a run: AllCount captures, one each interval, counted in Label4.
    ''' </summary>
    Private Sub Button开始_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button开始.Click
        AllCount = CInt(NumericUpDown张数.Value)
        Scan.shotCount = 0
        Label4.Text = "0"
        Scan.Timer连拍.Interval = CInt(NumericUpDown间隔.Value) * 1000
        Scan.Timer连拍.Enabled = True
        Button停止.Enabled = True
    End Sub

    Private Sub Button停止_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button停止.Click
        Scan.Timer连拍.Enabled = False
        Button停止.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing stops the run and gives the main window its controls back.
    ''' </summary>
    Private Sub TimingShot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Scan.Timer连拍.Enabled = False
        WiseShoot.control_enable()
    End Sub
End Class
