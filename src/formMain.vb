' Main window of a radionuclide calibrator utility. It holds three calibrator objects, marks one
' of them active on connect, and relays their events through tsafeInterfaceUpdate. That method
' moves each reading onto the UI thread, shows it, plots it on the histogram and passes it to
' logNewValue. logNewValue accumulates readings and appends one CSV row per log interval. Settings
' are loaded from a CSV file beside the executable before anything reads them, and saved on close
' and after each settings edit. formUpdateControls re-derives which menus and toolbar buttons are
' enabled from state_connected and state_log_active after every change.
Imports System.IO

Public Class formMain

    ''' <summary>
    ''' Joined to Application.StartupPath by cuSettingsBuildFilepath, so the settings file always
    ''' sits next to the executable rather than in a user folder.
    ''' </summary>
    Private Const FILENAME_SETTINGS As String = "settings.csv"
    ''' <summary>
    ''' Channel index for activity readings inside state_datalogger; it must stay below
    ''' DATALOGINDEX_COUNT, which sizes the logger in formLoad.
    ''' </summary>
    Private Const DATALOGINDEX_ACTIVITY As Integer = 0
    Private Const DATALOGINDEX_COUNT As Integer = 1

    'states
    Private state_connected As Boolean
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses in the calibrator region receive each series
    ''' event. All three objects live for the whole session; connecting only flips their
    ''' state_active flags.
    ''' </summary>
    Private WithEvents state_crc15 As classCalibrator15Series
    Private WithEvents state_crc25 As classCalibrator25Series
    Private WithEvents state_crc55 As classCalibrator55Series
    ''' <summary>
    ''' Set only by cuConnect. The event handlers and WndProc compare against it so that events from
    ''' the two inactive calibrator objects are ignored.
    ''' </summary>
    Private state_type As enumCalibratorType
    ''' <summary>
    ''' Filled by cuSettingsLoad, replaced whole by the settings and connect dialogs, and written
    ''' back by cuSettingsSave.
    ''' </summary>
    Public state_settings As structCalibratorUtilitySettings

    'data logging
    Private state_log_counter As Integer
    ''' <summary>
    ''' Time of the last written row. logStart seeds it with the start time, so the first row waits
    ''' a full interval.
    ''' </summary>
    Private state_log_lastsave As DateTime
    Private state_log_active As Boolean
    ''' <summary>
    ''' Copy returned by formLogStart for the current run. It is kept apart from
    ''' state_settings.state_datalog, so edits made for one run are not saved as defaults.
    ''' </summary>
    Private state_datalogsettings As structCalibratorUtilitySettingsDataLog
    Private state_datalogger As classDataLogger

    'event logging
    Private state_tab_eventlog As TabPage

    Public Sub New()
        InitializeComponent()  'this is VB VS2005 stuff. DO NOT REMOVE AND CALL AS FORM1_Load() !!
    End Sub

    Private Sub formMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        formLoad()
    End Sub

    Private Sub formMain_FormClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing
        formClose()
    End Sub

    ''' <summary>
    ''' Signature matches tsafeInterfaceUpdate so that method can re-post itself to the UI thread
    ''' through BeginInvoke.
    ''' </summary>
    Private Delegate Sub MarshalToForm(ByVal packet As structGallavikDataPacket)

    ''' <summary>
    ''' Intercepts device-change broadcasts before normal processing. They are forwarded only to the
    ''' CRC-25 or CRC-55 object, and only when that one is the current type; the CRC-15 object never
    ''' receives them.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Windows message sent when a device is attached to or removed from the system.
        Const WM_DEVICECHANGE As Integer = &H219
        Try
            If m.Msg = WM_DEVICECHANGE Then
                If state_type = enumCalibratorType.Gallavik_CRC25_Series Then
                    state_crc25.OnDeviceChange(m)
                End If
                If state_type = enumCalibratorType.Gallavik_CRC55_Series Then
                    state_crc55.OnDeviceChange(m)
                End If
                ' Runs for every device-change message whatever the type, so the connection status
                ' text is refreshed after plug or unplug.
                formUpdateControls()
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
            eventlogException("winProc", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Last unit scale and postfix plotted. The zetta prefix and empty postfix make the first real
    ''' packet differ, so the histogram axis is set up on the first reading. For example, a first
    ''' packet in kilo and Bq clears the data and sets both axis properties.
    ''' </summary>
    Private state_lastbaseprefix As enumUnitPrefix = enumUnitPrefix.zetta
    Private state_lastunitpostfix As String = ""

#Region "form handlers"

    ''' <summary>
    ''' Startup sequence. The calibrator objects and logger must exist before settings or events can
    ''' touch them, and the settings must be loaded before eventlogInit and SplashInit read their
    ''' flags.
    ''' </summary>
    Private Sub formLoad()

        ' One channel, addressed as DATALOGINDEX_ACTIVITY (0).
        state_datalogger = New classDataLogger(DATALOGINDEX_COUNT)
        ' All three calibrators share the event log and the calibrator interface control. Each one
        ' reports back through its WithEvents series event.
        state_crc15 = New classCalibrator15Series(1, Me, fieldEventLog, fieldCalibratorInterface)
        state_crc25 = New classCalibrator25Series(Me, fieldEventLog, fieldCalibratorInterface)
        state_crc55 = New classCalibrator55Series(Me, fieldEventLog, fieldCalibratorInterface)

        state_connected = False
        state_log_active = False

        cuSettingsLoad()
        eventlogInit()
        SplashInit()

        ' Builds one line series named "Activity". Code below addresses it as series index 0, so
        ' it must stay the first series added.
        With fieldHistogram
            Dim s As structGraphDataSeriesVisualSettings
            s = .gdataGetDefaultDataSeriesVisualSettings
            s.series_graphtype = enumGraphType.Line
            s.series_linevisualsettings.line_format = enumGraphLineFormat.LinesOnly
            s.series_linevisualsettings.line_markertype = enumGraphMarkerType.Square
            s.series_linevisualsettings.line_markersize = 3
            s.series_linevisualsettings.line_width = 2
            s.series_color.BuildBarSet(Color.MidnightBlue, Me.fieldHistogram.ColourPlotAreaBackColor, 255, 0.2)
            s.ErrorBarsOff(15)
            .gdataAddSeries("Activity", "Activity", 180, 1000, s, True, True)
            .dsTryActivate(0)
            .gdataUpdateHistogramWindow(180, 2)
        End With

        '// potential issues due to timing between this and others... thus last.
        If state_settings.state_openlast Then
            ' Passing True skips the connect dialog and reuses the connection saved in the
            ' settings file.
            cuConnect(True)
        End If

        formUpdateControls()
    End Sub

    ''' <summary>
    ''' Shared by FormClosing and File &gt; Exit. Settings are saved before cuDisconnect, and
    ''' cuDisconnect also stops any active log.
    ''' </summary>
    Private Sub formClose()

        cuSettingsSave()
        cuDisconnect()

        Try
            ' splash_window is Nothing when the splash setting is off and already disposed once
            ' the timer fires; the empty Catch absorbs both cases.
            splash_window.Dispose()
        Catch
        End Try

        Me.Dispose()  'leave this last! it breaks the event log if called first.
    End Sub

    Private Sub HelpAbout()
        ' True selects the About mode of the shared form; SplashInit builds the same form with
        ' False.
        Dim a As New formAboutSplash(True)
        a.ShowDialog()
    End Sub

    ''' <summary>
    ''' Keeps a menu item and its matching toolbar button in step; either may be Nothing.
    ''' </summary>
    Private Sub formUpdateMenuAndToolBar(ByVal state As Boolean, ByVal mi As ToolStripMenuItem, ByVal tb As ToolStripButton)
        If mi IsNot Nothing Then mi.Enabled = state
        If tb IsNot Nothing Then tb.Enabled = state
    End Sub

    ''' <summary>
    ''' Three reachable states. Disconnected enables only Connect. Connected and not logging enables
    ''' Disconnect and Record. Connected and logging enables Disconnect and Stop, so Record and Stop
    ''' are never enabled together.
    ''' </summary>
    Private Sub formUpdateControls()

        formUpdateMenuAndToolBar(Not state_connected, miToolsConnect, tsConnect)
        formUpdateMenuAndToolBar(state_connected, miToolsDisconnect, tsDisconnect)
        formUpdateMenuAndToolBar(state_connected And Not state_log_active, miFileStart, tsRecord)
        formUpdateMenuAndToolBar(state_connected And state_log_active, miFileStop, tsStop)

        If state_connected Then

            If state_log_active Then
                ' With an interval of 10 and three rows written this reads "Logging every 10
                ' sec(s), 3 record(s) saved".
                fieldCalibratorInterface.ciUpdateNotes("Logging every " & state_datalogsettings.state_loginterval & " sec(s), " & state_log_counter & " record(s) saved")
            Else
                fieldCalibratorInterface.ciUpdateNotes("Logging Stopped")
            End If

            ' Panel and graph are enabled from the active calibrator's own IsConnected. A logical
            ' connection to a device that is not responding therefore still leaves them disabled.
            Select Case state_type
                Case enumCalibratorType.Gallavik_CRC15_Series
                    fieldCalibratorInterface.ciUpdateInformation("Gallavik CRC-15 Series", state_crc15.calibratorConnectionStatus)
                    fieldHistogram.GraphTitle = "Gallavik CRC-15 Series Activity"
                    fieldCalibratorInterface.Enabled = state_crc15.IsConnected
                    fieldHistogram.Enabled = state_crc15.IsConnected

                Case enumCalibratorType.Gallavik_CRC25_Series
                    fieldHistogram.GraphTitle = "Gallavik CRC-25 Series Activity"
                    fieldCalibratorInterface.ciUpdateInformation("Gallavik CRC-25 Series", state_crc25.calibratorConnectionStatus)
                    fieldCalibratorInterface.Enabled = state_crc25.IsConnected
                    fieldHistogram.Enabled = state_crc25.IsConnected


                Case enumCalibratorType.Gallavik_CRC55_Series
                    fieldHistogram.GraphTitle = "Gallavik CRC-55 Series Activity"
                    fieldCalibratorInterface.ciUpdateInformation("Gallavik CRC-55 Series", state_crc55.calibratorConnectionStatus)
                    fieldCalibratorInterface.Enabled = state_crc55.IsConnected
                    fieldHistogram.Enabled = state_crc55.IsConnected

            End Select

        Else

            ' On disconnect the displayed values are cleared, and both controls are disabled
            ' because state_connected is False here.
            fieldCalibratorInterface.ciClearValues()
            fieldCalibratorInterface.Enabled = state_connected
            fieldHistogram.Enabled = state_connected

        End If

    End Sub

#End Region

#Region "splash"

    Private splash_window As formAboutSplash
    ''' <summary>
    ''' Guards the Dispose in the timer tick, since splash_window is only created when the splash
    ''' setting is on.
    ''' </summary>
    Private splash_shown As Boolean

    Private Sub SplashInit()
        If state_settings.state_splash Then
            splash_window = New formAboutSplash(False)
            splash_window.Show()
            splash_shown = True
            ' Display time comes straight from settings; Timer.Interval is in milliseconds.
            Me.TimerSplash.Interval = state_settings.state_splashtime
            Me.TimerSplash.Start()
        End If
    End Sub

    Private Sub TimerSplash_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSplash.Tick
        ' Stopped first so the tick runs once and the splash is disposed only once.
        TimerSplash.Stop()
        If splash_shown Then splash_window.Dispose()
    End Sub

#End Region

#Region "interface"

    ''' <summary>
    ''' Entry point for every reading. When called from a non-UI thread it queues a call to itself
    ''' through BeginInvoke, with the packet boxed in an object array, and returns at once; all
    ''' display and logging work happens on the UI thread.
    ''' </summary>
    Public Sub tsafeInterfaceUpdate(ByVal packet As structGallavikDataPacket)

        If Me.InvokeRequired Then
            Dim d As New MarshalToForm(AddressOf tsafeInterfaceUpdate)
            Dim o() As Object = {packet}
            Me.BeginInvoke(d, o)
        Else

            Try

                ' Raw-to-parsed trace lines are emitted only when both debug flags are set.
                If state_settings.state_debug_eventlog And state_settings.state_debug_extended Then eventlogMessage(packet.strRaw & " => " & packet.strOriginalParsed)

                If state_connected Then

                    ' Only readings with OK status reach the data log. Overrange shows a text
                    ' marker instead, and any other status (for example a reset packet) blanks the
                    ' display. The histogram append below runs for every status.
                    Select Case packet.value_original.status
                        Case enumValueStatus.OK
                            fieldCalibratorInterface.ciUpdateActivity(packet.value_original.value, packet.strUnitsOriginalParsed, packet.isotope)
                            logNewValue(packet)

                        Case enumValueStatus.Overrange
                            fieldCalibratorInterface.ciUpdateActivity("Overrange")

                        Case Else
                            fieldCalibratorInterface.ciUpdateActivity("")

                    End Select

                    ' A change of unit scale or postfix clears the plotted history, so the graph
                    ' never mixes values in different units, for example kilo then mega readings.
                    If (state_lastbaseprefix <> packet.value_normalised.unitscale) Or (state_lastunitpostfix <> packet.value_normalised.unitpostfix) Then
                        fieldHistogram.toolClearData()
                        fieldHistogram.GraphYAxisUnitPostfix = packet.value_normalised.unitpostfix
                        fieldHistogram.GraphYAxisUnitBasePrefix = packet.value_normalised.unitscale
                    End If

                    fieldHistogram.gdataSetSeriesTitleFull(0, packet.isotope & " Reading")
                    state_lastbaseprefix = packet.value_normalised.unitscale
                    state_lastunitpostfix = packet.value_normalised.unitpostfix
                    ' Plots the normalised value, not the original one shown in the panel, against
                    ' the packet's own timestamp.
                    fieldHistogram.gdataAppendNewValue(0, packet.value_normalised.value, packet.datestamp, "")

                End If

                ' Runs after every packet so the record counter in the notes line stays current.
                formUpdateControls()                                               '030918v10

            Catch ex As Exception


            End Try

        End If

    End Sub

#End Region

#Region "toolbars"

    ''' <summary>
    ''' False shows the connect dialog; only formLoad forces a silent reconnect.
    ''' </summary>
    Private Sub tsConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsConnect.Click
        cuConnect(False)
    End Sub

    Private Sub tsDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDisconnect.Click
        cuDisconnect()
    End Sub

    Private Sub tsRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsRecord.Click
        logStart()
    End Sub

    Private Sub tsStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsStop.Click
        logStop()
    End Sub

    Private Sub tsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsOptions.Click
        cuSettingsEdit()
    End Sub

    Private Sub tsAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsAbout.Click
        HelpAbout()
    End Sub

#End Region

#Region "calibrator state objects"

    ''' <summary>
    ''' Acts only while connected and only when CRC-15 is the current type. A new reading forwards
    ''' its payload. A poll problem or a failed connection sends a freshly reset packet down the
    ''' same display path, so the shown value reflects whatever status reset() sets.
    ''' </summary>
    Private Sub state_crc15_CRC15SeriesEvent(ByVal sender As Object, ByVal CRC15REventArgs As structGallavikEventArgs) Handles state_crc15.CRC15SeriesEvent
        If state_connected And state_type = enumCalibratorType.Gallavik_CRC15_Series Then
            Select Case CRC15REventArgs.event_code
                Case enumGallavikEventCode.ThreadComplete
                    eventlogMessage("crc15series thread complete")

                Case enumGallavikEventCode.NewReading
                    Dim packet As structGallavikDataPacket = CRC15REventArgs.event_payload
                    tsafeInterfaceUpdate(packet)

                Case enumGallavikEventCode.PollProblem
                    Dim packet As New structGallavikDataPacket
                    packet.reset()
                    tsafeInterfaceUpdate(packet)

                Case enumGallavikEventCode.UnableToEstablishConnection
                    Dim packet As New structGallavikDataPacket
                    packet.reset()
                    tsafeInterfaceUpdate(packet)

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Same routing as the CRC-15 handler, gated on the CRC-25 type.
    ''' </summary>
    Private Sub state_crc25_CRC25SeriesEvent(ByVal sender As Object, ByVal CRC25REventArgs As structGallavikEventArgs) Handles state_crc25.CRC25SeriesEvent
        If state_connected And state_type = enumCalibratorType.Gallavik_CRC25_Series Then
            Select Case CRC25REventArgs.event_code
                Case enumGallavikEventCode.ThreadComplete
                    eventlogMessage("crc25series thread complete")

                Case enumGallavikEventCode.NewReading
                    Dim packet As structGallavikDataPacket = CRC25REventArgs.event_payload
                    tsafeInterfaceUpdate(packet)

                Case enumGallavikEventCode.PollProblem
                    Dim packet As New structGallavikDataPacket
                    packet.reset()
                    tsafeInterfaceUpdate(packet)

                Case enumGallavikEventCode.UnableToEstablishConnection
                    Dim packet As New structGallavikDataPacket
                    packet.reset()
                    tsafeInterfaceUpdate(packet)

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Same routing as the CRC-15 handler, gated on the CRC-55 type.
    ''' </summary>
    Private Sub state_crc55_CRC55SeriesEvent(ByVal sender As Object, ByVal CRC55REventArgs As structGallavikEventArgs) Handles state_crc55.CRC55SeriesEvent
        If state_connected And state_type = enumCalibratorType.Gallavik_CRC55_Series Then
            Select Case CRC55REventArgs.event_code
                Case enumGallavikEventCode.ThreadComplete
                    eventlogMessage("crc55series thread complete")

                Case enumGallavikEventCode.NewReading
                    Dim packet As structGallavikDataPacket = CRC55REventArgs.event_payload
                    tsafeInterfaceUpdate(packet)

                Case enumGallavikEventCode.PollProblem
                    Dim packet As New structGallavikDataPacket
                    packet.reset()
                    tsafeInterfaceUpdate(packet)

                Case enumGallavikEventCode.UnableToEstablishConnection
                    Dim packet As New structGallavikDataPacket
                    packet.reset()
                    tsafeInterfaceUpdate(packet)

            End Select
        End If
    End Sub

#End Region

#Region "menu handlers"

    Private Sub miFileStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileStart.Click
        logStart()
    End Sub

    Private Sub miFileStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileStop.Click
        logStop()
    End Sub

    Private Sub miFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileExit.Click
        ' Exit goes through formClose, which saves settings and disconnects before disposing the
        ' form.
        formClose()
    End Sub

    Private Sub miHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHelpAbout.Click
        HelpAbout()
    End Sub

    Private Sub miToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miToolsOptions.Click
        cuSettingsEdit()
    End Sub

    Private Sub miToolsConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miToolsConnect.Click
        cuConnect(False)
    End Sub

    Private Sub miToolsDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miToolsDisconnect.Click
        cuDisconnect()
    End Sub

#End Region

#Region "calibrators"

    ''' <summary>
    ''' Unless forced, the connect dialog edits the saved connection, and cancelling leaves all
    ''' state untouched. An accepted choice updates state_settings in memory only; it reaches disk
    ''' when settings are next saved. Exactly one calibrator is then marked active. A type value
    ''' matching none of the three cases connects nothing.
    ''' </summary>
    Private Sub cuConnect(ByVal force As Boolean)
        Dim allow As Boolean = True
        If force = False Then
            '// not forced, show connect dialog
            Dim a As New formConnect(state_settings.state_connection)
            a.ShowDialog()
            ' The outcome is read from the dialog's own state_dialogresult field, not from
            ' ShowDialog's return value.
            If a.state_dialogresult = DialogResult.OK Then
                state_settings.state_connection = a.state_result
            Else
                allow = False
            End If
        End If

        If allow Then
            Select Case state_settings.state_connection.state_type
                Case enumCalibratorType.Gallavik_CRC15_Series
                    eventlogMessage("connecting to Gallavik CRC-15 Series device")
                    state_crc15.state_active = True
                    state_crc25.state_active = False
                    state_crc55.state_active = False
                    state_type = enumCalibratorType.Gallavik_CRC15_Series
                    ' state_connected is already True when TryChangePort runs, so any event raised
                    ' during the port change passes the handler's gate. Only the CRC-15 path is
                    ' given a port here.
                    state_connected = True
                    state_crc15.TryChangePort(state_settings.state_connection.state_port)
                    formUpdateControls()
                Case enumCalibratorType.Gallavik_CRC25_Series
                    eventlogMessage("connecting to Gallavik CRC-25 Series device")
                    state_crc15.state_active = False
                    state_crc25.state_active = True
                    state_crc55.state_active = False
                    state_type = enumCalibratorType.Gallavik_CRC25_Series
                    state_connected = True
                    formUpdateControls()
                Case enumCalibratorType.Gallavik_CRC55_Series
                    eventlogMessage("connecting to Gallavik CRC-55 Series device")
                    state_crc15.state_active = False
                    state_crc25.state_active = False
                    state_crc55.state_active = True
                    state_type = enumCalibratorType.Gallavik_CRC55_Series
                    state_connected = True
                    formUpdateControls()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Stops logging first, then deactivates all three calibrators. state_type is left as it was,
    ''' but the False state_connected makes every handler ignore further events.
    ''' </summary>
    Private Sub cuDisconnect()
        logStop()
        eventlogMessage("stopping active device")
        state_connected = False
        state_crc15.state_active = False
        state_crc25.state_active = False
        state_crc55.state_active = False
        formUpdateControls()
    End Sub

#End Region

#Region "settings file"             '000552
    '''''''''''''''''''''''''''''''''''''''''

    Public Const NAME_OPENLAST As String = "OpenLastConnection"
    ''' <summary>
    ''' These keys are the first field of each settings line, and cuSettingsLoad matches them
    ''' exactly; renaming one makes older files fall back to the default for that key.
    ''' </summary>
    Public Const NAME_SPLASH As String = "ShowSplashScreen"
    Public Const NAME_DEBUG_EVENTLOG As String = "DebugShowEventLog"
    Public Const NAME_DEBUG_EXTENDED As String = "DebugExtended"
    Public Const NAME_LASTTYPE As String = "LastCalibratorType"
    Public Const NAME_LASTPORT As String = "LastConnection"
    Public Const NAME_DATALOG_FOLDER As String = "DataLogFolder"
    Public Const NAME_DATALOG_FILENAMETEMPLATE As String = "DataLogFilenameTemplate"
    Public Const NAME_DATALOG_LOGINTERVAL As String = "DataLogInterval"

    Private Function cuSettingsBuildFilepath() As String
        ' Returns the result by assigning to the function name.
        cuSettingsBuildFilepath = Application.StartupPath & "\" & FILENAME_SETTINGS
    End Function

    ''' <summary>
    ''' The dialog works on a copy of the settings; only OK replaces them and saves at once. The
    ''' event log tab is removed only at startup, so turning its flag on later does not bring the
    ''' tab back.
    ''' </summary>
    Private Sub cuSettingsEdit()
        Dim x As New formSettings(state_settings)
        x.ShowDialog()
        If x.state_dialogresult = DialogResult.OK Then
            state_settings = x.state_result
            cuSettingsSave()
        End If
    End Sub

    ''' <summary>
    ''' Defaults are applied first, so any key missing or unreadable in the file keeps its default.
    ''' If the file does not exist, the defaults are written out to create it.
    ''' </summary>
    Private Sub cuSettingsLoad()
        state_settings.reset(True)
        Dim settings_filename As String = cuSettingsBuildFilepath()
        eventlogMessage("loading settings from " & settings_filename)
        If Not File.Exists(settings_filename) Then
            cuSettingsSave()
        Else
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(settings_filename)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                ' Skips the comment header lines that cuSettingsSave writes.
                MyReader.CommentTokens = New String() {"//"}
                ' The saver writes ", " between key and value. TextFieldParser trims surrounding
                ' whitespace by default, so the value arrives without the space.
                MyReader.SetDelimiters(",")
                Dim currentRow As String()

                ' Loop through all fields in the file. 
                ' If any lines are corrupt, report an error and continue parsing. 
                While Not MyReader.EndOfData
                    ' Each row has its own Try. A bad value, or a row with no second field, is
                    ' reported and skipped while parsing continues. Unknown keys fall through the
                    ' Select and are ignored.
                    Try
                        currentRow = MyReader.ReadFields
                        Select Case currentRow(0)
                            Case ""
                                '// nop
                            Case NAME_OPENLAST
                                ' Boolean.Parse reads the "True"/"False" text that string
                                ' concatenation of a Boolean produces in cuSettingsSave.
                                state_settings.state_openlast = Boolean.Parse(currentRow(1))
                            Case NAME_SPLASH
                                state_settings.state_splash = Boolean.Parse(currentRow(1))
                            Case NAME_DEBUG_EVENTLOG
                                state_settings.state_debug_eventlog = Boolean.Parse(currentRow(1))
                            Case NAME_DEBUG_EXTENDED
                                state_settings.state_debug_extended = Boolean.Parse(currentRow(1))
                            Case NAME_LASTTYPE
                                ' The type is stored as its integer value and cast back. CType
                                ' accepts any integer, and a value matching no member connects
                                ' nothing in cuConnect.
                                state_settings.state_connection.state_type = CType(Integer.Parse(currentRow(1)), enumCalibratorType)
                            Case NAME_LASTPORT
                                state_settings.state_connection.state_port = currentRow(1)
                            Case NAME_DATALOG_FOLDER
                                state_settings.state_datalog.state_folder = currentRow(1)
                            Case NAME_DATALOG_FILENAMETEMPLATE
                                state_settings.state_datalog.state_filename = currentRow(1)
                            Case NAME_DATALOG_LOGINTERVAL
                                state_settings.state_datalog.state_loginterval = Integer.Parse(currentRow(1))
                        End Select
                    Catch ex As Exception
                        eventlogException("cuSettingsLoad", ex)
                    End Try
                End While
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Rewrites the whole file (append is False): two comment header lines, a blank line, then one
    ''' key, value line per setting in a fixed order. Failures are only reported to the event log.
    ''' </summary>
    Private Sub cuSettingsSave()
        Dim settings_filename As String = cuSettingsBuildFilepath()
        eventlogMessage("saving settings to " & settings_filename)
        Try

            Dim t As StreamWriter = New StreamWriter(settings_filename, False)

            t.WriteLine("// " & My.Application.Info.Title & " v" & My.Application.Info.Version.ToString())
            t.WriteLine("// Settings File v1.0")
            t.WriteLine("")
            t.WriteLine(NAME_OPENLAST & ", " & state_settings.state_openlast)
            t.WriteLine(NAME_SPLASH & ", " & state_settings.state_splash)
            t.WriteLine(NAME_DEBUG_EVENTLOG & ", " & state_settings.state_debug_eventlog)
            t.WriteLine(NAME_DEBUG_EXTENDED & ", " & state_settings.state_debug_extended)
            t.WriteLine(NAME_LASTTYPE & ", " & CInt(state_settings.state_connection.state_type))
            t.WriteLine(NAME_LASTPORT & ", " & state_settings.state_connection.state_port)
            t.WriteLine(NAME_DATALOG_FOLDER & ", " & state_settings.state_datalog.state_folder)
            t.WriteLine(NAME_DATALOG_FILENAMETEMPLATE & ", " & state_settings.state_datalog.state_filename)
            t.WriteLine(NAME_DATALOG_LOGINTERVAL & ", " & state_settings.state_datalog.state_loginterval)

            t.Flush()
            t.Close()

        Catch ex As Exception
            eventlogException("cuSettingsSave", ex)
        End Try
    End Sub

#End Region

#Region "datalogging"

    ''' <summary>
    ''' The dialog is seeded from the saved log defaults and the current connection. On OK the
    ''' logger's accumulators are cleared and the counter zeroed. lastsave is set to now, so the
    ''' first row is written one interval after the start.
    ''' </summary>
    Private Sub logStart()
        Dim x As New formLogStart(state_settings.state_datalog, state_settings.state_connection)
        x.ShowDialog()
        If x.state_dialogresult = DialogResult.OK Then
            state_datalogsettings = x.state_settings_edited
            eventlogMessage("starting logging to " & state_datalogsettings.state_filepath)
            state_datalogger.resetAll()
            state_log_lastsave = Now()
            state_log_counter = 0
            state_log_active = True
            formUpdateControls()
        End If
    End Sub

    ''' <summary>
    ''' logTrySaveData opens and closes the file for each row, so stopping only clears the flag. It
    ''' does nothing when no log is running, which lets cuDisconnect call it freely.
    ''' </summary>
    Private Sub logStop()
        If state_log_active Then
            eventlogMessage("closing log file ...")
            state_log_active = False
            formUpdateControls()
        End If
    End Sub

    ''' <summary>
    ''' Each OK reading is added to the activity channel. A row is written only when a reading
    ''' arrives at least one interval after the last write; the channel is then reset. Because
    ''' tryUpdate runs before the check, the triggering reading is part of the row. With a 10 s
    ''' interval and one reading per second, each row summarises about ten readings. An interval of
    ''' 0 writes a row for every reading.
    ''' </summary>
    Private Sub logNewValue(ByVal packet As structGallavikDataPacket)
        If state_log_active Then
            state_datalogger.tryUpdate(DATALOGINDEX_ACTIVITY, packet.value_normalised.value)
            Dim s As TimeSpan = Now.Subtract(state_log_lastsave)
            If (s.TotalSeconds >= state_datalogsettings.state_loginterval) Then
                ' Set to the actual write time rather than advanced by whole intervals. A row
                ' triggered at 10.4 s therefore makes the next window start at 10.4 s, and late
                ' readings push later rows back.
                state_log_lastsave = Now   'the timestamp for the data saved to file
                state_log_counter += 1

                'save the data to disk
                logTrySaveData(packet, state_datalogger.tryGetValue(DATALOGINDEX_ACTIVITY))

                'update the status information
                Dim status As String = state_log_counter & " record(s) saved  "
                ' Appends the channel's status text before the reset below clears it.
                status &= state_datalogger.tryGetStatus(DATALOGINDEX_ACTIVITY)
                eventlogMessage(status)

                'reset and start measuring again
                state_datalogger.tryReset(DATALOGINDEX_ACTIVITY)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the header only when the file is absent. An existing file is appended to as is, so
    ''' its header is not checked against the columns written by logTrySaveData.
    ''' </summary>
    Private Sub logTryCreateNewFile()

        If Not File.Exists(state_datalogsettings.state_filepath) Then

            Try

                Dim t As StreamWriter = New StreamWriter(state_datalogsettings.state_filepath, False)

                t.WriteLine("Calibrator DataLog File")
                t.WriteLine(My.Application.Info.Title & " v" & My.Application.Info.Version.ToString())
                t.WriteLine(My.Application.Info.Copyright)
                t.WriteLine("")

                ' Column order must match the field order written in logTrySaveData.
                t.Write("date,")
                t.Write("time,")
                t.Write("calibrator,")
                t.Write("port,")
                t.Write("nuclide,")
                t.Write("units,")
                t.Write("last,")
                t.Write("mean,")
                t.Write("min,")
                t.Write("max,")
                t.Write("count")

                t.WriteLine("")
                t.Flush()
                t.Close()

            Catch ex As Exception
                eventlogException("logTryCreateNewFile", ex)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Opens the file in append mode for each row and closes it again, creating the file with a
    ''' header first if needed. The timestamp comes from the logged value's last update, not from
    ''' the time the row is written.
    ''' </summary>
    Private Sub logTrySaveData(ByVal packet As structGallavikDataPacket, ByVal dlv As structDataLogValue)
        If state_log_active Then
            Try
                logTryCreateNewFile()
                Dim t As StreamWriter = New StreamWriter(state_datalogsettings.state_filepath, True)
                ' In custom formats '/' and ':' are replaced by the current culture's date and
                ' time separators, so the separators written depend on the machine's regional
                ' settings.
                t.Write(dlv.state_lastupdate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)) 'date/time
                t.Write(",")
                t.Write(dlv.state_lastupdate.ToString("HH:mm:ss", System.Globalization.CultureInfo.CurrentCulture)) 'date/time
                t.Write(",")
                t.Write(state_settings.state_connection.strCalibratorType) 'calibrator
                t.Write(",")
                t.Write(state_settings.state_connection.state_port) 'port
                t.Write(",")
                t.Write(packet.isotope) 'nuclide
                t.Write(",")
                t.Write(packet.value_normalised.strUnits) 'units
                t.Write(",")
                t.Write(dlv.state_last) 'last
                t.Write(",")
                t.Write(dlv.getMean) 'mean
                t.Write(",")
                t.Write(dlv.state_min) 'min
                t.Write(",")
                t.Write(dlv.state_max) 'max
                t.Write(",")
                t.Write(dlv.state_count) 'count
                t.WriteLine("")
                t.Flush()
                t.Close()
            Catch ex As Exception
                eventlogException("logTrySaveData", ex)
            End Try
        End If
    End Sub

#End Region

#Region "event logging"

    ''' <summary>
    ''' The reference is taken before the tab may be removed. The removal is by position, so it
    ''' relies on the event log tab being at index 1 of tabMain.
    ''' </summary>
    Private Sub eventlogInit()
        state_tab_eventlog = Me.tabEventLog
        If state_settings.state_debug_eventlog = False Then Me.tabMain.TabPages.RemoveAt(1)
    End Sub

    ''' <summary>
    ''' When the debug event log flag is off, exceptions are dropped without any record.
    ''' </summary>
    Private Sub eventlogException(ByVal name As String, ByVal ex As Exception)
        If state_settings.state_debug_eventlog Then fieldEventLog.eventsTSafeException(name, ex)
    End Sub

    ''' <summary>
    ''' Gated by the same flag as exceptions, so messages written while the flag is off are lost,
    ''' even if the flag is later turned on.
    ''' </summary>
    Private Sub eventlogMessage(ByVal message As String)
        If state_settings.state_debug_eventlog Then fieldEventLog.eventsTSafeMessage(message)
    End Sub

#End Region

End Class
