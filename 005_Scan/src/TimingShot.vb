Public Class TimingShot
    ''' <summary>
    ''' Number of captures Timer连拍 takes in one run.
    ''' </summary>
    Public AllCount As Integer
End Class
