''' <summary>
''' Shared constants: the frequency codes FileBoxBuildDatestamp switches on, seconds per period, and
''' date/time format strings.
''' </summary>
Module moduleGlobal

	' datestamp frequencies
	Public Const FREQ_HOUR As Integer = 0
	Public Const FREQ_12HOUR As Integer = 1
	Public Const FREQ_DAY As Integer = 2
	Public Const FREQ_MONTH As Integer = 3

	' seconds per period
	Public Const SECS_MIN As Integer = 60
	Public Const SECS_HOUR As Integer = 3600
	Public Const SECS_DAY As Integer = 86400
	''' <summary>
	''' This is 365.25 days × 86400 seconds.
	''' </summary>
	Public Const SECS_YEAR As Integer = 31557600

	' date and time formats
	Public Const DATEFORMAT_DT As String = "dd/MM/yyyy HH:mm:ss"
	Public Const DATEFORMAT_DTZ As String = "dd/MM/yyyy HH:mm:ss zz"
	Public Const DATEFORMAT_D As String = "dd/MM/yyyy"
	Public Const DATEFORMAT_T As String = "HH:mm:ss"

End Module
