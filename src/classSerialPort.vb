' Wraps one System.IO.Ports.SerialPort for character traffic. The constructor only configures the
' port, and TryWrite and TryReadByte open it on demand. SerialPort raises DataReceived on a
' secondary thread, where the handler reads what has arrived and pushes each byte into a
' classFifo. TryReadByte, on the caller's thread, polls that FIFO until a byte appears or its
' timeout passes.
Option Strict On
Imports System.Text
Public Class classSerialPort
  Private WithEvents StatePort As System.IO.Ports.SerialPort
  Private StateFIFO As classFifo

  ' map of received byte values to displayable characters;
  ' unprintable codes map to a placeholder glyph.

  Private Shared asciimap() As Integer = { _
    9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 10, 9786, 9786, 13, 9786, 9786, _
    9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, _
    32, 33, 34, 35, 36, 37, 38, 39, 40, 41, 42, 43, 44, 45, 46, 47, _
    48, 49, 50, 51, 52, 53, 54, 55, 56, 57, 58, 59, 60, 61, 62, 63, _
    64, 65, 66, 67, 68, 69, 70, 71, 72, 73, 74, 75, 76, 77, 78, 79, _
    80, 81, 82, 83, 84, 85, 86, 87, 88, 89, 90, 91, 92, 93, 94, 95, _
    96, 97, 98, 99, 100, 101, 102, 103, 104, 105, 106, 107, 108, 109, 110, 111, _
    112, 113, 114, 115, 116, 117, 118, 119, 120, 121, 122, 123, 124, 125, 126, 9786, _
    9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, _
    9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, _
    9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, _
    9617, 9618, 9619, 9474, 9786, 9569, 9570, 9558, 9557, 9786, 9786, 9786, 9786, 9786, 9786, 9786, _
    9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, _
    9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, _
    9786, 9786, 9786, 9786, 931, 963, 956, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, _
    9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786, 9786}

#Region "open-close-write-read"

  Sub New(ByVal _portno As Integer, ByVal _baud As Integer, _
                  ByVal _databits As Integer, ByVal _parity As System.IO.Ports.Parity, ByVal _stopbits As System.IO.Ports.StopBits, _
                  ByVal _handshake As System.IO.Ports.Handshake, ByVal _writetimeout As Integer, ByVal _fifosize As Integer, ByVal _fifotimeout As Integer)

    StatePort = New System.IO.Ports.SerialPort()
    StateFIFO = New classFifo(_fifosize, _fifotimeout)
    ' The port number becomes a name, so 3 gives "COM3"; the port stays closed until a Try method
    ' opens it.
    StatePort.PortName = "COM" & _portno.ToString
    StatePort.BaudRate = _baud
    StatePort.DataBits = _databits
    StatePort.Parity = _parity
    StatePort.StopBits = _stopbits
    StatePort.Handshake = _handshake
    StatePort.Encoding = Encoding.ASCII
    StatePort.WriteTimeout = _writetimeout
  End Sub


  Function portString() As String
    Return StatePort.PortName
  End Function

  Function TryFIFOClear() As Boolean
    Return StateFIFO.LockTryClear()
  End Function

  Function TryFIFOPeekItems() As String
    Return StateFIFO.LockPeekItems()
  End Function

  Function IsOpen() As Boolean
    Return StatePort.IsOpen
  End Function

  Function TryPortOpen() As Boolean
    Try
      If StatePort.IsOpen = False Then StatePort.Open()
    Catch ex As Exception
    End Try
    Return StatePort.IsOpen
  End Function

  ''' <summary>
  ''' Returns the state after closing, so True means the port is still open.
  ''' </summary>
  Function TryPortClose() As Boolean
    Try
      If StatePort.IsOpen Then StatePort.Close()
    Catch ex As Exception
    End Try
    Return StatePort.IsOpen
  End Function

  ''' <summary>
  ''' The port is closed first because SerialPort rejects a new PortName while open; it is not
  ''' reopened here, so the result is normally False and the next TryWrite or TryReadByte opens it.
  ''' </summary>
  Function TryPortChange(ByVal newportno As Integer) As Boolean
    Try
      TryPortClose()
      StatePort.PortName = "COM" & newportno.ToString
    Catch ex As Exception
    End Try
    Return StatePort.IsOpen
  End Function

  ''' <summary>
  ''' Each character is sent on its own after a delayms pause, so five characters at 10 ms take at
  ''' least 50 ms; a write timeout or other error returns False with earlier characters already
  ''' sent.
  ''' </summary>
  Function TryWrite(ByVal delayms As Integer, ByVal s As String) As Boolean
    Try
      If TryPortOpen() Then
        For Each ch As Char In s
          System.Threading.Thread.Sleep(delayms)
          StatePort.Write(ch)
        Next
        Return True
      Else
        Return False
      End If
    Catch ex As Exception
      Return False
    End Try
  End Function

  Function TryReadByte(ByVal timeoutms As Integer, ByRef newbyte As Byte) As Boolean
    ' if we can get a byte within the timeout period set the return byte argument
    Dim result As Boolean = False
    Dim starttime As Date
    Dim currenttime As Date
    Dim timeout As Boolean = False
    Dim timeelapsed As TimeSpan
    Try
      If TryPortOpen() Then
        starttime = Now
        currenttime = Now
        ' Polls the FIFO without sleeping and checks the clock after each pass, so even with
        ' timeoutms 0 one check is made and an already queued byte is returned; newbyte is written
        ' only when a byte is found.
        While (((timeout = False) And (result = False)))
          If StateFIFO.LockIsNotEmpty Then
            newbyte = StateFIFO.LockPop()
            result = True
          End If
          currenttime = Now
          ' If the clock moves backwards, the start is reset to now so the elapsed time never goes
          ' negative and the wait restarts.
          If currenttime < starttime Then starttime = currenttime
          timeelapsed = currenttime.Subtract(starttime)
          If timeelapsed.TotalMilliseconds >= timeoutms Then timeout = True
        End While
      End If
    Catch ex As Exception
      Return False
    End Try
    Return result
  End Function

#End Region

#Region "data handler"

  Private Sub ThreadDataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles StatePort.DataReceived
    '  on another thread
    '

    Dim buffercount As Integer = StatePort.BytesToRead
    Dim buffer(buffercount) As Byte
    Dim s As String
    Dim actualcount As Integer
    Dim i As Integer
    Dim k As Integer
    ' Only Chars events are handled; Eof events return without reading.
    If e.EventType <> IO.Ports.SerialData.Chars Then Exit Sub

    s = ""
    ' Read may return fewer bytes than BytesToRead reported, so only actualcount bytes are
    ' processed; the array's upper bound leaves one spare slot.
    actualcount = StatePort.Read(buffer, 0, buffercount)
    For i = 0 To actualcount - 1
      ' This code interprets the character for visible display
      ' in the string, so that non-printable
      ' characters become a printable sign.
      ' Control characters are as follows:
      ' Form Feed  = 12
      ' Line Feed  = 10
      ' Carriage   = 13

      Select Case buffer(i)
        Case 12
          For k = 1 To 10
            s = s & vbCrLf
          Next
        Case 10
        Case 13
          s = s & vbCrLf
        Case Else
          s = s & ChrW(asciimap(buffer(i)))
      End Select

      ' Raw bytes, not the mapped characters, go into the FIFO in arrival order; if it is full the
      ' oldest byte is overwritten, and if its lock times out the byte is lost.
      StateFIFO.LockPush(buffer(i))

    Next
  End Sub

#End Region

End Class
