Imports System.Runtime.InteropServices

''' <summary>
''' The jobs that run on readings: the CRC-25 and CRC-55 through the HID stand-in in stubs/, which
''' takes its readings from the file CALUTILITY_READINGS names, and the display, chart, data log,
''' disconnect and device-change handling they feed.
''' </summary>
Public Class CalibratorTests
    Implements IDisposable

    ''' <summary>
    ''' Settings line that picks the CRC-25; it is the second entry in enumCalibratorType order,
    ''' index 1, as formConnect lists the types.
    ''' </summary>
    Private Const CRC25 As String = "LastCalibratorType, 1"

    ''' <summary>
    ''' Writes the given lines to a fresh temp file and points CALUTILITY_READINGS at it. The
    ''' assertions show what each line produces: "Tc99m 123.45 4" appears as 123.45 kBq, "I131 0.850
    ''' 2" as 0.85 mCi and "Tc99m 1.0 0" as Overrange.
    ''' </summary>
    Private Sub UseReadings(ByVal ParamArray lines() As String)
        Dim file As String = Path.GetTempFileName()
        System.IO.File.WriteAllLines(file, lines)
        Environment.SetEnvironmentVariable("CALUTILITY_READINGS", file)
    End Sub

    ''' <summary>
    ''' xUnit disposes each test's instance, so clearing the variable here means the next test has
    ''' no readings file unless it calls UseReadings itself.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("CALUTILITY_READINGS", Nothing)
    End Sub

    ''' <summary>
    ''' Starts formMain with no splash, reopening the last connection on port USB, with the event
    ''' log shown, which the bad-packet test reads; type supplies the LastCalibratorType line.
    ''' </summary>
    Private Function Connected(ByVal type As String) As formMain
        Return StartMain("ShowSplashScreen, False", "OpenLastConnection, True", "DebugShowEventLog, True", type, "LastConnection, USB")
    End Function

    ''' <summary>
    ''' Runs once for each USB type. Readings arrive over time, so WaitFor polls for each one. The
    ''' second reading, 0.850, is shown as "0.85" with its trailing zero dropped, and the unit
    ''' changes from kBq to mCi.
    ''' </summary>
    <Theory>
    <InlineData(1, "Gallavik CRC-25 Series")>
    <InlineData(2, "Gallavik CRC-55 Series")>
    Sub UsbCalibrator_ShowsEachReadingInTurn(ByVal type As Integer, ByVal name As String)
        UseReadings("Tc99m 123.45 4", "I131 0.850 2")
        Dim f As formMain = Connected("LastCalibratorType, " & type)
        Try
            Dim d As controlCalibratorInterface = f.fieldCalibratorInterface
            Assert.True(WaitFor(Function() d.ValueActivity = "123.45" And d.ValueUnits = "kBq" And d.ValueIsotope = "Tc99m"))
            Assert.Equal(name, d.ValueCalibrator)
            Assert.Equal("USB Device Found", d.ValueConnection)
            Assert.True(WaitFor(Function() d.ValueActivity = "0.85" And d.ValueUnits = "mCi" And d.ValueIsotope = "I131"))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' With no readings file set, the device is reported as not found, yet Disconnect stays enabled
    ''' because the connection itself is still open.
    ''' </summary>
    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    Sub UsbCalibrator_WithoutDevice_ShowsNotFound(ByVal type As Integer)
        Dim f As formMain = Connected("LastCalibratorType, " & type)
        Try
            Assert.True(WaitFor(Function() f.fieldCalibratorInterface.ValueConnection = "USB Device Not Found"))
            Assert.True(f.tsDisconnect.Enabled)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The first reading proves the device is open. Then state_active is cleared and the test waits
    ''' 1.5 s before the buffer is written by hand, so a running read cannot replace that buffer.
    ''' </summary>
    <Fact>
    Sub Crc25_BadPacket_BlanksTheReadingAndLogsAnError()
        UseReadings("Tc99m 123.45 4")
        Dim f As formMain = Connected(CRC25)
        Try
            Dim d As controlCalibratorInterface = f.fieldCalibratorInterface
            Assert.True(WaitFor(Function() d.ValueActivity = "123.45"))
            Dim crc25 As classCalibrator25Series = PrivateField(f, "state_crc25")
            crc25.state_active = False
            Pump(1500)
            ' A 33-byte buffer; the ASCII text is copied in from index 1, so byte 0 stays 0, as do
            ' the bytes after "!". Setting command_decode lets decodeInput process it. The decoder
            ' rejects the packet, which blanks the activity and adds an Error row whose column 4
            ' reads "bad checksum in crc25 data packet".
            Dim packet(32) As Byte
            Text.Encoding.ASCII.GetBytes("$S" & "CR1Tc99m   123.454" & "!").CopyTo(packet, 1)
            crc25.GetType().GetField("InputReportBuffer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(crc25, packet)
            crc25.GetType().GetField("command_decode", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(crc25, True)
            CallPrivate(crc25, "decodeInput")
            Assert.Equal("", d.ValueActivity)
            Assert.True(WaitFor(Function() f.fieldEventLog.fieldEventLog.Items.Cast(Of ListViewItem)().Any(Function(i) i.SubItems(3).Text = "Error" And i.SubItems(4).Text = "bad checksum in crc25 data packet")))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The reading with 0 in its third field shows Overrange with blank units. Logging has not
    ''' started yet, so the notes read "Logging Stopped". OnDialog handles the next formLogStart, so
    ''' tsRecord starts logging at the default 1-second interval. Disconnect must then stop the log,
    ''' clear the CRC-55's state_active, reset the display to Disconnected and 0.0, and re-enable
    ''' Connect.
    ''' </summary>
    <Fact>
    Sub Display_ShowsOverrange_DisconnectStopsLoggingAndPolling()
        UseReadings("Tc99m 1.0 0")
        Dim f As formMain = Connected("LastCalibratorType, 2")
        Try
            Dim d As controlCalibratorInterface = f.fieldCalibratorInterface
            Assert.True(WaitFor(Function() d.ValueActivity = "Overrange"))
            Assert.Equal("", d.ValueUnits)
            Assert.Equal("Logging Stopped", d.ValueNotes)
            OnDialog(Of formLogStart)(Sub(l)
                                          l.Field_Folder.Text = Path.GetTempPath()
                                          l.Button_Accept.PerformClick()
                                      End Sub)
            f.tsRecord.PerformClick()
            Assert.StartsWith("Logging every 1 sec(s)", d.ValueNotes)
            f.tsDisconnect.PerformClick()
            Assert.False(PrivateField(f, "state_log_active"))
            Assert.False(f.miFileStop.Enabled)
            Assert.Equal("Disconnected", d.ValueConnection)
            Assert.Equal("0.0", d.ValueActivity)
            Assert.False(CType(PrivateField(f, "state_crc55"), classCalibrator55Series).state_active)
            Assert.True(f.tsConnect.Enabled)
            Assert.False(f.fieldHistogram.Enabled)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Hosts the control alone in a 420×220 client area. 123.456 is shown with two decimals as
    ''' "123.46". The first bitmap is kept so that the end of the test can check it was disposed.
    ''' </summary>
    <Fact>
    Sub Display_RegionsFillThePanel_ActivityEndsAtItsRegionsRightEdge()
        Dim host As New Form()
        host.ClientSize = New Size(420, 220)
        Dim d As New controlCalibratorInterface()
        d.Dock = DockStyle.Fill
        host.Controls.Add(d)
        host.Show()
        Try
            d.ciUpdateActivity(123.456, "kBq", "Tc99m")
            Pump(300)
            Assert.Equal("123.46", d.ValueActivity)
            Dim first As Bitmap = PrivateField(d, "state_bitmap")
            ' For each style, the regions must tile the panel: units runs from activity's right
            ' edge to the panel's right edge, and information runs from activity's bottom to the
            ' panel's bottom. The font's point size must be over a third of the activity region's
            ' height.
            For Each style As controlCalibratorInterface.enumCalibratorInterfaceDisplayStyle In {controlCalibratorInterface.enumCalibratorInterfaceDisplayStyle.Squarish, controlCalibratorInterface.enumCalibratorInterfaceDisplayStyle.Longish}
                d.DisplayStyle = style
                Pump(300)
                Dim dims As controlCalibratorInterface.structCalibratorInterfaceDimentions = PrivateField(d, "state_dimentions")
                Dim activity As Rectangle = dims.region_activity.rect
                Assert.Equal(d.fieldPanelDB.Size, New Size(dims.size_width, dims.size_height))
                Assert.Equal(activity.Right, dims.region_units.rect.Left)
                Assert.Equal(dims.size_width, dims.region_units.rect.Right)
                Assert.Equal(dims.size_height, dims.region_information.rect.Bottom)
                Assert.Equal(activity.Bottom, dims.region_information.rect.Top)
                Assert.True(dims.region_activity.points > activity.Height \ 3)

                ' the activity's ink lies in its region and ends near its right edge
                Dim bmp As Bitmap = PrivateField(d, "state_bitmap")
                ' x is the outer loop, so right ends as the furthest column holding any black
                ' pixel. It must fall in the region's last eighth; for a region 320 wide, that is
                ' within 40 pixels of Right.
                Dim right As Integer = -1
                For x As Integer = activity.Left To activity.Right - 1
                    For y As Integer = activity.Top To activity.Bottom - 1
                        If bmp.GetPixel(x, y).ToArgb() = Color.Black.ToArgb() Then right = x
                    Next
                Next
                Assert.InRange(right, activity.Right - activity.Width \ 8, activity.Right - 1)
            Next
            ' each repaint releases the image it replaces
            Assert.Throws(Of ArgumentException)(Function() first.Width)
        Finally
            host.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Three readings: two in kBq, then one in mCi. The chart first uses unit Bq with prefix kilo
    ''' and plots 123.45 and 125.5. When the unit becomes Ci with prefix milli, the series is
    ''' cleared and holds only 0.85.
    ''' </summary>
    <Fact>
    Sub Chart_PlotsReadingsInTheirUnit_ClearedWhenTheUnitChanges()
        UseReadings("Tc99m 123.45 4", "Tc99m 125.50 4", "I131 0.850 2")
        Dim f As formMain = Connected(CRC25)
        Try
            Dim g As controlGraph = f.fieldHistogram
            ' Reads the first series' state_points through reflection and takes each point's value
            ' by late binding.
            Dim points As Func(Of Double()) = Function() CType(PrivateField(CType(PrivateField(g, "state_series"), IList)(0), "state_points"), IEnumerable).Cast(Of Object)().Select(Function(p) CDbl(p.value)).ToArray()
            Assert.True(WaitFor(Function() points().Length >= 2 And g.GraphYAxisUnitPostfix = "Bq"))
            Assert.Equal(enumUnitPrefix.kilo, g.GraphYAxisUnitBasePrefix)
            Assert.Equal({123.45, 125.5}, points().Take(2).ToArray())
            Assert.Equal("Gallavik CRC-25 Series Activity", g.GraphTitle)
            Assert.True(g.Enabled)
            Assert.True(WaitFor(Function() g.GraphYAxisUnitPostfix = "Ci"))
            Assert.Equal(enumUnitPrefix.milli, g.GraphYAxisUnitBasePrefix)
            Assert.Equal({0.85}, points())
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub DataLog_WritesHeaderAndOneRowPerInterval_UntilStopped()
        UseReadings("Tc99m 123.45 4")
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim f As formMain = Connected(CRC25)
        Try
            Assert.True(WaitFor(Function() f.fieldCalibratorInterface.ValueActivity = "123.45"))
            OnDialog(Of formLogStart)(Sub(d)
                                          d.Field_Folder.Text = folder
                                          d.Field_Filename.Text = "run {port}"
                                          d.Field_Interval.Value = 1
                                          d.Button_Accept.PerformClick()
                                      End Sub)
            f.miFileStart.PerformClick()
            Assert.True(f.Enabled)
            Assert.True(f.tsStop.Enabled)
            Dim file As String = Path.Combine(folder, "run {port}.csv")
            Assert.True(WaitFor(Function() IO.File.Exists(file) AndAlso IO.File.ReadAllLines(file).Length >= 7))
            f.miFileStop.PerformClick()
            Assert.Equal("Logging Stopped", f.fieldCalibratorInterface.ValueNotes)
            Dim lines As String() = IO.File.ReadAllLines(file)
            Assert.Equal({"Calibrator DataLog File", "Calibrator Utility v3.0.0.0"}, lines.Take(2).ToArray())
            Assert.Equal("date,time,calibrator,port,nuclide,units,last,mean,min,max,count", lines(4))
            ' Every row has fixed cells from calibrator to max, since the reading never changes.
            ' The count cell must be between 1 and 10.
            For Each row As String In lines.Skip(5)
                Dim cells As String() = row.Split(","c)
                Assert.Equal({"Gallavik_CRC25_Series", "USB", "Tc99m", "kBq", "123.45", "123.45", "123.45", "123.45"}, cells.Skip(2).Take(8).ToArray())
                Assert.InRange(Integer.Parse(cells(10)), 1, 10)
            Next
            ' After Stop, 2.5 s pass, which is over two intervals, and no row may be added.
            Pump(2500)
            Assert.Equal(lines.Length, IO.File.ReadAllLines(file).Length)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a DEV_BROADCAST_DEVICEINTERFACE in unmanaged memory: the size is at offset 0, the
    ''' device type at offset 4, and the device path, with its terminator, at dbcc_name.
    ''' StringToHGlobalAuto and SystemDefaultCharSize use the same character width, so the byte copy
    ''' matches.
    ''' </summary>
    <Fact>
    Sub DeviceRemovedMessage_ForTheCalibratorsPath_MarksItNotFound()
        UseReadings("Tc99m 123.45 4")
        Dim f As formMain = Connected(CRC25)
        Try
            Assert.True(WaitFor(Function() f.fieldCalibratorInterface.ValueConnection = "USB Device Found"))
            Dim crc25 As classCalibrator25Series = PrivateField(f, "state_crc25")
            Dim devicepath As String = PrivateField(crc25, "MyDevicePathName")
            Dim name As IntPtr = Marshal.StringToHGlobalAuto(devicepath)
            Dim offset As Integer = Marshal.OffsetOf(GetType(DEV_BROADCAST_DEVICEINTERFACE), "dbcc_name").ToInt32()
            Dim size As Integer = offset + (devicepath.Length + 1) * Marshal.SystemDefaultCharSize
            Dim broadcast As IntPtr = Marshal.AllocHGlobal(size)
            Marshal.WriteInt32(broadcast, 0, size)
            Marshal.WriteInt32(broadcast, 4, DBT_DEVTYP_DEVICEINTERFACE)
            For i As Integer = 0 To size - offset - 1
                Marshal.WriteByte(broadcast, offset + i, Marshal.ReadByte(name, i))
            Next
            ' &H219 is WM_DEVICECHANGE. WndProc is invoked directly, so "Not Found" can be
            ' asserted at once. "Found" returns later, when the device is detected again.
            Dim m As Message = Message.Create(f.Handle, &H219, New IntPtr(DBT_DEVICEREMOVECOMPLETE), broadcast)
            f.GetType().GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {m})
            Assert.Equal("USB Device Not Found", f.fieldCalibratorInterface.ValueConnection)
            Assert.True(WaitFor(Function() f.fieldCalibratorInterface.ValueConnection = "USB Device Found"))
        Finally
            f.Close()
        End Try
    End Sub

End Class
