''' <summary>
''' Example host of the three controls: choosing a folder in the tree loads its pictures into the
''' strip, clicking a thumbnail shows that picture in the pane.
''' </summary>
Public Class Browser
    Private mFolder As String

    Private Sub Browser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileBrowse1.SelectEvent = AddressOf FolderChosen
        ImageList1.ClickEvent = AddressOf PictureClicked
        ImageList1.InitEvent = AddressOf Ignore
        ImageList1.DeleteEvent = AddressOf Ignore
        ImageList1.ClickUpEvent = AddressOf Ignore
        ImageVSform1.ClickEvent = AddressOf Ignore
        ImageVSform1.OpenImgEvent = AddressOf Ignore
        ImageVSform1.LinkageEvent = AddressOf Ignore
    End Sub

    ' full_path is "我的电脑\" followed by the folder's path
    Private Sub FolderChosen(ByVal sender As Object, ByVal e As System.EventArgs)
        If FileBrowse1.full_path.StartsWith("我的电脑\") Then
            mFolder = FileBrowse1.full_path.Substring(5)
            ImageList1.LoadImagePath(mFolder)
        End If
    End Sub

    ' sender is the file name in the loaded folder
    Private Sub PictureClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Using fs As New FileStream(mFolder & "\" & CStr(sender), FileMode.Open, FileAccess.Read)
            ImageVSform1.SetBmp(New Bitmap(Image.FromStream(fs)))
        End Using
    End Sub

    Private Sub Ignore(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
End Class
