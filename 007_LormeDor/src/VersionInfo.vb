Public Class VersionInfo

    Private Sub VersionInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only ShowPiece's size is used, not its position, so the offset is measured from the
        ' screen origin.
        Me.Top = (ShowPiece.Height - Me.Height) / 2
        Me.Left = (ShowPiece.Width - Me.Width) / 2
    End Sub
End Class
