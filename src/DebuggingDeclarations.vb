''' <summary>
''' FormatMessage fills a caller-allocated lpBuffer of nSize characters and returns the count
''' written, or 0 on failure. Auto picks the ANSI or Unicode entry point.
''' </summary>
Module DebuggingDeclarations
  ' Flags used with the Windows API
  ' FormatMessage.
  Public Const FORMAT_MESSAGE_FROM_SYSTEM As Short = &H1000S

  ' Declare the FormatMessage API.  Changed the 
  ' Arguments parameter to an integer allows us to
  ' pass a null value.
  Public Declare Auto Function FormatMessage Lib _
   "kernel32.dll" (ByVal dwFlags As Integer, _
   ByRef lpSource As Long, ByVal dwMessageId As Integer, _
   ByVal dwLanguageZId As Integer, _
   ByVal lpBuffer As String, ByVal nSize As Integer, _
   ByVal Arguments As Integer) As Integer

End Module
