''' <summary>
''' Dialog for the naming settings held in Scan.Config: it shows the current 命名规则 text and 命名方式
''' choice, and Button1 writes both back while Button2 closes without saving. NameType follows the
''' checked radio button and reaches the config only through Button1. When the naming text has
''' changed, Button1 also scans Scan.TextBox文件目录 for images carrying that prefix and sets 图像序号 to
''' their highest number.
''' </summary>
Public Class NameRule
    ''' <summary>
    ''' Defaults to 1 and changes only in the radio button handlers, so if the stored 命名方式 is not 1,
    ''' 2 or 3, no button is checked and Button1 saves 1.
    ''' </summary>
    Dim NameType As Byte = 1
    Private Sub NameRule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TextBox命名.Text = Scan.Config.命名规则
        ' Centers the form on the primary working area; the / result is a Double converted back to
        ' Integer, e.g. (1040 - 300) / 2 = 370.
        Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        If Scan.Config.命名方式 = 1 Then
            ' Setting Checked here fires the matching CheckedChanged handler, which is what sets
            ' NameType to the stored value.
            RadioButton1.Checked = True
            RadioButton2.Checked = False
            RadioButton3.Checked = False
        ElseIf Scan.Config.命名方式 = 2 Then
            RadioButton1.Checked = False
            RadioButton2.Checked = True
            RadioButton3.Checked = False
        ElseIf Scan.Config.命名方式 = 3 Then
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.Checked = True
        End If
    End Sub
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            NameType = 1
            ' Unchecking the other buttons fires their handlers too, but those return at once
            ' because their Checked is False, so NameType keeps this value.
            RadioButton2.Checked = False
            RadioButton3.Checked = False
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            NameType = 2
            RadioButton1.Checked = False
            RadioButton3.Checked = False
        End If
    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            NameType = 3
            RadioButton1.Checked = False
            RadioButton2.Checked = False
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i, m, num, p As Integer
        Dim numberText, fftail, leftname As String
        Scan.Config.命名方式 = NameType
        ' The folder is scanned only when the prefix changed; otherwise 图像序号 keeps its current
        ' value.
        If TextBox命名.Text <> Scan.Config.命名规则 Then
            Dim Dirinfo As New System.IO.DirectoryInfo(Scan.TextBox文件目录.Text)
            Dim filearray() As System.IO.FileInfo = Dirinfo.GetFiles
            m = 0
            num = 0
            For i = 0 To filearray.Length - 1
                ' The type test uses only the last three characters, lowercased, so JPG and Png
                ' match as well.
                fftail = Microsoft.VisualBasic.Right(filearray(i).Name, 3)
                fftail = fftail.ToLower()
                If (fftail = "jpg") Or (fftail = "bmp") Or (fftail = "png") Then
                    p = InStr(filearray(i).Name, "_")
                    ' InStr is 1-based and returns 0 when there is no underscore; p > 2 requires
                    ' at least two characters before the first underscore.
                    If p > 2 Then
                        leftname = Microsoft.VisualBasic.Left(filearray(i).Name, p - 1)
                        If leftname = TextBox命名.Text Then
                            ' Example: for abc_0012.jpg p is 4, the part after the underscore is
                            ' 0012 and num is 12. A file whose part there is no number is skipped.
                            numberText = Mid(System.IO.Path.GetFileNameWithoutExtension(filearray(i).Name), p + 1)
                            ' m keeps the largest number found; e.g. abc_0003.jpg and abc_0012.png
                            ' give 12.
                            If Integer.TryParse(numberText, num) AndAlso num > m Then
                                m = num
                            End If
                        End If
                    End If
                End If
            Next
            ' Becomes 0 when no file with this prefix carries a number.
            Scan.Config.图像序号 = m
        End If
        Scan.Config.命名规则 = Me.TextBox命名.Text
        Call Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes without writing NameType or the text back to Scan.Config.
        Me.Close()
    End Sub
End Class
