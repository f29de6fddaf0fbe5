Public Class VersionInfo

    Private Sub VersionInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Centred over ShowPiece, wherever it stands on the screen.
        Me.Top = ShowPiece.Top + (ShowPiece.Height - Me.Height) / 2
        Me.Left = ShowPiece.Left + (ShowPiece.Width - Me.Width) / 2
    End Sub
End Class
