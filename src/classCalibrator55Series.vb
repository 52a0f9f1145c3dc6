Imports System.Runtime.InteropServices

''' <summary>
''' Polls the calibrator over USB HID from a background worker and raises readings, connection
''' failures and decode problems through CRC55SeriesEvent.
''' </summary>
Public Class classCalibrator55Series
    Inherits classCalibrator

    Public Event CRC55SeriesEvent(ByVal sender As Object, ByVal CRC55REventArgs As structGallavikEventArgs)

    ''' <summary>
    ''' These IDs go to debugMessageError from decodeInput: 8001 when the report does not start with
    ''' '$', 8002 when the checksum does not match, and 8003 when decoding throws.
    ''' </summary>
    Public Const EID_BADPACKET As Integer = 8001
    Public Const EID_BADCHECKSUM As Integer = 8002
    Public Const EID_BADPACKETEXCEPTION As Integer = 8003

    Private Const CLASSNAME As String = "classCalibrator55Series"
    Public Const DEVICENAME As String = "Gallavik CRC-55 Series"

    ''' <summary>
    ''' FindTheHid compares these with the HidD_GetAttributes result and uses only the first device
    ''' path that matches both.
    ''' </summary>
    Private Const crc55RVendorID As Int16 = &H4B4
    Private Const crc55RProductID As Int16 = &H811

    Private state_phase As Integer
    Private state_issuetime As DateTime
    Private state_timeout As TimeSpan
    Private state_elapsed As TimeSpan
    ''' <summary>
    ''' True until threadStart runs; threadWorkerComplete sets it back once the worker loop ends.
    ''' </summary>
    Private state_threadcomplete As Boolean = True
    Private state_threadcancelled As Boolean = False

    ''' <summary>
    ''' The computed checksum is folded into the range 38..126 before it is compared with the
    ''' received checksum byte.
    ''' </summary>
    Private Const checksum_floor As Byte = 38 '0x26
    Private Const checksum_ceiling As Byte = 126 '0x7E

    Private InputReportBuffer() As Byte
    Private OutputReportBuffer() As Byte

    Private command_done As Boolean
    Private command_success As Boolean
    Private command_decode As Boolean
    Private command_result As String

    Dim DeviceNotificationHandle As IntPtr

    Dim ExclusiveAccess As Boolean

    Dim HIDHandle As Int32

    Dim HIDUsage As String

    Dim MyDeviceDetected As Boolean
    Dim MyDeviceNotified As Boolean
    Dim MyDevicePathName As String

    Dim ReadHandle As Int32

    Dim WriteHandle As Int32

    Dim NumberOfInputBuffers As Int32

    Dim MyHID As Hid
    Dim MyDebugging As Debugging
    Dim MyDeviceManagement As DeviceManagement

    ''' <summary>
    ''' Polling starts here. The worker only drives threadUpdate while the inherited state_active is
    ''' True.
    ''' </summary>
    Public Sub New(ByVal main As formMain, ByVal eventlog As controlEventLog, ByVal display As controlCalibratorInterface)
        state_type = enumCalibratorType.Gallavik_CRC55_Series

        state_formmain = main
        state_eventlog = eventlog
        state_display = display

        MyHID = New Hid
        MyDebugging = New Debugging
        MyDeviceManagement = New DeviceManagement

        state_phase = 0

        threadInit()
        threadStart()
    End Sub

    Public Overrides Function IsConnected() As Boolean
        Return MyDeviceDetected
    End Function

    Public Overrides Function calibratorConnectionStatus() As String
        If MyDeviceDetected = False Then
            Return "USB Device Not Found"
        Else
            Return "USB Device Found"
        End If
    End Function

    ''' <summary>
    ''' Cancellation is enabled so threadStop can end the loop; the loop checks for it after each
    ''' 125 ms sleep.
    ''' </summary>
    Private Sub threadInit()
        state_threadWorker = New System.ComponentModel.BackgroundWorker()
        state_threadWorker.WorkerSupportsCancellation = True
        AddHandler state_threadWorker.RunWorkerCompleted, AddressOf threadWorkerComplete
        AddHandler state_threadWorker.DoWork, AddressOf threadWorker
    End Sub

    Private Sub threadStart()
        state_threadcomplete = False
        state_threadcancelled = False
        state_threadWorker.RunWorkerAsync()
        debugMessageEvent("crc55 worker thread started")
    End Sub

    Private Sub threadStop()
        state_threadWorker.CancelAsync()
    End Sub

    Private Sub threadWorkerComplete(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        state_threadcomplete = True
        RaiseEvent CRC55SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.ThreadComplete, "crc55 worker thread completed"))
    End Sub

    ''' <summary>
    ''' The worker thread never touches the device itself. Each tick marshals threadUpdate onto the
    ''' form's thread through Invoke, so commands are issued from that thread. An exception from one
    ''' tick is dropped so polling continues.
    ''' </summary>
    Private Sub threadWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Do Until e.Cancel = True
            If (state_active = True) Then
                Try
                    state_formmain.Invoke(New threadUpdateDelegate(AddressOf threadUpdate))
                Catch ex As Exception
                End Try
            End If
            ' 125 ms per tick is 8 ticks a second. Each state change in threadUpdate takes one
            ' tick.
            System.Threading.Thread.Sleep(125)
            If (state_threadWorker.CancellationPending) Then
                state_threadcancelled = True
                e.Cancel = True
            End If
        Loop
    End Sub

    Private Delegate Sub threadUpdateDelegate()
    ''' <summary>
    ''' State machine: phase 0 sends "@" without decoding, and phase 1 waits for exactly "$O#".
    ''' Phase 2 sends "$CR1H#" with decoding, and phase 3 waits for any reply. A timeout or a wrong
    ''' reply restarts at phase 0. With prompt replies a full cycle takes four ticks, about 500 ms.
    ''' </summary>
    Public Sub threadUpdate()
        state_elapsed = Now.Subtract(state_issuetime)
        Select Case state_phase
            Case 0 'set do r100
                issueCommand("@", False)
                state_phase = 1
            Case 1
                state_elapsed = Now.Subtract(state_issuetime)
                ' command_done is set on the read-callback thread. If no reply arrives, only this
                ' timeout (5 s by default) moves the machine on.
                If (state_elapsed > state_timeout) Then
                    state_phase = 0
                ElseIf (command_done = True) Then
                    ' The comparison is exact, so any other non-zero byte in the report sends the
                    ' machine back to phase 0.
                    If (command_result = "$O#") Then
                        state_phase = 2
                    Else
                        state_phase = 0
                    End If
                End If
            Case 2
                issueCommand("$CR1H#", True)
                state_phase = 3
            Case 3
                state_elapsed = Now.Subtract(state_issuetime)
                If (state_elapsed > state_timeout) Then
                    state_phase = 0
                ElseIf (command_done = True) Then
                    ' Returns to phase 0 whether or not the packet decoded; decodeInput has
                    ' already raised the reading or the fault.
                    state_phase = 0
                End If
        End Select

    End Sub

    Friend Sub deviceRemove()

    End Sub

    ''' <summary>
    ''' Expects WM_DEVICECHANGE messages forwarded from the form whose handle was registered in
    ''' FindTheHid. Only arrival or removal of the saved device path changes state.
    ''' </summary>
    Friend Sub OnDeviceChange(ByVal m As Message)

        debugMessageOutput("WM_DEVICECHANGE")

        Dim wParam As Int32

        Try

            wParam = m.WParam.ToInt32

            Select Case wParam

                'Device attachment.

                Case DBT_DEVICEARRIVAL

                    debugMessageOutput("A device has been attached.")

                    If (MyDeviceManagement.DeviceNameMatch(m, MyDevicePathName)) Then

                        debugMessageEvent("Gallavik CRC55R attached. " & MyDevicePathName)

                        ' Arrival only records the notification. MyDeviceDetected stays as it is,
                        ' so reconnection happens when issueCommand next calls FindTheHid.
                        MyDeviceNotified = True

                    End If

                    'Device removal.

                Case DBT_DEVICEREMOVECOMPLETE

                    debugMessageOutput("A device has been removed.")

                    If (MyDeviceManagement.DeviceNameMatch(m, MyDevicePathName)) Then

                        state_lastpacket.Reset()
                        debugMessageOutput("My device removed")
                        debugMessageEvent("Gallavik CRC55R removed. " & MyDevicePathName)
                        ' With this cleared, the next issueCommand searches for the device again.
                        MyDeviceDetected = False
                        MyDeviceNotified = False

                    End If

                Case DBT_DEVNODES_CHANGED

                    debugMessageOutput("DEVNODES CHANGED!")


                Case Else

                    debugMessageOutput("unknown USB notification code: " & wParam)

            End Select

        Catch ex As Exception
            debugMessageException(CLASSNAME, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Matches the signature of Hid.InputReport.Read so it can run through BeginInvoke. The ByRef
    ''' values come back only through EndInvoke.
    ''' </summary>
    Private Delegate Sub ReadInputReportDelegate(ByVal readHandle As Int32, ByVal hidHandle As Int32, ByVal writeHandle As Int32, ByRef myDeviceDetected As Boolean, ByRef readBuffer() As Byte, ByRef success As Boolean)

    ''' <summary>
    ''' Completion callback of the asynchronous read. It runs on a thread-pool thread, so
    ''' decodeInput and the events it raises also run there, not on the form's thread.
    ''' </summary>
    Private Sub GetInputReportData(ByVal ar As System.IAsyncResult)

        Dim strTemp As String

        Dim x As Int32

        Try

            Dim x_bytes() As Byte = Nothing
            Dim x_delegate As ReadInputReportDelegate = ar.AsyncState
            Dim x_success As Boolean

            ' EndInvoke copies the ByRef results back: the detected flag into MyDeviceDetected,
            ' the report into x_bytes and the outcome into x_success. decodeInput parses the
            ' InputReportBuffer field; x_bytes is only logged here.
            x_delegate.EndInvoke(MyDeviceDetected, x_bytes, x_success, ar)

            If ar.IsCompleted = True And x_success = True Then

                debugMessageOutput("An Input report has been read.")
                debugMessageOutput(" Input Report ID: " & x_bytes(0))
                debugMessageOutput(" Input Report Data:")

                Dim strRunningBuffer As String = ""
                ' Starts at 1 to skip the report ID and pads each byte to two hex digits, for
                ' example 5 becomes "05".
                For x = 1 To UBound(x_bytes)
                    If Len(Hex(x_bytes(x))) < 2 Then
                        strTemp = "0" & Hex(x_bytes(x))
                    Else
                        strTemp = Hex(x_bytes(x))
                    End If
                    strRunningBuffer &= strTemp & " "
                Next
                debugMessageOutput(" 00 01 02 03 04 05 06 07 08 09 00 01 02 03 04 05 06 07 08 09 00 01 02 03 04 05 06 07 08 09 00 01 02 03 04 05 06 07 08 09 00")
                debugMessageOutput(" " & strRunningBuffer)

                decodeInput()

                ' Set only after a successful read and decode attempt. A failed read leaves it
                ' False, so threadUpdate waits for the timeout.
                command_done = True

            Else
                debugMessageEvent("The attempt to read an Input report has failed.")
                debugMessageOutput("The attempt to read an Input report has failed")

            End If


        Catch ex As Exception
            debugMessageException(CLASSNAME, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Enumerates HID interfaces and opens each one with no read or write access, only to read its
    ''' attributes, stopping at the first VID/PID match. It then registers for device notifications
    ''' and opens separate read and write handles. It does nothing when a device is already detected
    ''' and returns MyDeviceDetected.
    ''' </summary>
    Public Function FindTheHid() As Boolean

        Dim Security As FileIOApiDeclarations.SECURITY_ATTRIBUTES

        'Returns an array of device paths for devices with a specified GUID.

        Dim DevicePathName(127) As String

        If MyDeviceDetected = False Then

            ' *********************************************************************************
            '
            ' Enumerate all devices belonging to the HID class.
            '
            ' *********************************************************************************

            Try
                debugMessageEvent("looking for Gallavik USB device")

                Dim classGuid As Guid = Guid.Empty

                MyDeviceDetected = False

                Security.lpSecurityDescriptor = 0
                ' -1 is True here, so the handles created with these attributes can be inherited.
                Security.bInheritHandle = -1
                Security.nLength = Len(Security)

                '  Get the device interface class GUID for HID class devices.
                '  The routine stores the GUID in classGuid.

                HidApiDeclarations.HidD_GetHidGuid(classGuid)

                ' ***
                ' API function: HidD_GetHidGuid
                '
                ' Purpose:  gets a GUID representing the HID class.
                '
                ' Accepts:  the address of a GUID structure to
                '           return the GUID.
                '
                ' Returns: (nothing, but the GUID is returned in classGuid)
                ' ***

                debugMessageOutput(MyDebugging.ResultOfAPICall("GetHidGuid"))

                '  Display the GUID value for debugging.

                Dim MyGuidString As String = classGuid.ToString()
                debugMessageOutput("  GUID for system HIDs: " & MyGuidString)

                ' ----------------------------------------------------------------------------------
                '
                '  Next, step through the available HIDs and see if any have the Gallavik VID and PID.
                '
                ' ----------------------------------------------------------------------------------

                Dim GetMyDeviceInterfaceDetailSuccess As Boolean

                '  Get an array with the device paths to the individual HID class devices.

                GetMyDeviceInterfaceDetailSuccess = MyDeviceManagement.FindDeviceFromGuid(classGuid, DevicePathName)

                If GetMyDeviceInterfaceDetailSuccess = True Then

                    ' Examines one path per pass until a match is found or the index passes
                    ' UBound(DevicePathName), 128 slots as declared.
                    Dim MemberIndex As Int32 = 0

                    Do

                        '  Open a handle to the device.
                        '  To enable retrieving information about a system mouse or keyboard,
                        '  don't request Read or Write access for this handle.

                        '  When requesting Read or Write access, Windows 2000 and Windows XP obtain
                        '  exclusive access to the device.

                        '  To retrieve the attributes of a
                        '  mouse or keyboard, set dwDesiredAccess to 0.

                        '  CreateFile  WinAPI function:
                        '
                        '  Returns a handle that enables the caller to
                        '  access the device or file, depending on the value of the dwDesiredAccess parameter.
                        '
                        '  Parameters:
                        '
                        '  Filename.  String that specifies the name of the file or device to open.
                        '
                        '  DesiredAccess. Unsigned 32-bit value specifying the type of access to the file.
                        '  Can be read, write, or both.  Set to 0 to retrieve device attributes without
                        '  read or write access.
                        '
                        '  ShareMode. Unsigned 32-bit value that specifies the share mode.
                        '  Can be read, write, both, or neither. Set to 0 to prevent
                        '  other processes from opening a file or device if this process has it open.  Set to
                        '  FILE_SHARE_READ or FILE_SHARE_WRITE to enable simultaneous access.
                        '
                        '  SecurityAttributes. Pointer to a SECURITY_ATTRIBUTES structure.
                        '  Contains two separate but related data members: an optional
                        '  security descriptor, and a Boolean value that determines whether the returned
                        '  handle can be inherited by child processes. Can be NULL.
                        '
                        '  CreationDisposition.  Specifies which action to take on files that
                        '  exist, or do not exist.  For devices other than files, this parameter is usually
                        '  set to OPEN_EXISTING.
                        '
                        '  FlagsAndAttributes.   Specifies file attributes and flags. For protected interfaces,
                        '  this parameter must include FILE_FLAG_OVERLAPPED.  When opening a file,
                        '  FlagsAndAttributes can also specify how the file is opened for security purposes.
                        '
                        '  TemplateFile.   Handle to a template file. Set to 0.
                        '
                        '  Returns: a handle or INVALID_HANDLE_VALUE
                        ' ***

                        HIDHandle = FileIOApiDeclarations.CreateFile(DevicePathName(MemberIndex), _
                                                                    0, _
                                                                    FileIOApiDeclarations.FILE_SHARE_READ Or FileIOApiDeclarations.FILE_SHARE_WRITE, _
                                                                    Security, _
                                                                    FileIOApiDeclarations.OPEN_EXISTING, _
                                                                    0, _
                                                                    0)

                        debugMessageOutput(MyDebugging.ResultOfAPICall("CreateFile"))
                        debugMessageOutput("  Returned handle: " & Hex(HIDHandle) & "h")

                        ' On a match this handle stays open and is later passed to each read; on
                        ' any other outcome it is closed.
                        If HIDHandle <> INVALID_HANDLE_VALUE Then

                            ' ***
                            ' API function: HidD_GetAttributes

                            ' Purpose:     Retrieves a HIDD_ATTRIBUTES structure containing the
                            '              Vendor ID, Product ID, and Product Version Number for a device.

                            ' Accepts:     A handle to a device.
                            '              A pointer to a HIDD_ATTRIBUTES structure.

                            ' Returns:     True on success, False on failure.
                            ' ***

                            'Set the Size to the number of bytes in the structure.

                            MyHID.DeviceAttributes.Size = Marshal.SizeOf(MyHID.DeviceAttributes)


                            ' Size was set just above because HidD_GetAttributes expects the
                            ' caller to fill it in.
                            Dim Success As Boolean = HidApiDeclarations.HidD_GetAttributes(HIDHandle, MyHID.DeviceAttributes)

                            debugMessageOutput(MyDebugging.ResultOfAPICall("HidD_GetAttributes"))

                            If Success Then

                                debugMessageOutput("  HIDD_ATTRIBUTES structure filled without error.")
                                debugMessageOutput("  Structure size: " & MyHID.DeviceAttributes.Size)
                                debugMessageOutput("  Vendor ID: " & Hex(MyHID.DeviceAttributes.VendorID))
                                debugMessageOutput("  Product ID: " & Hex(MyHID.DeviceAttributes.ProductID))
                                debugMessageOutput("  Version Number: " & Hex(MyHID.DeviceAttributes.VersionNumber))

                                '  Find out if the device matches the one we're looking for.

                                If (MyHID.DeviceAttributes.VendorID = crc55RVendorID) And (MyHID.DeviceAttributes.ProductID = crc55RProductID) Then
                                    debugMessageOutput("  My device detected")

                                    'Get the Capabilities structure for the device.

                                    MyHID.Capabilities = MyHID.GetDeviceCapabilities(HIDHandle)

                                    'Find out if the device is a system mouse or keyboard.

                                    HIDUsage = MyHID.GetHIDUsage(MyHID.Capabilities)

                                    'Get the Input report buffer size.

                                    MyHID.GetNumberOfInputBuffers(HIDHandle, NumberOfInputBuffers)

                                    Dim msg As String = "CRC55R found: "
                                    msg &= "VendorID=0x" & MyHID.DeviceAttributes.VendorID.ToString("X") & " "
                                    msg &= "ProductID=0x" & MyHID.DeviceAttributes.ProductID.ToString("X") & " "
                                    msg &= "InputBuffers=" & NumberOfInputBuffers.ToString & " "

                                    debugMessageEvent(msg)
                                    ' Setting this ends the search loop. The saved path is used by
                                    ' OnDeviceChange and by the read and write CreateFile calls
                                    ' below.
                                    MyDeviceDetected = True

                                    'Save the DevicePathName for OnDeviceChange().

                                    MyDevicePathName = DevicePathName(MemberIndex)


                                Else

                                    'The device is not the CRC55R product PID and VID.  Close the device.

                                    MyDeviceDetected = False

                                    'Close the handle.

                                    Success = FileIOApiDeclarations.CloseHandle(HIDHandle)

                                    debugMessageOutput(MyDebugging.ResultOfAPICall("CloseHandle"))

                                End If   'If this is a Gallavik device

                            Else

                                debugMessageOutput("  Error in filling HIDD_ATTRIBUTES structure.")
                                MyDeviceDetected = False

                                'Close the handle.

                                Success = FileIOApiDeclarations.CloseHandle(HIDHandle)

                            End If   ' if HidD_GetAttributes success

                        End If   ' if HIDHandle <> INVALID_HANDLE_VALUE

                        '  Keep looking until we find the device or there are no more left to examine.

                        MemberIndex = MemberIndex + 1

                    Loop Until (MyDeviceDetected = True) Or (MemberIndex = UBound(DevicePathName) + 1)

                End If   ' if GetMyDeviceInterfaceDetailSuccess

                '  Register for device notifications if the device was found.

                If MyDeviceDetected = True Then

                    debugMessageEvent("Gallavik USB device found, registering for notifications")

                    ' Notifications go to the main form's window, which must pass WM_DEVICECHANGE
                    ' on to OnDeviceChange. The read and write handles are opened only when
                    ' registration succeeds.
                    Dim DeviceNotificationSuccess As Boolean = MyDeviceManagement.RegisterForDeviceNotifications(MyDevicePathName, _
                                                                                        state_formmain.Handle, _
                                                                                        classGuid, _
                                                                                        DeviceNotificationHandle)

                    debugMessageOutput("RegisterForDeviceNotifications = " & DeviceNotificationSuccess)

                    If DeviceNotificationSuccess = True Then

                        debugMessageEvent("notification registration successful")

                        ' The read handle is overlapped and the write handle is not; reads are
                        ' started asynchronously in ExchangeInputAndOutputReports.
                        ReadHandle = FileIOApiDeclarations.CreateFile(MyDevicePathName, _
                                                                      GENERIC_READ, _
                                                                      FileIOApiDeclarations.FILE_SHARE_READ Or FileIOApiDeclarations.FILE_SHARE_WRITE, _
                                                                      Security, _
                                                                      FileIOApiDeclarations.OPEN_EXISTING, _
                                                                      FileIOApiDeclarations.FILE_FLAG_OVERLAPPED, _
                                                                      0)

                        '  Open a handle to the device.
                        '  Open an overlapped handle for read access.

                        debugMessageOutput(MyDebugging.ResultOfAPICall("CreateFile, ReadHandle"))
                        debugMessageOutput("  Returned handle: " & Hex(ReadHandle) & "h")

                        ' An invalid read handle means Windows holds the device exclusively.
                        ' ExclusiveAccess is recorded and no write handle is opened.
                        If ReadHandle = INVALID_HANDLE_VALUE Then

                            'The device is system mouse or keyboard.
                            'Windows 2000 and Windows XP obtain exclusive access to mouse
                            'and keyboard values and to the Input and Output reports
                            'and Get and Set Feature reports for other devices.

                            ExclusiveAccess = True

                            Dim Msg As String = "Device detected: "
                            Msg &= "VendorID=0x" & MyHID.DeviceAttributes.VendorID.ToString("X") & " "
                            Msg &= "ProductID=0x" & MyHID.DeviceAttributes.ProductID.ToString("X") & " "
                            Msg &= "InputBuffers=" & NumberOfInputBuffers.ToString & " "
                            debugMessageEvent(Msg)

                            Msg = "The device is a system " & HIDUsage & ". "
                            Msg &= "Windows 2000 and Windows XP obtain exclusive access to Input and Output reports for this devices. "
                            Msg &= "Applications can access Feature reports only. "
                            debugMessageEvent(Msg)

                        Else

                            '  Open a handle for write access to write a report.

                            WriteHandle = FileIOApiDeclarations.CreateFile(MyDevicePathName, _
                                                                           GENERIC_WRITE, _
                                                                           FileIOApiDeclarations.FILE_SHARE_READ Or FileIOApiDeclarations.FILE_SHARE_WRITE, _
                                                                           Security, _
                                                                           FileIOApiDeclarations.OPEN_EXISTING, _
                                                                           0, _
                                                                           0)

                            debugMessageOutput(MyDebugging.ResultOfAPICall("CreateFile, WriteHandle"))
                            debugMessageOutput("  Returned handle: " & Hex(WriteHandle) & "h")

                            'Flush any waiting reports in the input buffer. (optional)

                            MyHID.FlushQueue(ReadHandle)

                        End If

                    Else

                        debugMessageError("notification registration NOT successful")

                    End If

                    debugMessageEvent("Gallavik USB device found")

                Else

                    debugMessageEvent("Gallavik USB device NOT found")
                    debugMessageOutput(" Device not found.")

                End If

            Catch ex As Exception
                debugMessageException(CLASSNAME, ex)

            End Try

        End If

        Return (MyDeviceDetected)

    End Function

    ''' <summary>
    ''' Writes the command as one output report, then starts an asynchronous read and returns
    ''' without waiting. The reply is handled in GetInputReportData.
    ''' </summary>
    Private Sub ExchangeInputAndOutputReports(ByVal command As String)

        Dim strTemp As String
        Dim x As Int32
        Dim x_errorString As String
        Dim x_success As Boolean
        Dim x_outputreportbuffercontents As Byte
        Dim x_commandchar As Char
        Dim x_commandbufferpointer As Int32

        Dim x_OutputReport As Hid.OutputReport
        Dim x_InputReport As Hid.InputReport
        Dim x_ReadDelegate As ReadInputReportDelegate


        Try

            x_success = False


            ' Both handles must be valid; otherwise nothing is written or read and command_done
            ' stays False.
            If ((ReadHandle <> INVALID_HANDLE_VALUE) And (WriteHandle <> INVALID_HANDLE_VALUE)) Then 'can't write if any handle is invalid

                '  Don't attempt to exchange reports if valid handles aren't available
                '  (as for a mouse or keyboard under Windows 2000 and Windows XP.)

                '  Make sure the device has an Output report.

                If MyHID.Capabilities.OutputReportByteLength > 0 Then

                    ' Set the size of the Output report buffer.

                    ReDim OutputReportBuffer(MyHID.Capabilities.OutputReportByteLength - 1)

                    ' Store the report ID in the first byte of the buffer:
                    ' Prepare data values to send.

                    For Each x_outputreportbuffercontents In OutputReportBuffer
                        x_outputreportbuffercontents = 0
                    Next x_outputreportbuffercontents

                    ' Byte 0 carries report ID 0 and the command text starts at byte 1.
                    OutputReportBuffer(0) = 0 'first byte should contain report id

                    x_commandbufferpointer = 1

                    For Each x_commandchar In command

                        ' A character is copied only while UBound > pointer + 1, so the last two
                        ' bytes stay zero and longer commands are cut short. With
                        ' OutputReportByteLength 9, UBound is 8 and bytes 1..6 are written, so the
                        ' six characters of "$CR1H#" just fit. A character above 255 makes CByte
                        ' throw, which the outer Try catches.
                        If UBound(OutputReportBuffer) > x_commandbufferpointer + 1 Then

                            OutputReportBuffer(x_commandbufferpointer) = CByte(AscW(x_commandchar))  'copy command chars to the out buffer
                            x_commandbufferpointer += 1

                        End If

                    Next x_commandchar

                    '  Write a report to the device.
                    x_OutputReport = New Hid.OutputReport
                    x_success = x_OutputReport.Write(OutputReportBuffer, WriteHandle)

                    If x_success Then
                        debugMessageOutput("An Output report has been written.")
                        debugMessageOutput(" Output Report ID: " & OutputReportBuffer(0))
                        debugMessageOutput(" Output Report Data:")

                        Dim strRunningBuffer As String = ""
                        For x = 1 To command.Length
                            If Len(Hex(OutputReportBuffer(x))) < 2 Then
                                strTemp = "0" & Hex(OutputReportBuffer(x))
                            Else
                                strTemp = Hex(OutputReportBuffer(x))
                            End If
                            debugMessageOutput(" Output Report ID: " & OutputReportBuffer(0))
                            debugMessageOutput(" Output Report Data:")
                            debugMessageOutput(" " & strTemp)
                            strRunningBuffer &= strTemp & " "
                        Next
                        debugMessageOutput(" " & strRunningBuffer)

                    Else
                        debugMessageOutput("The attempt to write an Output report has failed.")

                    End If

                Else

                    debugMessageOutput("The HID doesn't have an Output report.")

                End If

                ' Reset because it is passed ByRef into the read and reflects only that read.
                x_success = False

                '  Make sure the device has an Input report.

                If MyHID.Capabilities.InputReportByteLength > 0 Then

                    '  Set the size of the Input report buffer.

                    ReDim InputReportBuffer(MyHID.Capabilities.InputReportByteLength - 1)

                    '  Read a report from the device.
                    x_InputReport = New Hid.InputReport()
                    x_ReadDelegate = AddressOf x_InputReport.Read
                    ' The delegate itself is passed as AsyncState so GetInputReportData can call
                    ' EndInvoke on it.
                    x_ReadDelegate.BeginInvoke(ReadHandle, HIDHandle, WriteHandle, MyDeviceDetected, InputReportBuffer, x_success, AddressOf GetInputReportData, x_ReadDelegate)
                Else

                    x_errorString = "No attempt to read an Input report was made. "
                    x_errorString &= "The HID doesn't have an Input report. "
                    debugMessageOutput(x_errorString)


                End If

            Else

                '  The device is a system mouse or keyboard.

                x_errorString = "Invalid handle. The device is probably a system mouse or keyboard. "
                x_errorString &= "No attempt to write an Output report or read an Input report was made. "
                debugMessageOutput(x_errorString)

            End If

        Catch ex As Exception
            debugMessageException(CLASSNAME, ex)

        End Try

    End Sub

    Private Sub issueCommand(ByVal command As String, ByVal parse As Boolean)
        ' Default reply timeout is 5 seconds.
        issueCommand(command, parse, New TimeSpan(0, 0, 5))
    End Sub

    Private Sub issueCommand(ByVal command As String, ByVal parse As Boolean, ByVal secs As Integer)
        issueCommand(command, parse, New TimeSpan(0, 0, secs))
    End Sub

    ''' <summary>
    ''' command_done and command_success are cleared before any I/O, so threadUpdate sees only this
    ''' command's reply. The timeout clock starts even when no device is found, so a missing device
    ''' is searched for again about every 5 s.
    ''' </summary>
    Private Sub issueCommand(ByVal command As String, ByVal parse As Boolean, ByVal timeout As TimeSpan)
        Try

            state_issuetime = Now
            state_timeout = timeout

            command_decode = parse
            command_done = False
            command_success = False

            If MyDeviceDetected = False Then
                MyDeviceDetected = FindTheHid()
            End If

            If MyDeviceDetected = True Then
                ExchangeInputAndOutputReports(command)
            Else
                RaiseEvent CRC55SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.UnableToEstablishConnection, "failed to establish USB connection"))
            End If

        Catch ex As Exception
            debugMessageException(CLASSNAME, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Report layout: byte 0 is the report ID and byte 1 is '$'. Byte 2 is 'A' + n, followed by n
    ''' data bytes, and the checksum is byte 3 + n. For example, 'T' (0x54) gives n = 19. The fields
    ''' read below need n &gt;= 18. A shorter payload, or a length byte below 'A', throws and is
    ''' reported under EID_BADPACKETEXCEPTION.
    ''' </summary>
    Private Function decodeInput() As Boolean

        Dim char0 As Byte
        Dim i As Integer
        Dim charrecv As Byte
        Dim count As Byte
        Dim checksumgen As Integer
        Dim databuff As String = ""

        Dim decodeok As Boolean = False

        checksumgen = 0
        count = 0

        ' Cleared first so a failed decode never leaves an earlier reading in place.
        state_lastpacket.Reset()

        Try

            command_result = ""
            ' Built from every non-zero byte, including the report ID when it is non-zero, whether
            ' or not parsing is requested. Phase 1 of threadUpdate compares this string.
            For Each char0 In InputReportBuffer
                If char0 > 0 Then
                    command_result &= ChrW(char0)
                End If
            Next

            ' Only commands issued with parse True are parsed; for the others command_success ends
            ' up False.
            If command_decode = True Then 'wait for full packet
                If Not InputReportBuffer Is Nothing Then
                    If InputReportBuffer(1) = AscW("$"c) Then
                        count = InputReportBuffer(2) - AscW("A"c)
                        checksumgen = InputReportBuffer(2)
                        For i = 0 To (count - 1)
                            charrecv = InputReportBuffer(3 + i)
                            checksumgen += charrecv
                            databuff &= ChrW(charrecv)
                        Next
                        char0 = InputReportBuffer(3 + count)
                        decodeok = True
                    End If
                End If

                If (decodeok = True) Then
                    ' Data field positions: index 2 is the calibrator (1 char), 3..10 the isotope
                    ' (8 chars, trimmed), 11..16 activity (6 chars), and 17 the
                    ' units code.
                    Dim units As Char = databuff.Substring(17, 1)

                    ' The checksum is the sum of the length byte and the data bytes, mod 256, then
                    ' folded: subtract 126 while above 126, add 38 while below 38. For example 200
                    ' becomes 74, and 20 becomes 58.
                    checksumgen = checksumgen Mod &H100
                    Do While (checksumgen > checksum_ceiling)
                        checksumgen -= checksum_ceiling
                    Loop
                    Do While (checksumgen < checksum_floor)
                        checksumgen += checksum_floor
                    Loop

                    If checksumgen = char0 Then
                        state_lastpacket.calibrator = databuff.Substring(2, 1)
                        state_lastpacket.isotope = databuff.Substring(3, 8)
                        state_lastpacket.isotope = state_lastpacket.isotope.Trim
                        state_lastpacket.TryParseActivityUnits(databuff.Substring(11, 6), units)
                        state_lastpacket.datestamp = Now
                        state_lastpacket.ok = True
                        RaiseEvent CRC55SeriesEvent(Me, New structGallavikEventArgs(state_lastpacket))
                    Else
                        RaiseEvent CRC55SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.PollProblem, "bad checksum in crc55 data packet"))
                        debugMessageError("bad checksum in crc55 data packet", EID_BADCHECKSUM)
                        state_lastpacket.Reset()
                    End If
                Else
                    RaiseEvent CRC55SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.PollProblem, "invalid crc55 data packet encountered"))
                    debugMessageError("invalid crc55 data packet encountered", EID_BADPACKET)
                End If
            End If

        Catch exp As Exception
            RaiseEvent CRC55SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.PollProblem, "invalid crc55 data packet triggered exception"))
            debugMessageError("invalid crc55 data packet triggered exception", EID_BADPACKETEXCEPTION)
            state_lastpacket.Reset()
            decodeok = False
            debugMessageException(CLASSNAME, exp)
        End Try

        command_success = decodeok

        Return decodeok

    End Function

End Class
