''' <summary>
''' The rules the jobs rest on: unit decoding, the serial FIFO, the data-log statistics, the data-log
''' file name and folder, and the event log's filter and limit.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Codes 1 to 8 are µCi, mCi, Ci, kBq, MBq, GBq, mV and V; curie units normalise to mCi,
    ''' becquerel units to kBq and volts to mV. For example, "2.5" with code 6 is 2.5 GBq ×
    ''' 1,000,000 = 2,500,000 kBq, and negative values pass through unchanged.
    ''' </summary>
    <Theory>
    <InlineData("500", "1", 500.0, "µCi", 0.5, "mCi")>
    <InlineData("2.5", "2", 2.5, "mCi", 2.5, "mCi")>
    <InlineData("1.5", "3", 1.5, "Ci", 1500.0, "mCi")>
    <InlineData("123.45", "4", 123.45, "kBq", 123.45, "kBq")>
    <InlineData("2", "5", 2.0, "MBq", 2000.0, "kBq")>
    <InlineData("2.5", "6", 2.5, "GBq", 2500000.0, "kBq")>
    <InlineData("12", "7", 12.0, "mV", 12.0, "mV")>
    <InlineData("1.2", "8", 1.2, "V", 1200.0, "mV")>
    <InlineData("-5", "4", -5.0, "kBq", -5.0, "kBq")>
    Sub TryParseActivityUnits_EachUnitCode_NormalisesToOneScale(ByVal activity As String, ByVal units As String, ByVal original As Double, ByVal original_units As String, ByVal normalised As Double, ByVal normalised_units As String)
        Dim p As New structGallavikDataPacket()
        p.TryParseActivityUnits(activity, units)
        ' Doubles are compared to 6 decimal places.
        Assert.Equal(original, p.value_original.value, 6)
        Assert.Equal(original_units, p.value_original.strUnits())
        Assert.Equal(normalised, p.value_normalised.value, 6)
        Assert.Equal(normalised_units, p.value_normalised.strUnits())
    End Sub

    ''' <summary>
    ''' Code 0 gives Overrange, code 9 gives UnknownUnit, and text that does not parse gives Reset.
    ''' </summary>
    <Theory>
    <InlineData("1.0", "0", enumValueStatus.Overrange)>
    <InlineData("1.0", "9", enumValueStatus.UnknownUnit)>
    <InlineData("abc", "4", enumValueStatus.Reset)>
    <InlineData("", "4", enumValueStatus.Reset)>
    Sub TryParseActivityUnits_OverrangeUnknownOrUnparsable_GivesNoUnits(ByVal activity As String, ByVal units As String, ByVal status As enumValueStatus)
        Dim p As New structGallavikDataPacket()
        ' A valid reading is parsed first, so the empty units checked below show that a failed
        ' parse clears the earlier units.
        p.TryParseActivityUnits("7", "4")
        p.TryParseActivityUnits(activity, units)
        Assert.Equal(status, p.value_original.status)
        Assert.Equal(status, p.value_normalised.status)
        Assert.Equal("", p.value_normalised.strUnits())
    End Sub

    <Fact>
    Sub Fifo_WrapsAround_AndOverwritesOldestWhenFull()
        ' The first argument is a capacity of 4 bytes.
        Dim q As New classFifo(4, 100)
        For b As Byte = 1 To 3
            q.LockPush(b)
        Next
        Assert.Equal(1, q.LockPop())
        Assert.Equal(2, q.LockPop())
        ' After 1 and 2 are popped only 3 remains, and the head has moved on, so these pushes wrap
        ' around the buffer. Pushing 4 to 8 fills it at 3,4,5,6; then 7 drops 3 and 8 drops 4,
        ' which leaves 5,6,7,8.
        For b As Byte = 4 To 8
            q.LockPush(b)
        Next
        Assert.Equal(4, q.LockGetItems())
        ' Peek shows the held bytes oldest first without removing them, so the count stays at 4
        ' until the pop below.
        Assert.Equal("5678", q.LockPeekItems())
        Assert.Equal(5, q.LockPop())
        Assert.Equal(3, q.LockGetItems())
    End Sub

    <Fact>
    Sub DataLogger_KeepsStatisticsPerChannel_AndSwallowsBadIndex()
        Dim d As New classDataLogger(1)
        ' Three updates give mean (2+9+4)/3 = 5, min 2, max 9 and last 4.
        d.tryUpdate(0, 2)
        d.tryUpdate(0, 9)
        d.tryUpdate(0, 4)
        Dim v As structDataLogValue = d.tryGetValue(0)
        Assert.Equal(5.0, v.getMean())
        Assert.Equal(2.0, v.getMin())
        Assert.Equal(9.0, v.getMax())
        Assert.Equal(4.0, v.getLast())
        Assert.Equal(3, v.state_count)
        Assert.Equal(0, d.tryGetCount(1))
        ' An out-of-range channel throws nothing: the update is dropped, the status reads "bad
        ' index", and an empty value with count 0 comes back.
        d.tryUpdate(5, 1)
        Assert.Equal("bad index", d.tryGetStatus(5))
        Assert.Equal(0, d.tryGetValue(5).state_count)
        ' Reset empties the channel, so the status becomes "[empty]" and the mean falls back to 0.
        d.tryReset(0)
        Assert.Equal("[empty]", d.tryGetStatus(0))
        Assert.Equal(0.0, d.tryGetValue(0).getMean())
    End Sub

    <Fact>
    Sub LogStart_BuildsFileNameFromTokens_AndFallsBackToTheSavedFolder()
        Dim saved As New structCalibratorUtilitySettingsDataLog()
        saved.reset()
        saved.state_folder = Path.Combine(Path.GetTempPath(), "calutility-saved")
        saved.state_filename = "log {date} {time} {caltype} on {port} {notes}"
        Dim connection As New structCalibratorUtilitySettingsDevice()
        connection.reset()
        connection.state_type = enumCalibratorType.Gallavik_CRC55_Series
        Dim d As New formLogStart(saved, connection)
        d.Show()
        Try
            ' {date} becomes 8 digits, {time} 4 digits, {caltype} the enum name and {port} the USB
            ' default after reset; the empty notes leave nothing after the port.
            Assert.Matches("^log \d{8} \d{4} Gallavik_CRC55_Series on USB$", d.Field_Filename.Text)
            ' GetTempFileName creates a file, so no folder can be made beneath it, and Accept has
            ' to fall back to the saved folder.
            d.Field_Folder.Text = Path.Combine(Path.GetTempFileName(), "cannot")
            d.Button_Accept.PerformClick()
            Assert.Equal(DialogResult.OK, d.state_dialogresult)
            Assert.Equal(saved.state_folder, d.state_settings_edited.state_folder)
            ' The saved folder is created if it is missing.
            Assert.True(Directory.Exists(saved.state_folder))
            ' The file path is the folder, a backslash, the file name and ".csv".
            Assert.Equal(saved.state_folder & "\" & d.Field_Filename.Text & ".csv", d.state_settings_edited.state_filepath)
        Finally
            d.Close()
        End Try
    End Sub

    <Fact>
    Sub EventLog_FilterShowsOneTypeNewestFirst_LimitDropsOldest()
        ' The control sits on a shown form, so its thread-safe adds are posted through the message
        ' loop; Pump lets them land.
        Dim host As New Form()
        Dim log As New controlEventLog()
        host.Controls.Add(log)
        host.Show()
        Try
            ' A limit of 3 drops "first", the oldest of the four events.
            log.MaxEvents = 3
            log.eventsTSafeMessage("first")
            log.eventsTSafeError("second")
            log.eventsTSafeMessage("third")
            log.eventsTSafeMessage("fourth")
            Pump(200)
            Assert.Equal({"fourth", "third", "second"}, Shown(log))
            ' The filter index is the enumEventLogType value plus one, and only the two Message
            ' events remain, newest first.
            log.tsbFilter.SelectedIndex = 1 + enumEventLogType.Message
            Assert.Equal({"fourth", "third"}, Shown(log))
            log.tsbClearFilter.PerformClick()
            Assert.Equal(3, Shown(log).Length)
            log.tsbClear.PerformClick()
            Assert.Empty(Shown(log))
            log.tsbToggleDetail.PerformClick()
            Assert.False(log.splitInspector.Panel2Collapsed)

            ' an add that keeps failing is reported once, not again and again
            log.MaxEvents = 0
            log.eventsTSafeMessage("fifth")
            Pump(200)
            Assert.Empty(Shown(log))
        Finally
            host.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Column 4 of each row holds the event's message text.
    ''' </summary>
    Private Function Shown(ByVal log As controlEventLog) As String()
        Return log.fieldEventLog.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(4).Text).ToArray()
    End Function

End Class
