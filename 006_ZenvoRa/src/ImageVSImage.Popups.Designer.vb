Partial Class ImageVSImage
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox线宽 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox删除 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox橡皮刷 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox荧光笔 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox画笔3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox画笔2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox画笔1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel线宽 As System.Windows.Forms.Panel
    Friend WithEvents LineWidth6 As LineWidth.LineWidth
    Friend WithEvents LineWidth5 As LineWidth.LineWidth
    Friend WithEvents LineWidth4 As LineWidth.LineWidth
    Friend WithEvents LineWidth3 As LineWidth.LineWidth
    Friend WithEvents LineWidth2 As LineWidth.LineWidth
    Friend WithEvents LineWidth1 As LineWidth.LineWidth
    Friend WithEvents Panel线型 As System.Windows.Forms.Panel
    Friend WithEvents LineType4 As LineType.LineType
    Friend WithEvents LineType3 As LineType.LineType
    Friend WithEvents LineType2 As LineType.LineType
    Friend WithEvents LineType1 As LineType.LineType
    Friend WithEvents Panel图形 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox矩形 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox圆形 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox三角 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel透明度 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Tran As System.Windows.Forms.Panel
    Friend WithEvents Label_Tran As System.Windows.Forms.Label
    Friend WithEvents VTrackBar1 As mTrack.vTrackBar
    Friend WithEvents Panel颜色 As System.Windows.Forms.Panel
    Friend WithEvents MColor8 As mColor.mColor
    Friend WithEvents MColor7 As mColor.mColor
    Friend WithEvents MColor6 As mColor.mColor
    Friend WithEvents MColor5 As mColor.mColor
    Friend WithEvents MColor4 As mColor.mColor
    Friend WithEvents MColor3 As mColor.mColor
    Friend WithEvents MColor2 As mColor.mColor
    Friend WithEvents MColor1 As mColor.mColor
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TimerInit As System.Windows.Forms.Timer
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
