Imports System.Runtime.InteropServices

''' <summary>
''' The calibrator's HID interface: its attributes and capabilities, which FindTheHid fills in,
''' its input report queue, and the nested OutputReport and InputReport that write and read one
''' report each.
''' </summary>
Friend Class Hid

    Public Capabilities As HIDP_CAPS
    Public DeviceAttributes As HIDD_ATTRIBUTES

    ''' <summary>
    ''' Writes one output report, report ID first, through the write handle. That handle is not
    ''' overlapped, so the report has been sent when this returns.
    ''' </summary>
    Public Class OutputReport

        Public Function Write(ByVal reportBuffer() As Byte, ByVal writeHandle As Integer) As Boolean

            Dim numberOfBytesWritten As Integer

            Return WriteFile(writeHandle, reportBuffer, reportBuffer.Length, numberOfBytesWritten, IntPtr.Zero) _
                AndAlso numberOfBytesWritten = reportBuffer.Length

        End Function

    End Class

    ''' <summary>
    ''' Reads one input report through the overlapped read handle into readBuffer, which is filled
    ''' in place, so a caller holding the same array sees the report too.
    ''' </summary>
    Public Class InputReport

        ' How long a read waits for a report. It is shorter than the calibrator classes' 5 s
        ' command timeout, so each read has ended before the next command starts another.
        Private Const READ_TIMEOUT As Integer = 3000

        ''' <summary>
        ''' success is True only when a report was read. A read that times out is cancelled. A read
        ''' that cannot even start, as when the device has gone, closes the three handles and
        ''' clears myDeviceDetected, so the next command searches for the device again.
        ''' </summary>
        Public Sub Read(ByVal readHandle As Integer, ByVal hidHandle As Integer, ByVal writeHandle As Integer, ByRef myDeviceDetected As Boolean, ByRef readBuffer() As Byte, ByRef success As Boolean)

            Dim eventObject As Integer
            Dim hidOverlapped As OVERLAPPED
            Dim nonManagedBuffer As IntPtr
            Dim nonManagedOverlapped As IntPtr
            Dim numberOfBytesRead As Integer

            success = False

            ' The read completes into the OVERLAPPED and the buffer after ReadFile returns, so both
            ' are in unmanaged memory, freed only once the read has ended.
            eventObject = CreateEvent(IntPtr.Zero, True, False, IntPtr.Zero)
            hidOverlapped.hEvent = New IntPtr(eventObject)
            nonManagedOverlapped = Marshal.AllocHGlobal(Marshal.SizeOf(hidOverlapped))
            nonManagedBuffer = Marshal.AllocHGlobal(readBuffer.Length)

            Try
                Marshal.StructureToPtr(hidOverlapped, nonManagedOverlapped, False)

                If ReadFile(readHandle, nonManagedBuffer, readBuffer.Length, IntPtr.Zero, nonManagedOverlapped) _
                    OrElse Marshal.GetLastWin32Error() = ERROR_IO_PENDING Then

                    If WaitForSingleObject(eventObject, READ_TIMEOUT) <> WAIT_OBJECT_0 Then CancelIo(readHandle)

                    ' This waits for the read to end, cancelled or not; a report that arrived just
                    ' before the cancel still counts.
                    success = GetOverlappedResult(readHandle, nonManagedOverlapped, numberOfBytesRead, True) _
                        AndAlso numberOfBytesRead > 0
                    If success Then Marshal.Copy(nonManagedBuffer, readBuffer, 0, Math.Min(numberOfBytesRead, readBuffer.Length))

                Else

                    CloseHandle(readHandle)
                    CloseHandle(writeHandle)
                    CloseHandle(hidHandle)
                    myDeviceDetected = False

                End If

            Finally
                Marshal.FreeHGlobal(nonManagedBuffer)
                Marshal.FreeHGlobal(nonManagedOverlapped)
                CloseHandle(eventObject)
            End Try

        End Sub

    End Class

    Public Function GetDeviceCapabilities(ByVal hidHandle As Integer) As HIDP_CAPS

        Dim deviceCapabilities As HIDP_CAPS
        Dim preparsedData As IntPtr

        ' The preparsed data describes the device's reports; the capabilities are read from it.
        If HidD_GetPreparsedData(hidHandle, preparsedData) Then
            HidP_GetCaps(preparsedData, deviceCapabilities)
            HidD_FreePreparsedData(preparsedData)
        End If

        Return deviceCapabilities

    End Function

    ''' <summary>
    ''' Names the device's top-level usage. Windows keeps the reports of a system mouse or keyboard
    ''' to itself.
    ''' </summary>
    Public Function GetHIDUsage(ByVal myCapabilities As HIDP_CAPS) As String

        ' Usage page 1 is Generic Desktop.
        If myCapabilities.UsagePage = 1 Then
            Select Case myCapabilities.Usage
                Case 2
                    Return "mouse"
                Case 6
                    Return "keyboard"
            End Select
        End If

        Return "device (usage page " & Hex(myCapabilities.UsagePage) & "h, usage " & Hex(myCapabilities.Usage) & "h)"

    End Function

    Public Function GetNumberOfInputBuffers(ByVal hidDeviceObject As Integer, ByRef numberOfInputBuffers As Integer) As Boolean

        Return HidD_GetNumInputBuffers(hidDeviceObject, numberOfInputBuffers)

    End Function

    ''' <summary>
    ''' Discards the input reports waiting in the handle's queue.
    ''' </summary>
    Public Function FlushQueue(ByVal hidHandle As Integer) As Boolean

        Return HidD_FlushQueue(hidHandle)

    End Function

End Class
