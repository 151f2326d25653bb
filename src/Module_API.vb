'************************************
'        Module_API.BAS
' *-*-* Agrega nuevas APIs aqui! *-*-*
'************************************
Option Strict Off
Option Explicit On

''' <summary>
''' Win32 structures and kernel32, shell32 and comctl32 entry points. The file and path functions
''' use the ANSI ("A") versions, so strings are marshalled as ANSI.
''' </summary>
Module Module_API

    '----------------TYPES RELACIONADOS A APIs----------------
    Structure OFSTRUCT
        Dim cBytes As Byte
        Dim fFixedDisk As Byte
        Dim nErrCode As Short
        Dim Reserved1 As Short
        Dim Reserved2 As Short
        <VBFixedArray(128)> Dim szPathName() As Byte
        ''' <summary>
        ''' Must be called before the structure is passed to OpenFile. VBFixedArray(128) sets the
        ''' upper bound, so this allocates 129 bytes.
        ''' </summary>
        Sub Initialize()
            ReDim szPathName(128)
        End Sub
    End Structure

    ''' <summary>
    ''' Holds one 64-bit time value as two 32-bit halves: low part first, then high.
    ''' </summary>
    Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure
    Structure OVERLAPPED
        Dim Internal As Integer
        Dim InternalHigh As Integer
        Dim offset As Integer
        Dim OffsetHigh As Integer
        Dim hEvent As Integer
    End Structure

    '------------TIPOS RELACIONADOS A LA HORA--------------------
    Structure SHFILEINFO
        ''' <summary>
        ''' Filled by SHGetFileInfoA. The marshalled sizes of the two name buffers are fixed by
        ''' SizeConst, 260 and 80 characters.
        ''' </summary>
        Dim hIcon As Integer
        Dim iIcon As Integer
        Dim dwAttributes As Integer
        <VBFixedString(260), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260)> Dim szDisplayName() As Char
        <VBFixedString(80), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=80)> Dim szTypeName() As Char

    End Structure

    ''' <summary>
    ''' Filled by GetSystemTime, or by FileTimeToSystemTime from a FILETIME.
    ''' </summary>
    Structure SYSTEMTIME
        Dim wYear As Short
        Dim wMonth As Short
        Dim wDayOfWeek As Short
        Dim wDay As Short
        Dim wHour As Short
        Dim wMinute As Short
        Dim wSecond As Short
        Dim wMilliseconds As Short
    End Structure
    Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        ''' <summary>
        ''' The file size is nFileSizeHigh × 2^32 + nFileSizeLow. For example, high 1 and low 0
        ''' means 4294967296 bytes.
        ''' </summary>
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        <VBFixedString(260), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260)> Dim cFileName() As Char
        ''' <summary>
        ''' cFileName holds the long name and cAlternate the 14-character short (8.3) name.
        ''' </summary>
        <VBFixedString(14), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=14)> Dim cAlternate() As Char
    End Structure
    '----------------APIs----------------------
    ' Requiere : kernel32 y SystemTime para funcionar
    Declare Function GetWindowsDirectoryA Lib "kernel32" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' Fills the structure with the current time in UTC, not local time.
    ''' </summary>
    Declare Sub GetSystemTime Lib "kernel32" (ByRef lpSystemTime As SYSTEMTIME)

    ' Requiere :kernel32 para funcionar.
    Declare Function FindFirstFileA Lib "kernel32" (ByVal lpFileName As String, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer

    ''' <summary>
    ''' Takes the handle returned by FindFirstFileA and returns nonzero while more entries remain.
    ''' The handle must be released with FindClose.
    ''' </summary>
    Declare Function FindNextFileA Lib "kernel32" (ByVal hFindFile As Integer, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer
    Declare Function FindClose Lib "kernel32" (ByVal hFindFile As Integer) As Integer

    Declare Function FileTimeToSystemTime Lib "kernel32" (ByRef lpFileTime As FILETIME, ByRef lpSystemTime As SYSTEMTIME) As Integer

    ' Requiere shell32 y ComCtl32 para funcionar.
    Declare Function SHGetFileInfoA Lib "Shell32" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As Integer
    Declare Function ImageList_Draw Lib "comctl32.dll" (ByVal himl As Integer, ByVal I As Integer, ByVal hDCDest As Integer, ByVal x As Integer, ByVal y As Integer, ByVal Flags As Integer) As Integer
    ' Requiere : kernel32 para funcionar.
    Declare Function OpenFile Lib "kernel32" (ByVal lpFileName As String, ByRef lpReOpenBuff As OFSTRUCT, ByVal wStyle As Integer) As Integer

    ''' <summary>
    ''' Reads from a handle returned by OpenFile. The handle is then released with CloseHandle.
    ''' </summary>
    Declare Function ReadFile Lib "kernel32" (ByVal hFile As Integer, ByRef lpBuffer As String, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByRef lpOverlapped As OVERLAPPED) As Integer
    Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

End Module
