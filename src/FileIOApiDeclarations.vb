''' <summary>
''' The kernel32 calls that open the calibrator's HID interface and write and read its reports.
''' Kernel handles are Integers, as the calibrator classes hold them; CreateFile returns
''' INVALID_HANDLE_VALUE when it fails.
''' </summary>
Module FileIOApiDeclarations
  ' Access, sharing and creation values for CreateFile.
  Public Const GENERIC_READ As Integer = &H80000000
  Public Const GENERIC_WRITE As Integer = &H40000000
  Public Const FILE_SHARE_READ As Integer = &H1
  Public Const FILE_SHARE_WRITE As Integer = &H2
  Public Const OPEN_EXISTING As Integer = 3
  Public Const FILE_FLAG_OVERLAPPED As Integer = &H40000000
  Public Const INVALID_HANDLE_VALUE As Integer = -1

  ' Results of an overlapped read.
  Public Const ERROR_IO_PENDING As Integer = 997
  Public Const WAIT_OBJECT_0 As Integer = 0

  Public Structure SECURITY_ATTRIBUTES
    Public nLength As Integer
    Public lpSecurityDescriptor As Integer
    Public bInheritHandle As Integer
  End Structure

  ''' <summary>
  ''' An overlapped read completes into this after ReadFile has returned, so it is kept in
  ''' unmanaged memory until the read has ended.
  ''' </summary>
  Public Structure OVERLAPPED
    Public Internal As IntPtr
    Public InternalHigh As IntPtr
    Public Offset As Integer
    Public OffsetHigh As Integer
    Public hEvent As IntPtr
  End Structure

  Public Declare Auto Function CreateFile Lib "kernel32.dll" _
   (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, _
   ByVal dwShareMode As Integer, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, _
   ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, _
   ByVal hTemplateFile As Integer) As Integer

  Public Declare Function CloseHandle Lib "kernel32.dll" _
   (ByVal hObject As Integer) As Boolean

  Public Declare Function WriteFile Lib "kernel32.dll" _
   (ByVal hFile As Integer, ByVal lpBuffer() As Byte, _
   ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, _
   ByVal lpOverlapped As IntPtr) As Boolean

  ' lpNumberOfBytesRead is IntPtr.Zero for an overlapped read; GetOverlappedResult gives the count.
  Public Declare Function ReadFile Lib "kernel32.dll" _
   (ByVal hFile As Integer, ByVal lpBuffer As IntPtr, _
   ByVal nNumberOfBytesToRead As Integer, ByVal lpNumberOfBytesRead As IntPtr, _
   ByVal lpOverlapped As IntPtr) As Boolean

  Public Declare Auto Function CreateEvent Lib "kernel32.dll" _
   (ByVal lpEventAttributes As IntPtr, ByVal bManualReset As Boolean, _
   ByVal bInitialState As Boolean, ByVal lpName As IntPtr) As Integer

  Public Declare Function WaitForSingleObject Lib "kernel32.dll" _
   (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer

  Public Declare Function CancelIo Lib "kernel32.dll" _
   (ByVal hFile As Integer) As Boolean

  Public Declare Function GetOverlappedResult Lib "kernel32.dll" _
   (ByVal hFile As Integer, ByVal lpOverlapped As IntPtr, _
   ByRef lpNumberOfBytesTransferred As Integer, ByVal bWait As Boolean) As Boolean

End Module
