''' <summary>
''' Frames of the camera buffer as bitmaps the runtime owns (libgdiplus misreads a bitmap made
''' over the buffer). Compiled into Scan, ZenvoRa and LormeDor.
''' </summary>
Module CameraFrame
    ''' <summary>
    ''' Copies a packed BGR24 frame (stride w * 3) at ptr into old when it has that size, else into
    ''' a new bitmap (old is then freed), so the picture no longer depends on the buffer.
    ''' </summary>
    Function FrameBitmap(ByVal w As Integer, ByVal h As Integer, ByVal ptr As IntPtr, Optional ByVal old As Bitmap = Nothing) As Bitmap
        If old Is Nothing OrElse old.Width <> w OrElse old.Height <> h Then
            If old IsNot Nothing Then old.Dispose()
            old = New Bitmap(w, h, Imaging.PixelFormat.Format24bppRgb)
        End If
        Dim data As Imaging.BitmapData = old.LockBits(New Rectangle(0, 0, w, h), Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format24bppRgb)
        Dim row(w * 3 - 1) As Byte
        For y As Integer = 0 To h - 1
            Runtime.InteropServices.Marshal.Copy(ptr + y * w * 3, row, 0, w * 3)
            Runtime.InteropServices.Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, w * 3)
        Next
        old.UnlockBits(data)
        Return old
    End Function
End Module
