''' <summary>
''' Native calls of the cameras (KHCAPDLL.dll, hgbcap2.dll), the image and deskew routines
''' (ToBlankWhite.dll), the PDF writer (pdfmake.dll) and the shell, as Scan calls them.
''' </summary>
Module CameraOpration
    Declare Function CAMAPI_CameraCount Lib "hgbcap2.dll" () As Integer
    ''' <summary>
    ''' The native side writes a NUL-terminated name into sName, which must hold nBufferSize bytes.
    ''' </summary>
    Declare Function CAMAPI_CameraName Lib "hgbcap2.dll" (ByVal nCamID As Integer, ByVal sName As Byte(), ByVal nBufferSize As Integer) As Integer

    Declare Function initdll Lib "KHCAPDLL.dll" () As Integer
    ''' <summary>
    ''' Returns 0 when the camera opened. The callback is then called on the device's own thread
    ''' with each frame, packed BGR24 top-down, ww * hh * 3 bytes.
    ''' </summary>
    Declare Function previewDeviceA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal isJpg As Integer, ByVal ww As Integer, ByVal hh As Integer, ByVal callback As Scan.CamCallFunc) As Integer
    Declare Function previewDeviceB Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal isJpg As Integer, ByVal ww As Integer, ByVal hh As Integer, ByVal callback As Scan.CamCallFunc) As Integer
    Declare Function CloseDeviceA Lib "KHCAPDLL.dll" () As Integer
    Declare Function CloseDeviceB Lib "KHCAPDLL.dll" () As Integer
    Declare Sub rora0 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Declare Sub rora90 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Declare Sub rora180 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Declare Sub rora270 Lib "KHCAPDLL.dll" (ByVal ptr As IntPtr, ByVal ww As Integer, ByVal hh As Integer, ByVal bufo As IntPtr)
    Declare Function getbuf Lib "KHCAPDLL.dll" (ByVal size As Integer) As IntPtr
    Declare Function getbuf2 Lib "KHCAPDLL.dll" (ByVal size As Integer) As IntPtr
    Declare Function CAM_showDLGA Lib "KHCAPDLL.dll" () As Integer
    Declare Function CAM_showDLGB Lib "KHCAPDLL.dll" () As Integer
    ''' <summary>
    ''' Fills format with (code, width, height) triples and returns their number. Both arrays must
    ''' be allocated large enough before the call.
    ''' </summary>
    Declare Function CAM_EnumFormat Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal format As Integer(), ByVal path As Byte()) As Integer
    Declare Function CAM_GetDevCount Lib "KHCAPDLL.dll" () As Integer
    ''' <summary>
    ''' Writes the device's vendor and product id as 8 lower-case hex characters into pid.
    ''' </summary>
    Declare Function CAM_GetDevPID Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal pid() As Byte) As Integer

    Declare Function getbuf Lib "ToBlankWhite.dll" (ByVal buf() As Byte, ByVal ptr As IntPtr, ByVal w As Integer, ByVal h As Integer) As Integer
    Declare Function jiupian5_sub Lib "ToBlankWhite.dll" (ByVal src As IntPtr, ByVal tmp() As Byte, ByVal ret() As Integer, ByVal w As Integer, ByVal h As Integer, ByVal stp As Integer, ByVal contrast As Integer, ByVal area As Integer, ByVal side As Integer, ByVal margin As Integer) As Integer
    Declare Function insert_800to1000 Lib "ToBlankWhite.dll" (ByVal src As IntPtr, ByVal dst() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal dd As Integer) As Integer
    Declare Function get_average Lib "ToBlankWhite.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer) As Integer
    Declare Function biankuang Lib "ToBlankWhite.dll" (ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal ave As Integer, ByVal diff As Integer, ByVal rect() As Integer) As Integer
    ''' <summary>
    ''' Below 0 when cur shows the same page as ref.
    ''' </summary>
    Declare Function CompareBuf Lib "ToBlankWhite.dll" (ByVal cur() As Byte, ByVal ref() As Byte, ByVal w As Integer, ByVal h As Integer, ByVal xc As Integer, ByVal rg As Integer) As Integer

    ''' <summary>
    ''' pdf_addPage takes a JPEG file as the next page; pdf_save writes the pages to a PDF. Both read
    ''' a NUL-terminated GB2312 path.
    ''' </summary>
    Declare Function pdf_init Lib "pdfmake.dll" () As Integer
    Declare Function pdf_addPage Lib "pdfmake.dll" (ByVal path() As Byte) As Integer
    Declare Function pdf_save Lib "pdfmake.dll" (ByVal path() As Byte) As Integer

    Declare Function GetTickCount Lib "kernel32.dll" () As Integer
    ''' <summary>
    ''' The strings go in as plain ANSI pointers, so Nothing reaches the shell as NULL.
    ''' </summary>
    Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" _
        (ByVal hWnd As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpOperation As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFile As String, _
        <MarshalAs(UnmanagedType.LPStr)> ByVal lpParameters As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
End Module
