Public Structure structCalibratorUtilitySettings

	' the currently set device
     Public state_connection As structCalibratorUtilitySettingsDevice

     ' datalog settings
	Public state_datalog As structCalibratorUtilitySettingsDataLog

	' show splash screen at startup
	Public state_splash As Boolean
	' splash screen display time
	Public state_splashtime As Integer
	' open last file at startup
	Public state_openlast As Boolean

	' flag to log serial connection debug information
	Public state_debug_eventlog As Boolean
	' flag to log extended information
	Public state_debug_extended As Boolean

     ''' <summary>
     ''' With full False, the connection and splash time keep their values. The debug, startup and
     ''' data-log settings are always reset.
     ''' </summary>
     Public Sub reset(ByVal full As Boolean)
		If full Then
			Me.state_connection.reset()
			state_splashtime = 3000
		End If
		state_debug_eventlog = False
		state_debug_extended = False
		state_openlast = True
		state_splash = True
		state_datalog.reset()
     End Sub

End Structure
