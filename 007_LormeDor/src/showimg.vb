''' <summary>
''' Preview of the picture just saved by 拍照 or 保存绘图, which set PictureBox1.Image.
''' </summary>
Public Class showimg

End Class
