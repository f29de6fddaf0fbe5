<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Browser
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ImageVSform1 = New Global.imageVSform.imageVSform
        Me.ImageList1 = New Global.ImageList.ImageList
        Me.FileBrowse1 = New Global.FileBrowse.FileBrowse
        Me.SuspendLayout()
        '
        'ImageVSform1
        '
        Me.ImageVSform1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageVSform1.Name = "ImageVSform1"
        '
        'ImageList1
        '
        Me.ImageList1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ImageList1.Name = "ImageList1"
        '
        'FileBrowse1
        '
        Me.FileBrowse1.Dock = System.Windows.Forms.DockStyle.Left
        Me.FileBrowse1.Name = "FileBrowse1"
        '
        'Browser
        '
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.ImageVSform1)
        Me.Controls.Add(Me.ImageList1)
        Me.Controls.Add(Me.FileBrowse1)
        Me.Name = "Browser"
        Me.Text = "Browser"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageVSform1 As Global.imageVSform.imageVSform
    Friend WithEvents ImageList1 As Global.ImageList.ImageList
    Friend WithEvents FileBrowse1 As Global.FileBrowse.FileBrowse

End Class
