''' Tests of the control libraries 003 FileBrowse and 004 ImageList, driven as a host form drives them.
Public Class ImageListTests
    <Fact>
    Public Sub LoadsTheImagesOfAFolder()
        Dim dir = Helpers.NewFolder()
        For i = 1 To 3
            Using b As New Bitmap(40, 30)
                b.Save(Path.Combine(dir, "p" & i & ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        Dim f As New Form With {.Width = 800, .Height = 300}
        Dim il As New ImageList.ImageList With {.Dock = DockStyle.Fill}
        f.Controls.Add(il)
        f.Show()
        Assert.Equal(1, il.LoadImagePath(dir))
        f.Close()
    End Sub
End Class
