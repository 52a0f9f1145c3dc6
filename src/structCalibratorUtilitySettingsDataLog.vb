''' <summary>
''' Data-log settings; reset restores the default file name and interval, puts the folder under the
''' application's startup path and clears filepath.
''' </summary>
Public Structure structCalibratorUtilitySettingsDataLog

	Public Const DEFAULT_FILENAME As String = "datalog {date}-{time} {caltype} on {port}"
	Public Const DEFAULT_INTERVAL As Integer = 1

	Public state_folder As String
	Public state_filename As String
	Public state_loginterval As Integer
	Public state_filepath As String

	Public Sub reset()
        state_folder = Application.StartupPath & "\datalog"
		state_filename = DEFAULT_FILENAME
		state_loginterval = DEFAULT_INTERVAL
		state_filepath = ""
	End Sub

End Structure
