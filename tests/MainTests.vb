''' <summary>
''' The jobs that start from formMain's window: start, connect, options, about, disconnect, exit.
''' </summary>
Public Class MainTests

    ''' <summary>
    ''' With no settings.csv at start, formMain must write a complete default file; the test skips
    ''' the file's first three lines and checks the next six, in order.
    ''' </summary>
    <Fact>
    Sub Start_WithoutSettingsFile_WritesDefaults_ShowsSplash_HidesEventLog()
        Dim f As formMain = StartMain()
        Try
            Dim lines As String() = File.ReadAllLines(SettingsFile())
            Assert.Equal({"OpenLastConnection, True", "ShowSplashScreen, True", "DebugShowEventLog, False", "DebugExtended, False", "LastCalibratorType, 1", "LastConnection, USB"}, lines.Skip(3).Take(6).ToArray())
            ' With DebugShowEventLog False the tab control keeps a single page; the next test
            ' shows that True adds a second page.
            Assert.Equal(1, f.tabMain.TabPages.Count)
            ' Single() fails if the splash was never opened or was opened twice.
            Dim splash As formAboutSplash = Application.OpenForms.OfType(Of formAboutSplash)().Single()
            ' The splash must close itself; six seconds leaves room over the default
            ' state_splashtime of 3000 ms that the next test asserts.
            Assert.True(WaitFor(Function() splash.IsDisposed, 6000))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Start_ReadsSettingsFile_SkipsBadRow_KeepsDefaultsForMissingKeys()
        ' "DataLogInterval, abc" is the bad row, and LastCalibratorType is left out, so the
        ' interval and calibrator type must both keep their defaults.
        Dim f As formMain = StartMain("ShowSplashScreen, False", "OpenLastConnection, False", "DebugShowEventLog, True", "LastConnection, COM5", "DataLogInterval, abc")
        Try
            Assert.Equal(2, f.tabMain.TabPages.Count)
            Assert.Empty(Application.OpenForms.OfType(Of formAboutSplash)())
            Assert.Equal("COM5", f.state_settings.state_connection.state_port)
            ' LastCalibratorType was not given, so the default type Gallavik_CRC25_Series applies.
            Assert.Equal(enumCalibratorType.Gallavik_CRC25_Series, f.state_settings.state_connection.state_type)
            ' The unparsable interval row leaves the default of 1 in place.
            Assert.Equal(1, f.state_settings.state_datalog.state_loginterval)
            Assert.Equal(3000, f.state_settings.state_splashtime)
            ' OpenLastConnection is False, so no connection is tried and Connect stays enabled.
            Assert.True(f.tsConnect.Enabled)
            ' The bad row is reported as an event whose column 3 reads "Exception"; WaitFor pumps
            ' messages because the entry may arrive after startup returns.
            Assert.True(WaitFor(Function() f.fieldEventLog.fieldEventLog.Items.Cast(Of ListViewItem)().Any(Function(i) i.SubItems(3).Text = "Exception")))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Connect_CancelLeavesAllAsItWas_OkConnectsToTheChosenTypeAndPort()
        Dim f As formMain = StartMain(Quiet)
        Try
            ' OnDialog arms its timer before the click, because PerformClick blocks inside the
            ' modal dialog until the timer answers it.
            OnDialog(Of formConnect)(Sub(d)
                                         d.fieldType.SelectedIndex = 0
                                         ' The type is changed before Cancel, so the unchanged
                                         ' CRC-25 type below shows that Cancel discards edits made
                                         ' in the dialog.
                                         d.ButtonCancel.PerformClick()
                                     End Sub)
            f.tsConnect.PerformClick()
            Assert.True(f.tsConnect.Enabled)
            Assert.Equal(enumCalibratorType.Gallavik_CRC25_Series, f.state_settings.state_connection.state_type)
            Assert.Equal("Disconnected", f.fieldCalibratorInterface.ValueConnection)

            ' Index 0 of fieldType is the CRC-15 type, as the asserts after OK confirm.
            OnDialog(Of formConnect)(Sub(d)
                                         d.fieldType.SelectedIndex = 0
                                         d.fieldPort.SelectedItem = "COM3"
                                         d.ButtonOK.PerformClick()
                                     End Sub)
            ' The menu item opens the same dialog as the toolbar button.
            f.miToolsConnect.PerformClick()
            ' Once connected, Connect is disabled and Disconnect enabled, and the main form is
            ' enabled again after the modal dialog closes.
            Assert.False(f.tsConnect.Enabled)
            Assert.True(f.Enabled)
            Assert.True(f.tsDisconnect.Enabled)
            Assert.Equal(enumCalibratorType.Gallavik_CRC15_Series, f.state_settings.state_connection.state_type)
            Assert.Equal("COM3", f.state_settings.state_connection.state_port)
            Assert.Equal("Gallavik CRC-15 Series", f.fieldCalibratorInterface.ValueCalibrator)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Crc15_PortThatCannotOpen_ShowsUnableToOpen()
        ' Type 0 with OpenLastConnection True makes formMain try a CRC-15 connection on COM7
        ' during startup; the test expects that port to fail to open.
        Dim f As formMain = StartMain("ShowSplashScreen, False", "OpenLastConnection, True", "LastCalibratorType, 0", "LastConnection, COM7")
        Try
            ' The failure text names the port that could not be opened.
            Assert.True(WaitFor(Function() f.fieldCalibratorInterface.ValueConnection = "Unable To Open COM7"))
            Assert.Equal("", f.fieldCalibratorInterface.ValueActivity)
            ' state_crc15 is not reachable by name, so it is read by reflection.
            Dim crc15 As classCalibrator15Series = PrivateField(f, "state_crc15")
            ' TryChangePort takes another COM port but returns False for "USB".
            Assert.True(crc15.TryChangePort("COM8"))
            Assert.False(crc15.TryChangePort("USB"))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Options_DefaultsThenCancel_ChangesNothing_DefaultsThenOk_SavesDefaults()
        ' Interval 7 and splash off both differ from the defaults, so the Defaults button's effect
        ' can be seen.
        Dim f As formMain = StartMain("ShowSplashScreen, False", "OpenLastConnection, False", "DataLogInterval, 7")
        Try
            OnDialog(Of formSettings)(Sub(d)
                                          d.ButtonDefaults.PerformClick()
                                          d.ButtonCancel.PerformClick()
                                      End Sub)
            f.miToolsOptions.PerformClick()
            ' Defaults then Cancel leaves both the live settings and the file untouched.
            Assert.Equal(7, f.state_settings.state_datalog.state_loginterval)
            Assert.False(f.state_settings.state_splash)
            Assert.Contains("DataLogInterval, 7", File.ReadAllLines(SettingsFile()))

            OnDialog(Of formSettings)(Sub(d)
                                          d.ButtonDefaults.PerformClick()
                                          d.ButtonOK.PerformClick()
                                      End Sub)
            f.tsOptions.PerformClick()
            Assert.True(f.Enabled)
            ' Defaults then OK applies interval 1 and splash on, and writes them to settings.csv
            ' straight away.
            Assert.Equal(1, f.state_settings.state_datalog.state_loginterval)
            Assert.True(f.state_settings.state_splash)
            Assert.Contains("DataLogInterval, 1", File.ReadAllLines(SettingsFile()))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub HelpAbout_ShowsTheAboutBox()
        Dim f As formMain = StartMain(Quiet)
        Try
            Dim seen As String = ""
            ' The About box is the same formAboutSplash class that is used as the splash screen.
            OnDialog(Of formAboutSplash)(Sub(d)
                                             seen = d.Text & "|" & d.fieldTitle.Text
                                             d.ButtonOK.PerformClick()
                                         End Sub)
            f.miHelpAbout.PerformClick()
            ' The window caption and the title label differ; both are captured in one string.
            Assert.Equal("About Calibrator Utility|Calibrator Utility", seen)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Exit_SavesSettingsAndCloses()
        Dim f As formMain = StartMain("ShowSplashScreen, False", "OpenLastConnection, False", "LastConnection, COM9")
        ' Deleting the file after startup means the COM9 line can only come from what Exit writes.
        File.Delete(SettingsFile())
        f.miFileExit.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Contains("LastConnection, COM9", File.ReadAllLines(SettingsFile()))
    End Sub

End Class
