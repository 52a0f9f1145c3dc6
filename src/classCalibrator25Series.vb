' Talks to a calibrator over USB HID. It finds the device by vendor and product ID and opens
' separate read and write handles. It sends short ASCII commands as Output reports and reads each
' reply as an Input report through an asynchronous delegate callback. A BackgroundWorker started
' by the constructor wakes every 125 ms and, while the base class's state_active is set, runs
' threadUpdate on the main form's thread. There a four-phase state machine sends "@", waits for
' "$O#", sends "$CR1H#" and waits for its reply or a timeout before starting over. issueCommand
' resets the command_* flags and the timeout clock that threadUpdate polls, and GetInputReportData
' sets command_done after decodeInput has filled command_result and state_lastpacket, with results
' reported through CRC25SeriesEvent.
Option Explicit On

Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Connection state is held only in MyDeviceDetected. IsConnected and calibratorConnectionStatus
''' both read it, so they report what the last search or removal notice left there rather than
''' probing the device.
''' </summary>
Public Class classCalibrator25Series
    Inherits classCalibrator


    ' define events available to clients of this class
    Event CRC25SeriesEvent(sender As Object, CRC25REventArgs As structGallavikEventArgs)

    ' this class can generate these eventIDs:
    Public Const EID_BADPACKET As Integer = 8001
    ''' <summary>
    ''' decodeInput passes these to debugMessageError: EID_BADPACKET when byte 1 is not '$', 8002
    ''' when the checksum differs, and 8003 when parsing throws.
    ''' </summary>
    Public Const EID_BADCHECKSUM As Integer = 8002
    Public Const EID_BADPACKETEXCEPTION As Integer = 8003

    ' defined messagebox titles for this class (optional)
    Private Const CLASSNAME As String = "classCalibrator25Series"

    ' define standard product name for this calibrator
    Public Const DEVICENAME As String = "Gallavik CRC-25 Series"

    ' the hardware pid/vid for a CRC25R calibrator
    Const crc25RVendorID As Int16 = &H4B4
    ''' <summary>
    ''' These are compared with the VendorID and ProductID that HidD_GetAttributes returns for each
    ''' enumerated HID in FindTheHid; the first path matching both is kept.
    ''' </summary>
    Const crc25RProductID As Int16 = &H811


    ''' <summary>
    ''' threadWorker passes this to Form.Invoke so that threadUpdate runs on the main form's thread.
    ''' </summary>
    Private Delegate Sub threadUpdateDelegate()
    ''' <summary>
    ''' Step of the threadUpdate state machine: 0 sends the probe, 1 awaits its reply, 2 sends the
    ''' button command, 3 awaits that reply. A timeout or an unexpected reply returns it to 0.
    ''' </summary>
    Private state_phase As Integer
    ''' <summary>
    ''' issueCommand sets the issue time and the timeout, 5 seconds unless a caller passes another
    ''' span; phases 1 and 3 compare Now minus the issue time against the timeout.
    ''' </summary>
    Private state_issuetime As DateTime
    Private state_timeout As TimeSpan
    Private state_elapsed As TimeSpan
    ''' <summary>
    ''' The worker's start, completion and cancel paths write these flags.
    ''' </summary>
    Private state_threadcomplete As Boolean = True
    Private state_threadcancelled As Boolean = False

    ' checksum range of a crc25 data packet
    Private Const checksum_floor As Byte = 38
    ''' <summary>
    ''' decodeInput folds its computed checksum into this range before comparing it with the
    ''' packet's checksum byte.
    ''' </summary>
    Private Const checksum_ceiling As Byte = 126

    ''' <summary>
    ''' Both buffers are reallocated at the device's report lengths on every exchange; byte 0 of
    ''' each is the report ID.
    ''' </summary>
    Private InputReportBuffer() As Byte
    Private OutputReportBuffer() As Byte
    ''' <summary>
    ''' command_done and command_success are cleared by issueCommand and set by the read callback
    ''' after decodeInput runs. command_decode selects whether the reply is parsed as a data packet,
    ''' and command_result holds the reply text that threadUpdate checks.
    ''' </summary>
    Private command_done As Boolean
    Private command_success As Boolean
    Private command_decode As Boolean
    Private command_result As String

    ''' <summary>
    ''' HIDHandle is opened without read or write access and serves attribute and capability
    ''' queries. ReadHandle is opened overlapped and WriteHandle synchronously, both only after a
    ''' matching device is found.
    ''' </summary>
    Private DeviceNotificationHandle As IntPtr
    Private ExclusiveAccess As Boolean
    Private HIDHandle As Integer
    Private HIDUsage As String
    ''' <summary>
    ''' FindTheHid sets this on a match and OnDeviceChange clears it on removal. issueCommand calls
    ''' FindTheHid whenever it is False, so clearing it forces a fresh search on the next command.
    ''' </summary>
    Private MyDeviceDetected As Boolean
    Private MyDeviceNotified As Boolean
    Private MyDevicePathName As String
    Private ReadHandle As Integer
    Private WriteHandle As Integer
    Private NumberOfInputBuffers As Integer
    Private MyHID As Hid
    Private MyDebugging As Debugging
    Private MyDeviceManagement As DeviceManagement

    ''' <summary>
    ''' Fills the base-class fields and starts the worker at once. Commands are sent only once
    ''' state_active is True, and the first command also performs the device search.
    ''' </summary>
    Public Sub New(main As formMain, eventlog As controlEventLog, display As controlCalibratorInterface)

        state_type = enumCalibratorType.Gallavik_CRC25_Series
        state_formmain = main
        state_eventlog = eventlog
        state_display = display
        MyHID = New Hid()
        MyDebugging = New Debugging()
        MyDeviceManagement = New DeviceManagement()
        state_phase = 0
        threadInit()
        threadStart()

    End Sub

    Public Overrides Function IsConnected() As Boolean

        Return MyDeviceDetected

    End Function

    Public Overrides Function calibratorConnectionStatus() As String

        If (Not MyDeviceDetected) Then Return "USB Device Not Found"
        Return "USB Device Found"

    End Function

    Private Sub threadInit()

        ' Cancellation support lets threadStop end the loop; completion is routed to
        ' threadWorkerComplete, which raises ThreadComplete to clients.
        state_threadWorker = New BackgroundWorker()
        state_threadWorker.WorkerSupportsCancellation = True
        AddHandler state_threadWorker.RunWorkerCompleted, AddressOf threadWorkerComplete
        AddHandler state_threadWorker.DoWork, AddressOf threadWorker

    End Sub

    Private Sub threadStart()

        state_threadcomplete = False
        state_threadcancelled = False
        ' RunWorkerAsync throws if the worker is still busy, so a second start must wait until
        ' threadWorkerComplete has run.
        state_threadWorker.RunWorkerAsync()
        debugMessageEvent("crc25 worker thread started")

    End Sub

    Private Sub threadStop()

        ' Only requests cancellation. The loop checks for it after its 125 ms sleep, so the
        ' request takes effect after at most the current update and one sleep.
        state_threadWorker.CancelAsync()

    End Sub

    Private Sub threadWorkerComplete(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

        ' Runs after the DoWork loop exits, whether through cancellation or an exception escaping
        ' threadWorker.
        state_threadcomplete = True
        RaiseEvent CRC25SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.ThreadComplete, "crc25 worker thread completed"))

    End Sub

    Private Sub threadWorker(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

        ' e.Cancel is set only inside this loop, when CancellationPending is seen.
        While (Not e.Cancel)

            If state_active Then

                Try
                    ' Invoke blocks until threadUpdate has finished on the form's thread, so two
                    ' updates never overlap. Any exception from Invoke, including one thrown
                    ' inside threadUpdate, is discarded and polling continues.
                    state_formmain.Invoke(New threadUpdateDelegate(AddressOf threadUpdate))
                Catch ex As Exception
                End Try

            End If

            ' With the default 5 second timeout, a waiting phase gets about 40 polls (5 / 0.125)
            ' before it gives up.
            Threading.Thread.Sleep(125)

            If state_threadWorker.CancellationPending Then
                state_threadcancelled = True
                e.Cancel = True
            End If

        End While

    End Sub

    ''' <summary>
    ''' Advances one step per call. Sending phases issue a command and move straight to a waiting
    ''' phase. Waiting phases move on only once the read callback has set command_done, or return to
    ''' phase 0 when the elapsed time exceeds state_timeout.
    ''' </summary>
    Public Sub threadUpdate()

        state_elapsed = Now.Subtract(state_issuetime)

        Select Case state_phase

            Case 0      '  suspended

                ' '@' is sent unparsed; only the raw reply text left in command_result is used to
                ' decide the next phase.
                issueCommand("@", False)
                state_phase = 1

            Case 1
                state_elapsed = Now.Subtract(state_issuetime)

                ' Reached when no reply arrived in time, for example when the device was not found
                ' and no read was started.
                If state_elapsed > state_timeout Then

                    state_phase = 0

                Else

                    If command_done Then
                        ' Any reply other than "$O#" restarts with a new probe on the next tick
                        ' instead of sending the button command.
                        If command_result = "$O#" Then
                            state_phase = 2
                        Else
                            state_phase = 0
                        End If
                    End If

                End If


            Case 2      '  set crc buttons active
                '  results of button press will be received in DecodeInput()
                issueCommand("$CR1H#", True)
                state_phase = 3

            Case 3
                state_elapsed = Now.Subtract(state_issuetime)

                If state_elapsed > state_timeout Then

                    state_phase = 0

                Else

                    If command_done Then
                        ' The cycle restarts with a probe whether or not decodeInput accepted the
                        ' packet; a good reading has already been raised as an event by then.
                        state_phase = 0
                    End If
                End If

        End Select

    End Sub

    Friend Sub deviceRemove()

    End Sub

    ''' <summary>
    ''' Only arrivals and removals whose path matches MyDevicePathName change state. An arrival just
    ''' sets MyDeviceNotified; reconnecting happens when the next issueCommand finds
    ''' MyDeviceDetected False and calls FindTheHid.
    ''' </summary>
    Friend Sub OnDeviceChange(ByVal m As Message)

        ' ---
        ' Purpose: Processes WM_DEVICECHANGE messages.
        ' ---
        Dim wParam As Int32

        debugMessageOutput("WM_DEVICECHANGE")

        Try
            wParam = m.WParam.ToInt32

            Select Case wParam

                Case DBT_DEVICEARRIVAL
                    debugMessageOutput("A device has been attached.")
                    If (MyDeviceManagement.DeviceNameMatch(m, MyDevicePathName)) Then

                        debugMessageEvent("Gallavik CRC25R attached. " + MyDevicePathName)
                        MyDeviceNotified = True
                    End If

                Case DBT_DEVICEREMOVECOMPLETE
                    debugMessageOutput("A device has been removed.")
                    If (MyDeviceManagement.DeviceNameMatch(m, MyDevicePathName)) Then
                        ' Clearing the last reading and MyDeviceDetected makes IsConnected report
                        ' False and sends the next probe through a fresh device search.
                        state_lastpacket.reset()
                        debugMessageOutput("My device removed")
                        debugMessageEvent("Gallavik CRC25R removed. " + MyDevicePathName)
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

    Private Delegate Sub ReadInputReportDelegate(readHandle As Integer, hidHandle As Integer, writeHandle As Integer, ByRef myDeviceDetected As Boolean, ByRef readBuffer() As Byte, ByRef success As Boolean)

    ''' <summary>
    ''' Runs as the BeginInvoke callback from ExchangeInputAndOutputReports on a thread-pool thread,
    ''' not the form's thread. It shares the command_* fields with threadUpdate, which polls
    ''' command_done on each tick.
    ''' </summary>
    Private Sub GetInputReportData(ar As IAsyncResult)

        ' ---
        ' Purpose: Reads an Input report from the device using asynchronous access.
        ' ---

        Dim readBuffer As Byte()
        Dim dataString As String
        Dim hexNumber As String
        Dim i As Integer
        Dim readDelegate As ReadInputReportDelegate
        Dim Result As Boolean

        Try
            readBuffer = Nothing
            readDelegate = DirectCast(ar.AsyncState, ReadInputReportDelegate)
            ' EndInvoke copies the read's ByRef outputs back into MyDeviceDetected,
            ' readBuffer and Result. AsyncState must be the delegate passed as the last
            ' BeginInvoke argument.
            readDelegate.EndInvoke(MyDeviceDetected, readBuffer, Result, ar)

            ' On a failed read command_done stays False, so the waiting phase in threadUpdate ends
            ' only through its timeout.
            If (ar.IsCompleted And Result) Then

                debugMessageOutput("An Input report has been read.")
                debugMessageOutput(" Input Report ID: " & readBuffer(0))
                debugMessageOutput(" Input Report Data:")

                dataString = ""

                ' Bytes from index 1 on are written as two-digit hex; for example 0x24 gives "24"
                ' and 0x5 is padded to "05".
                For i = 1 To UBound(readBuffer)

                    If (Len(Hex(readBuffer(i))) < 2) Then
                        hexNumber = "0" & Hex(readBuffer(i))
                    Else
                        hexNumber = Hex(readBuffer(i))
                    End If

                    dataString = dataString & hexNumber & " "

                Next i

                ' Column labels 0 to 9 repeated, so the hex dump below can be read by position.
                debugMessageOutput(" 00 01 02 03 04 05 06 07 08 09 00 01 02 03 04 05 06 07 08 09 00 01 02 03 04 05 06 07 08 09 00 01 02 03 04 05 06 07 08 09 00")
                debugMessageOutput(" " & dataString)

                ' decodeInput runs before command_done is set, so when threadUpdate sees
                ' completion, command_result and state_lastpacket are already current.
                decodeInput()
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
    ''' When a device is already detected it skips the search and returns True. Otherwise it walks
    ''' the HID interface paths and keeps the first vendor/product match open in HIDHandle. It then
    ''' registers for notifications and opens the read and write handles.
    ''' </summary>
    Public Function FindTheHid() As Boolean

        ' ---
        ' Purpose: Uses a series of API calls to locate a HID-class device
        '          by its Vendor ID and Product ID.
        ' Returns: True if the device is detected, False if not detected.
        ' ---

        Dim devicePathName() As String
        Dim memberIndex As Integer
        Dim myClassGuid As System.Guid
        Dim myGuidString As String
        Dim Result As Boolean
        Dim Security As FileIOApiDeclarations.SECURITY_ATTRIBUTES
        Dim msg As String
        ' Room for 128 path names; the search loop below stops at the first match or after trying
        ' every slot.
        ReDim devicePathName(127)

        ' ---
        ' ABSTRACT
        '  1.  Uses SetupDi API functions to retrieve the device path name of an
        '      attached device that belongs to a device interface class.
        '  2.  Gets and displays detailed information about the device and its
        '      HID collection.
        ' ---

        If (Not MyDeviceDetected) Then


            Try
                debugMessageEvent("looking for Gallavik USB device")

                ' ***
                ' API function: HidD_GetHidGuid
                ' Get the GUID for all system HIDs.
                ' Returns: the GUID.
                ' ***

                myClassGuid = Guid.Empty
                Result = False
                MyDeviceDetected = False

                ' Every CreateFile below uses this structure with a null descriptor and
                ' inheritable handles.
                Security.lpSecurityDescriptor = 0
                Security.bInheritHandle = True
                Security.nLength = Len(Security)

                HidApiDeclarations.HidD_GetHidGuid(myClassGuid)
                debugMessageOutput(MyDebugging.ResultOfAPICall("GetHidGuid"))

                myGuidString = myClassGuid.ToString()
                debugMessageOutput("  GUID for system HIDs: " & myGuidString)

                Result = MyDeviceManagement.FindDeviceFromGuid(myClassGuid, devicePathName)

                If (Result) Then

                    memberIndex = 0

                    Do

                        ' ***
                        ' API function: CreateFile
                        ' Purpose: Retrieves a handle to the device.
                        ' Accepts:
                        '   A device path name returned by SetupDiGetDeviceInterfaceDetail
                        '   The type of access requested (read/write).
                        '   FILE_SHARE attributes to allow other processes to access the device while this handle is open.
                        '   A Security structure or IntPtr.Zero.
                        '   Creation disposition value.
                        '   Flags and attributes for files.
                        '   Handle to a template file.
                        ' Returns: a handle without read or write access.
                        ' This enables obtaining information about all HIDs, even system
                        ' keyboards and mice.
                        ' Separate handles are used for reading and writing.
                        ' ***

                        HIDHandle = FileIOApiDeclarations.CreateFile(devicePathName(memberIndex), 0, FileIOApiDeclarations.FILE_SHARE_READ Or FileIOApiDeclarations.FILE_SHARE_WRITE, Security, FileIOApiDeclarations.OPEN_EXISTING, 0, 0)

                        debugMessageOutput(MyDebugging.ResultOfAPICall("CreateFile"))
                        debugMessageOutput("  Returned handle: " & Hex(HIDHandle) & "h")

                        ' Paths that cannot be opened are skipped without querying their
                        ' attributes.
                        If Not (HIDHandle = FileIOApiDeclarations.INVALID_HANDLE_VALUE) Then


                            ' ***
                            ' API function: HidD_GetAttributes
                            ' Requests information from the device.
                            ' Requires: The handle returned by CreateFile.
                            ' Returns: VendorID, ProductID, and VersionNumber.
                            ' ***

                            MyHID.DeviceAttributes.Size = Marshal.SizeOf(MyHID.DeviceAttributes)
                            ' The Size field set just above holds the structure's marshalled size,
                            ' as HidD_GetAttributes expects before it fills the structure.
                            Result = HidApiDeclarations.HidD_GetAttributes(HIDHandle, MyHID.DeviceAttributes)

                            debugMessageOutput(MyDebugging.ResultOfAPICall("HidD_GetAttributes"))

                            If Not (Result) Then


                                ' There was a problem in retrieving the information.

                                debugMessageOutput("  Error in filling HIDD_ATTRIBUTES structure.")
                                MyDeviceDetected = False
                                Result = FileIOApiDeclarations.CloseHandle(HIDHandle)

                            Else


                                ' Display the information in the Attributes structure.

                                debugMessageOutput("  HIDD_ATTRIBUTES structure filled without error.")
                                debugMessageOutput("  Structure size: " & MyHID.DeviceAttributes.Size)
                                debugMessageOutput("  Vendor ID: " & Hex(MyHID.DeviceAttributes.VendorID))
                                debugMessageOutput("  Product ID: " & Hex(MyHID.DeviceAttributes.ProductID))
                                debugMessageOutput("  Version Number: " & Hex(MyHID.DeviceAttributes.VersionNumber))

                                ' Find out if the device matches the one we're looking for.

                                If (MyHID.DeviceAttributes.VendorID = crc25RVendorID) And (MyHID.DeviceAttributes.ProductID = crc25RProductID) Then
                                    debugMessageOutput("  My device detected")

                                    ' Get the Input report buffer size.

                                    MyHID.Capabilities = MyHID.GetDeviceCapabilities(HIDHandle)
                                    HIDUsage = MyHID.GetHIDUsage(MyHID.Capabilities)
                                    ' The capabilities read here supply the report byte lengths
                                    ' that ExchangeInputAndOutputReports uses to size its buffers,
                                    ' so they must be known before any command is sent.
                                    MyHID.GetNumberOfInputBuffers(HIDHandle, NumberOfInputBuffers)

                                    msg = "CRC25R found: "
                                    msg += "VendorID=0x" & MyHID.DeviceAttributes.VendorID.ToString("X") & " "
                                    msg += "ProductID=0x" & MyHID.DeviceAttributes.ProductID.ToString("X") & " "
                                    msg += "InputBuffers=" & NumberOfInputBuffers.ToString() & " "
                                    debugMessageEvent(msg)

                                    ' Setting this ends the search loop with HIDHandle left open
                                    ' on the matched device.
                                    MyDeviceDetected = True

                                    ' Save the DevicePathName for OnDeviceChange().

                                    MyDevicePathName = devicePathName(memberIndex)

                                Else

                                    MyDeviceDetected = False
                                    ' The device doesn't match the one we're looking for.
                                    ' Close the handle and continue looking.

                                    Result = FileIOApiDeclarations.CloseHandle(HIDHandle)
                                    debugMessageOutput(MyDebugging.ResultOfAPICall("CloseHandle"))

                                End If

                            End If

                        End If

                        memberIndex = memberIndex + 1

                    Loop Until (MyDeviceDetected Or (memberIndex = UBound(devicePathName) + 1))

                End If

                If MyDeviceDetected Then

                    debugMessageEvent("Gallavik USB device found, registering for notifications")

                    ' now register for device notifications
                    Result = MyDeviceManagement.RegisterForDeviceNotifications(MyDevicePathName, state_formmain.Handle, myClassGuid, DeviceNotificationHandle)
                    ' Notifications are addressed to the main form's window; OnDeviceChange
                    ' compares them against the MyDevicePathName saved above.
                    debugMessageOutput("RegisterForDeviceNotifications = " & Result)


                    If Result Then

                        debugMessageEvent("notification registration successful")

                        ' Get a handle for reading Input reports.
                        ReadHandle = FileIOApiDeclarations.CreateFile(MyDevicePathName, FileIOApiDeclarations.GENERIC_READ, FileIOApiDeclarations.FILE_SHARE_READ Or FileIOApiDeclarations.FILE_SHARE_WRITE, Security, FileIOApiDeclarations.OPEN_EXISTING, FileIOApiDeclarations.FILE_FLAG_OVERLAPPED, 0)
                        debugMessageOutput(MyDebugging.ResultOfAPICall("CreateFile, ReadHandle"))
                        debugMessageOutput("  Returned handle: " & Hex(ReadHandle) & "h")

                        ' Only the read-handle result decides this branch; the write handle is
                        ' opened only in the Else, when reading is possible.
                        If (ReadHandle = FileIOApiDeclarations.INVALID_HANDLE_VALUE) Then

                            ' Can't get the exclusive access because the device is
                            ' already opened by another driver, or the device is a
                            ' system mouse or keyboard.

                            ExclusiveAccess = True

                            msg = "Device detected: "
                            msg += "VendorID=0x" & MyHID.DeviceAttributes.VendorID.ToString("X") & " "
                            msg += "ProductID=0x" & MyHID.DeviceAttributes.ProductID.ToString("X") & " "
                            msg += "InputBuffers=" & NumberOfInputBuffers.ToString() & " "
                            debugMessageEvent(msg)

                            msg = "The device is a system " & HIDUsage & ". "
                            msg += "Windows 2000 and Windows XP obtain exclusive access to Input and Output reports for this devices. "
                            msg += "Applications can access Feature reports only. "
                            debugMessageEvent(msg)

                        Else

                            ' Get a handle for writing Output reports.
                            WriteHandle = FileIOApiDeclarations.CreateFile(MyDevicePathName, FileIOApiDeclarations.GENERIC_WRITE, FileIOApiDeclarations.FILE_SHARE_READ Or FileIOApiDeclarations.FILE_SHARE_WRITE, Security, FileIOApiDeclarations.OPEN_EXISTING, 0, 0)
                            debugMessageOutput(MyDebugging.ResultOfAPICall("CreateFile, WriteHandle"))
                            debugMessageOutput("  Returned handle: " & Hex(WriteHandle) & "h")
                            ' Discards Input reports the driver queued before any command was
                            ' sent.
                            MyHID.FlushQueue(ReadHandle)

                        End If
                    Else
                        ' In this case MyDeviceDetected stays True, but no read or write handle is
                        ' opened by this call.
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


        ' Reflects the search result, or the earlier detection when the search was skipped.
        Return MyDeviceDetected

    End Function

    ''' <summary>
    ''' Writes the command as one Output report, then starts an asynchronous read of one Input
    ''' report. It returns before the reply arrives, and completion is signalled through
    ''' GetInputReportData.
    ''' </summary>
    Private Sub ExchangeInputAndOutputReports(command As String)

        Dim dataString As String
        Dim hexNumber As String
        Dim Index As Integer

        Dim readDelegate As ReadInputReportDelegate

        Dim tempByte As Byte
        Dim tempChar As Char
        Dim tempIndex As Integer
        Dim theResult As Boolean
        Dim myInputReport As Hid.InputReport

        Try

            theResult = False

            If (ReadHandle <> FileIOApiDeclarations.INVALID_HANDLE_VALUE And WriteHandle <> FileIOApiDeclarations.INVALID_HANDLE_VALUE) Then

                If MyHID.Capabilities.OutputReportByteLength > 0 Then

                    ReDim OutputReportBuffer(MyHID.Capabilities.OutputReportByteLength - 1)
                    ' Clear the buffer before loading it with data.

                    For Each tempByte In OutputReportBuffer

                        tempByte = 0

                    Next tempByte

                    ' Store the Report ID in the first byte of the buffer:

                    OutputReportBuffer(0) = 0
                    ' Command characters start at index 1, after the zero report ID.
                    tempIndex = 1

                    For Each tempChar In command

                        ' Copying stops two bytes short of the buffer end. With a 9-byte report
                        ' UBound is 8, so only indices 1 to 6 are filled and a longer command is
                        ' cut to 6 characters. A character code above 255 makes CByte throw, and
                        ' the Catch logs it.
                        If UBound(OutputReportBuffer) > tempIndex + 1 Then
                            OutputReportBuffer(tempIndex) = CByte(AscW(tempChar))
                            tempIndex = tempIndex + 1
                        End If

                    Next tempChar

                    Dim Report As New Hid.OutputReport()


                    theResult = Report.Write(OutputReportBuffer, WriteHandle)

                    If (theResult) Then

                        debugMessageOutput("An Output report has been written.")
                        debugMessageOutput(" Output Report ID: " & OutputReportBuffer(0))
                        debugMessageOutput(" Output Report Data:")

                        dataString = ""


                        ' Logs each written command byte, then the whole line.
                        For Index = 1 To command.Length

                            If (Len(Hex(OutputReportBuffer(Index))) < 2) Then
                                hexNumber = "0" & Hex(OutputReportBuffer(Index))
                            Else
                                hexNumber = Hex(OutputReportBuffer(Index))
                            End If
                            debugMessageOutput(" Output Report ID: " & OutputReportBuffer(0))
                            debugMessageOutput(" Output Report Data:")
                            debugMessageOutput(" " & hexNumber)
                            dataString = dataString & hexNumber & " "

                        Next Index

                        debugMessageOutput(" " & dataString)

                    Else

                        debugMessageOutput("The attempt to write an Output report has failed.")

                    End If

                Else

                    debugMessageOutput("The HID doesn't have an Output report.")

                End If


                ' Reset so the read's ByRef success flag starts out False.
                theResult = False

                If MyHID.Capabilities.InputReportByteLength > 0 Then

                    ReDim InputReportBuffer(MyHID.Capabilities.InputReportByteLength - 1)
                    ' Read the Input report asynchronously.

                    myInputReport = New Hid.InputReport()
                    readDelegate = New ReadInputReportDelegate(AddressOf myInputReport.Read)
                    ' readDelegate is passed as AsyncState so GetInputReportData can call
                    ' EndInvoke on it. MyDeviceDetected, the buffer and theResult are ByRef
                    ' parameters, written back only when EndInvoke runs in the callback.
                    readDelegate.BeginInvoke(ReadHandle, HIDHandle, WriteHandle, MyDeviceDetected, InputReportBuffer, theResult, AddressOf GetInputReportData, readDelegate)


                Else

                    dataString = "No attempt to read an Input report was made. "
                    dataString = dataString & "The HID doesn't have an Input report. "
                    debugMessageOutput(dataString)

                End If


            Else

                dataString = "Invalid handle. The device is probably a system mouse or keyboard. "
                dataString = dataString & "No attempt to write an Output report or read an Input report was made. "
                debugMessageOutput(dataString)

            End If


        Catch ex As Exception
            debugMessageException(CLASSNAME, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the default 5 second timeout.
    ''' </summary>
    Private Sub issueCommand(command As String, parse As Boolean)

        issueCommand(command, parse, New TimeSpan(0, 0, 5))

    End Sub

    ''' <summary>
    ''' Takes the timeout in whole seconds.
    ''' </summary>
    Private Sub issueCommand(command As String, parse As Boolean, secs As Integer)

        issueCommand(command, parse, New TimeSpan(0, 0, secs))

    End Sub

    ''' <summary>
    ''' Records the issue time and timeout and clears the completion flags before anything else.
    ''' threadUpdate's timeout and completion checks therefore apply to this command even when the
    ''' search fails and no read starts.
    ''' </summary>
    Private Sub issueCommand(command As String, parse As Boolean, timeout As TimeSpan)

        Try

            state_issuetime = Now
            state_timeout = timeout
            command_decode = parse
            command_done = False
            command_success = False

            ' A lost device is searched for again each time a command is issued, which in polling
            ' means every phase-0 probe.
            If (Not MyDeviceDetected) Then MyDeviceDetected = FindTheHid()

            If MyDeviceDetected Then

                ExchangeInputAndOutputReports(command)

            Else

                ' No reply will follow, so threadUpdate's waiting phase ends through its timeout.
                RaiseEvent CRC25SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.UnableToEstablishConnection, "failed to establish USB connection"))

            End If

        Catch ex As Exception
            debugMessageException(CLASSNAME, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only for a '$' packet whose checksum matches, and copies the same result into
    ''' command_success.
    ''' </summary>
    Private Function decodeInput() As Boolean

        Dim code As Byte
        Dim checksum As Integer
        Dim checksumrecv As Integer
        Dim count As Integer
        Dim datastring As String = ""
        Dim done As Boolean = False
        Dim i As Integer

        checksum = 0
        checksumrecv = 0
        count = 0
        ' Reset first so that a rejected packet leaves no stale reading behind.
        state_lastpacket.reset()

        Try

            command_result = ""
            ' Every nonzero byte goes into command_result, including a nonzero report ID. Zero
            ' padding is dropped, so a reply "$O#" followed by zeros compares equal to "$O#".
            For Each code In InputReportBuffer

                If (code > 0) Then
                    command_result = command_result & ChrW(code)
                End If
            Next code

            ' Unparsed commands stop here with done False, so command_success stays False even
            ' though the caller then sets command_done.
            If command_decode Then

                If (InputReportBuffer IsNot Nothing) Then

                    ' Layout after the report ID: '$' at index 1, then a length character at 2
                    ' whose value minus 'A' (65) is the data count. The data follows from index 3,
                    ' with the checksum byte right after it. For example, a length byte of 'S'
                    ' (83) means 18 data bytes at indices 3 to 20 and the checksum at 21.
                    If (InputReportBuffer(1) = Asc("$")) Then

                        count = InputReportBuffer(2) - Asc("A")
                        ' The computed checksum starts from the length byte itself and then adds
                        ' each data byte.
                        checksum = InputReportBuffer(2)

                        For i = 0 To count - 1

                            code = InputReportBuffer(3 + i)
                            checksum = checksum + code
                            datastring = datastring & ChrW(code)

                        Next i

                        ' A count that reaches past the buffer end throws here and is reported
                        ' through the Catch.
                        checksumrecv = InputReportBuffer(3 + count)
                        done = True

                    End If

                    If (done) Then

                        ' datastring must hold at least 18 characters; a shorter packet throws
                        ' here and is reported through the Catch as EID_BADPACKETEXCEPTION.
                        ' Positions used: 2 calibrator, 3-10 isotope, 11-16 activity, 17 units
                        ' code.
                        Dim units As Char = datastring.Substring(17, 1)

                        ' Worked example: bytes summing to 1500 give 1500 mod 256 = 220, then 220
                        ' - 126 = 94. That lies within 38..126 and is compared with the received
                        ' byte. A sum of 10 would instead become 10 + 38 = 48.
                        checksum = checksum Mod 256
                        While (checksum > checksum_ceiling)
                            checksum = checksum - checksum_ceiling
                        End While
                        While (checksum < checksum_floor)
                            checksum = checksum + checksum_floor
                        End While

                        If (checksum = checksumrecv) Then

                            state_lastpacket.calibrator = datastring.Substring(2, 1)
                            state_lastpacket.isotope = datastring.Substring(3, 8)
                            state_lastpacket.isotope = state_lastpacket.isotope.Trim()
                            ' Receives the six activity characters and the units code taken before
                            ' the checksum check.
                            state_lastpacket.TryParseActivityUnits(datastring.Substring(11, 6), units)
                            state_lastpacket.datestamp = Now()
                            state_lastpacket.ok = True
                            ' Clients receive the filled packet itself, not an event code.
                            RaiseEvent CRC25SeriesEvent(Me, New structGallavikEventArgs(state_lastpacket))

                        Else

                            RaiseEvent CRC25SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.PollProblem, "bad checksum in crc25 data packet"))
                            debugMessageError("bad checksum in crc25 data packet", EID_BADCHECKSUM)
                            state_lastpacket.reset()

                        End If

                    Else

                        ' Reached when byte 1 is not '$'.
                        RaiseEvent CRC25SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.PollProblem, "invalid crc25 data packet encountered"))
                        debugMessageError("invalid crc25 data packet encountered", EID_BADPACKET)

                    End If

                End If

            End If


        Catch ex As Exception

            ' Covers short or truncated packets, out-of-range indexes, and any failure inside the
            ' packet parsing.
            RaiseEvent CRC25SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.PollProblem, "invalid crc25 data packet triggered exception"))
            debugMessageError("invalid crc25 data packet triggered exception", EID_BADPACKETEXCEPTION)
            state_lastpacket.reset()
            done = False
            debugMessageException(CLASSNAME, ex)

        End Try

        ' threadUpdate does not read this; it only reflects the outcome of the last decoded reply.
        command_success = done

        Return done

    End Function



End Class
