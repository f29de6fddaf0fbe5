''' <summary>
''' Watermark settings: text, font (index into the installed families, as ConfigWaterMark reads
''' it), colour (0 black, 1 red, 2 blue, 3 green), offset and the time stamp. OK hands them to
''' Scan.mWaterMark and saves the settings.
''' </summary>
Public Class WaterMark
    Private Sub WaterMark_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each family As FontFamily In FontFamily.Families
            ComboBox字体.Items.Add(family.Name)
        Next
        TextBox水印内容.Text = Scan.mWaterMark.水印内容
        ComboBox字体.SelectedIndex = Math.Min(Scan.mWaterMark.字体Index, ComboBox字体.Items.Count - 1)
        ComboBox颜色.SelectedIndex = Scan.mWaterMark.colorIndex
        NumericUpDownX.Value = Scan.mWaterMark.offsetX
        NumericUpDownY.Value = Scan.mWaterMark.offsetY
        CheckBox添加时间.Checked = Scan.mWaterMark.isAddTime
    End Sub

    Private Sub Button确定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button确定.Click
        Scan.mWaterMark.水印内容 = TextBox水印内容.Text
        Scan.mWaterMark.字体Index = ComboBox字体.SelectedIndex
        Scan.mWaterMark.colorIndex = ComboBox颜色.SelectedIndex
        Scan.mWaterMark.offsetX = CInt(NumericUpDownX.Value)
        Scan.mWaterMark.offsetY = CInt(NumericUpDownY.Value)
        Scan.mWaterMark.isAddTime = CheckBox添加时间.Checked
        Scan.SaveConfig()
        Me.Close()
    End Sub

    Private Sub Button取消_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button取消.Click
        Me.Close()
    End Sub
End Class
