' Drives a CRC-15 series calibrator over a serial port, polling it about once a second and
' publishing each reading through CRC15SeriesEvent. The constructor configures the port and starts
' a BackgroundWorker. While state_active is True, the worker's loop marshals Poll onto the owner
' form's thread with Invoke. Poll sends a fixed request through CommandIssue, which records the
' parameters in state_command and lets CommandIssueSynch write, read and retry, then decodes the
' reply bytes into state_lastpacket. calibratorConnectionStatus and IsConnected report from the
' last command result and the poll-hold counter.
Imports System
Imports System.IO.Ports
Imports System.Threading
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
''' <summary>
''' classCalibrator15Series
''' implementation for the crc15 series calibrator
''' </summary>
''' <remarks></remarks>
Public Class classCalibrator15Series
    Inherits classCalibrator

#Region "classCalibrator15Series - events"
    Public Const EID_PORTOPENFAIL As Integer = 2001
    Public Const EID_TIMEOUT As Integer = 2002
    Private Const CLASSNAME As String = "classCalibrator15Series"
    Public Const DEVICENAME As String = "Gallavik CRC-15 Series"
#End Region

#Region "classCalibrator15Series - properties"
    ''' <summary>
    ''' Size of the reply buffer; Poll uses only the first 11 bytes.
    ''' </summary>
    Private Const LEN_RESPONSE As Integer = 1000
    Private Const CHARWRITEDELAY As Integer = 0
    Private Const CHARREADTIMEOUT As Integer = 200
    Private Const POLLHOLDEVENTS As Integer = 0
    Private state_command As structCommandDefinition
    Private state_port As classSerialPort
    ''' <summary>
    ''' Number of polls to skip before contacting the device again; each skipped poll decrements it,
    ''' and status reads Waiting while it is above zero.
    ''' </summary>
    Private CounterPollHold As Integer
    ''' <summary>
    ''' Outcome of the latest Poll; it is also False for every skipped poll.
    ''' </summary>
    Private StateDataRead As Boolean
    Private state_threadcomplete As Boolean = True
    Private state_threadcancelled As Boolean = False
#End Region

#Region "classCalibrator15Series - events"
    Public Event CRC15SeriesEvent(ByVal sender As Object, ByVal CRC15REventArgs As structGallavikEventArgs)
#End Region

#Region "classCalibrator15Series - constructor () & destructor"
    Sub New(ByVal _portnumber As Integer, ByVal main As formMain, ByVal eventlog As controlEventLog, ByVal display As controlCalibratorInterface)
        MyBase.state_type = enumCalibratorType.Gallavik_CRC15_Series
        MyBase.state_formmain = main
        MyBase.state_eventlog = eventlog
        MyBase.state_display = display
        Me.state_port = New classSerialPort(_portnumber, 4800, 8, Parity.None, StopBits.One, Handshake.None, 500, 2048, 500)
        ' op_response must be sized before any read, since CommandIssueSynch writes into it by
        ' index.
        Array.Resize(Me.state_command.op_response, LEN_RESPONSE)
        Me.StateDataRead = False

        ' The worker starts at once but stays idle until state_active, which the base constructor
        ' leaves False, is set.
        threadInit()
        threadStart()
    End Sub
#End Region

#Region "classCalibrator15Series - class character functions"
    ''' <summary>
    ''' Expects "COMn": "COM12" becomes 12, and True is returned. Shorter or non-numeric strings
    ''' throw before TryPortChange and give False, so the port stays as it was.
    ''' </summary>
    Public Function TryChangePort(ByVal portstr As String) As Boolean
        Try
            ' True means only that the digits parsed and TryPortChange did not throw.
            portstr = portstr.Substring(3, portstr.Length - 3)
            Me.state_port.TryPortChange(Integer.Parse(portstr))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "classCalibrator15Series - class functions"
    Public Overrides Function calibratorConnectionStatus() As String
        ' A pending hold outranks the last result. Results not listed, including whatever
        ' op_lastresult holds before the first command, give Unknown.
        If (Me.CounterPollHold > 0) Then
            Return "Waiting (" & Me.CounterPollHold.ToString() & ")"
        End If
        Select Case Me.state_command.op_lastresult
            Case enumCommandResult.FailedToOpenPort
                Return "Unable To Open " & Me.state_port.portString()
            Case enumCommandResult.Success
                Return "Polling " & Me.state_port.portString()
            Case enumCommandResult.Timeout
                Return Me.state_port.portString() & " Not Responding"
        End Select
        Return "Unknown"
    End Function
    ''' <summary>
    ''' Each attempt clears the port buffer, writes every command character, then reads the expected
    ''' bytes one at a time into op_response, stopping at the first failed read. With 11 bytes
    ''' expected, a failure on byte 5 fails the attempt and the whole command is resent; five such
    ''' failures give Timeout. With ip_attempts of 0, no attempt runs and the result is Timeout.
    ''' </summary>
    Private Sub CommandIssueSynch()
        Dim attemptCounter As Integer = 0
        Dim sentok As Boolean = False
        While (attemptCounter < Me.state_command.ip_attempts And sentok = False)
            Dim complete As Boolean
            Me.state_port.TryFIFOClear()
            For Each ch As Char In Me.state_command.ip_command
                Me.state_port.TryWrite(Me.state_command.ip_bytewritedelay, ch)
            Next
            Dim byteIndex As Integer = 0

            complete = True
            While (byteIndex < Me.state_command.ip_bytes_expected And complete = True)
                complete = Me.state_port.TryReadByte(Me.state_command.ip_bytereadtimeout, Me.state_command.op_response(byteIndex))
                byteIndex = byteIndex + 1
            End While

            sentok = complete
            attemptCounter = attemptCounter + 1
        End While
        If (sentok) Then
            Me.state_command.op_lastresult = enumCommandResult.Success
        Else
            Me.state_command.op_lastresult = enumCommandResult.Timeout
        End If
    End Sub
    ''' <summary>
    ''' Parameters go into state_command because CommandIssueSynch reads them from there; a port
    ''' that will not open skips sending entirely.
    ''' </summary>
    Private Function CommandIssue(ByVal _command As String, ByVal _bytes_expected As Integer, ByVal _attempts As Integer, ByVal _bytewritedelay As Integer, ByVal _bytereadtimeout As Integer) As enumCommandResult
        Me.state_command.ip_command = _command
        Me.state_command.ip_bytes_expected = _bytes_expected
        Me.state_command.ip_attempts = _attempts
        Me.state_command.ip_bytewritedelay = _bytewritedelay
        Me.state_command.ip_bytereadtimeout = _bytereadtimeout
        If (Me.state_port.TryPortOpen() = False) Then
            Me.state_command.op_lastresult = enumCommandResult.FailedToOpenPort
        Else
            Me.CommandIssueSynch()
        End If
        Return Me.state_command.op_lastresult
    End Function
    Private Sub DebugOutput()
    End Sub
    Public Function Poll() As Boolean


        ' While held, the device is not contacted at all, and the poll reports no data.
        If (Me.CounterPollHold > 0) Then
            Me.CounterPollHold = Me.CounterPollHold - 1
            Me.StateDataRead = False
            Return False
        End If
        Dim readresult As Boolean

        Me.CommandIssue("@ABCDEFGHIJK", 11, 5, CHARWRITEDELAY, CHARREADTIMEOUT)

        Select Case (Me.state_command.op_lastresult)

            Case enumCommandResult.FailedToOpenPort
                Me.debugMessageError("unable to open " & Me.state_port.portString(), EID_PORTOPENFAIL)
                RaiseEvent CRC15SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.UnableToEstablishConnection, "unable to open " & Me.state_port.portString()))
                readresult = False

            Case enumCommandResult.Timeout
                Me.debugMessageError("command timeout on " & Me.state_port.portString(), EID_TIMEOUT)
                RaiseEvent CRC15SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.PollProblem, "command timeout on " & Me.state_port.portString()))
                readresult = False
                Me.CounterPollHold = 0
                Me.DebugOutput()

            Case enumCommandResult.Success


                Try
                    ' Reply layout: bytes 0 to 5 are the isotope name as character codes, byte 6
                    ' is the unit code, and bytes 7 to 10 are a single-precision activity that
                    ' BitConverter reads in the machine's byte order.
                    Me.state_lastpacket.isotope = ""
                    For i As Integer = 0 To 5
                        Me.state_lastpacket.isotope = Me.state_lastpacket.isotope & ChrW(Me.state_command.op_response(i))
                    Next
                    Me.state_lastpacket.isotope = Me.state_lastpacket.isotope.Trim()
                    Dim units As Integer = Me.state_command.op_response(6)

                    Dim flv As Single = BitConverter.ToSingle(Me.state_command.op_response, 7)

                    ' TryParseActivityUnits handles its own exceptions, so the packet is still
                    ' marked ok after a parse failure, with value statuses left at Reset.
                    Me.state_lastpacket.TryParseActivityUnits(flv, units)

                    Me.state_lastpacket.datestamp = Now()
                    Me.state_lastpacket.ok = True

                    RaiseEvent CRC15SeriesEvent(Me, New structGallavikEventArgs(Me.state_lastpacket))
                    readresult = True
                Catch ex As Exception
                    ' Any exception while building the packet reaches listeners as a PollProblem
                    ' and goes to the log with its details.
                    RaiseEvent CRC15SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.PollProblem, "invalid crc15 data packet triggered exception"))
                    Me.debugMessageException(CLASSNAME, ex)
                    Me.CounterPollHold = 0
                    readresult = False
                End Try
        End Select
        Me.StateDataRead = readresult
        Return readresult
    End Function
    Public Overrides Function IsConnected() As Boolean
        ' Connected means not held and the last exchange read a full reply; a reply that then
        ' failed to decode still counts.
        If (Me.CounterPollHold = 0 And Me.state_command.op_lastresult = enumCommandResult.Success) Then
            Return True
        End If
        Return False
    End Function

#End Region

#Region "class functions - utility"
#End Region

#Region "private functions - worker thread"
    Private Sub threadInit()
        Me.state_threadWorker = New System.ComponentModel.BackgroundWorker()
        ' Cancellation must be enabled, or CancelAsync in threadStop would throw.
        Me.state_threadWorker.WorkerSupportsCancellation = True
        AddHandler Me.state_threadWorker.RunWorkerCompleted, AddressOf Me.threadWorkerComplete
        AddHandler Me.state_threadWorker.DoWork, AddressOf Me.threadWorker
    End Sub
    Private Sub threadStart()
        Me.state_threadcomplete = False
        Me.state_threadcancelled = False
        Me.state_threadWorker.RunWorkerAsync()
        Me.debugMessageEvent("crc15 worker thread started")
    End Sub
    Private Sub threadStop()
        Me.state_threadWorker.CancelAsync()
    End Sub
    ''' <summary>
    ''' Runs after the DoWork loop exits on cancellation and tells listeners that the worker has
    ''' finished.
    ''' </summary>
    Private Sub threadWorkerComplete(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Me.state_threadcomplete = True
        RaiseEvent CRC15SeriesEvent(Me, New structGallavikEventArgs(enumGallavikEventCode.ThreadComplete, "crc15 worker thread completed"))
    End Sub
    ''' <summary>
    ''' Invoke runs threadUpdate, and with it the serial exchange in Poll, synchronously on the
    ''' form's thread, so Poll's events are raised there too. Cancellation is checked only after
    ''' each 1000 ms sleep, so stopping can take up to a second.
    ''' </summary>
    Private Sub threadWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        While (e.Cancel = False)
            If (Me.state_active) Then
                Try
                    Me.state_formmain.Invoke(New threadUpdateDelegate(AddressOf Me.threadUpdate))

                Catch ex As Exception

                    'exceptions if we happen to be in the middle of modifying the UI will be caught
                    'it does not matter so long as the next poll gets lucky
                End Try
            End If
            Const THREAD_DELAY As Integer = 1000
            Thread.Sleep(THREAD_DELAY)
            If (Me.state_threadWorker.CancellationPending) Then
                Me.state_threadcancelled = True
                e.Cancel = True
            End If
        End While
    End Sub
    Private Delegate Sub threadUpdateDelegate()
    Public Sub threadUpdate()
        Me.Poll()
    End Sub
#End Region

End Class
