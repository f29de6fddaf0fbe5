' Stand-in for the BarcodeImaging barcode reader 005_Scan calls (BarcodeImaging.FullScanPage):
' the barcodes in the picture are decoded with the ZXing.Net package.
Public Class BarcodeImaging

    ''' <summary>
    ''' Adds the text of each barcode found in bmp to CodesRead, each text once. numscans is kept for
    ''' the callers; ZXing chooses its own scan lines.
    ''' </summary>
    Public Shared Sub FullScanPage(ByRef CodesRead As ArrayList, ByVal bmp As Bitmap, ByVal numscans As Integer)
        Dim reader As New ZXing.BarcodeReader()
        reader.Options.TryHarder = True
        reader.AutoRotate = True
        Dim results = reader.DecodeMultiple(bmp)
        If results Is Nothing Then Return
        For Each r In results
            If Not CodesRead.Contains(r.Text) Then CodesRead.Add(r.Text)
        Next
    End Sub

End Class
