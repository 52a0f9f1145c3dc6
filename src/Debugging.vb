Imports System.Runtime.InteropServices

''' <summary>
''' Describes the outcome of an API call for the debug output.
''' </summary>
Friend Class Debugging

    ''' <summary>
    ''' Returns functionName and the system's text for the last Win32 error, which every Declare
    ''' saves, for example "CreateFile: The system cannot find the file specified."
    ''' </summary>
    Public Function ResultOfAPICall(ByVal functionName As String) As String

        Dim resultCode As Integer = Marshal.GetLastWin32Error()
        Dim resultString As String = New String(" "c, 256)
        Dim resultLength As Integer

        resultLength = FormatMessage(FORMAT_MESSAGE_FROM_SYSTEM, 0, resultCode, 0, resultString, 256, 0)

        ' The text ends with a line break, trimmed here.
        Return functionName & ": " & Left(resultString, resultLength).TrimEnd()

    End Function

End Class
