''' <summary>
''' Selected calibrator type and port; reset chooses the default type on port "USB", and
''' strCalibratorType returns the enum member's name.
''' </summary>
Public Structure structCalibratorUtilitySettingsDevice

	' the type of calibator
	Public state_type As enumCalibratorType
	' the port name
	Public state_port As String

	Public Sub reset()
		state_type = enumCalibratorType.Gallavik_CRC25_Series
		state_port = "USB"
	End Sub

	Public Function strCalibratorType() As String
		Return System.Enum.GetName(GetType(enumCalibratorType), state_type)
	End Function

End Structure
