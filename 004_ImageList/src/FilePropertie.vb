''' <summary>
''' Opens the shell's Properties dialog for a file by filling a SHELLEXECUTEINFO with the
''' "properties" verb and passing it to ShellExecuteEx.
''' </summary>
Module FilePropertie
    ''' <summary>
    ''' Field order and types must match the native structure, since ShellExecuteEx receives it by
    ''' reference and reads it field by field.
    ''' </summary>
    Structure SHELLEXECUTEINFO
        Public cbSize As Integer
        Public fMask As Integer
        Public hwnd As IntPtr
        Public lpVerb As String
        Public lpFile As String
        Public lpParameters As String
        Public lpDirectory As String
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        Public lpClass As String
        Public hkeyClass As IntPtr
        Public dwHotKey As Integer
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure
    Const SW_HIDE = 0
    Const SW_SHOWMINNOACTIVE = 7
    Const SEE_MASK_FLAG_NO_UI = &H400
    Const SEE_MASK_INVOKEIDLIST = &HC
    Const SEE_MASK_NOCLOSEPROCESS = &H40
    Public isOpen As Boolean = False
    Private Declare Function ShellExecuteEx Lib "shell32.dll" Alias "ShellExecuteEx" (ByRef lpShellInfo As SHELLEXECUTEINFO) As Int32
    ''' <summary>
    ''' Asks the shell to show the Properties dialog of the file at path.
    ''' </summary>
    Public Sub ShowPropertie(ByVal hwnd As IntPtr, ByVal path As String)
        Dim info As New SHELLEXECUTEINFO
        ' The shell reads cbSize to know which layout it was given, so it must be the marshalled
        ' size of the structure.
        info.cbSize = Runtime.InteropServices.Marshal.SizeOf(info)
        ' INVOKEIDLIST lets the properties verb reach the file's shell item; FLAG_NO_UI keeps the
        ' shell from showing its own error boxes.
        info.fMask = SEE_MASK_NOCLOSEPROCESS Or SEE_MASK_INVOKEIDLIST Or SEE_MASK_FLAG_NO_UI
        info.hwnd = hwnd
        info.lpVerb = "properties"
        info.lpFile = path
        info.nShow = SW_SHOWMINNOACTIVE
        ShellExecuteEx(info)
    End Sub
End Module
