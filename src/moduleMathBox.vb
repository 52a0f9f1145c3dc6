Imports System.Globalization
Imports System.Math

Module moduleMathBox

#Region "General Math"

	' Purpose   : test bits in a mask and return true or false
	Public Sub MathBoxByteMaskTest(ByVal flags As Byte, ByVal mask As Byte, ByRef result As Boolean)
        ' True if flags and mask share any set bit. A zero mask always gives False.
        If ((flags And mask) > 0) Then
           result = True
        Else
           result = False
        End If
	End Sub

	' Purpose   : optionally mask a value
	Public Function MathBoxByteFlagValue(ByVal flag As Boolean, ByVal value As Byte) As Byte
        If flag Then
           Return value
        Else
           Return 0
        End If
	End Function

	' Purpose   : snap a value to the min or max
	Public Function MathBoxByteSnap(ByRef value As Byte, ByVal min As Byte, ByVal max As Byte) As Byte
        ' The caller's variable is clamped in place, and the clamped value is also returned.
        If value < min Then
           value = min
        ElseIf value > max Then
           value = max
        End If
        Return value
	End Function

	' Purpose   : test bits in a mask and return true or false
	Public Sub MathBoxIntMaskTest(ByVal flags As Integer, ByVal mask As Integer, ByRef result As Boolean)
        If ((flags And mask) <> 0) Then
           result = True
        Else
           result = False
        End If
	End Sub

	' Purpose   : optionally mask a value
	Public Function MathBoxIntFlagValue(ByVal flag As Boolean, ByVal value As Integer) As Integer
        If flag Then
           Return value
        Else
           Return 0
        End If
	End Function

	' Purpose   : test in range
	Public Function MathBoxIntIsInRange(ByVal v As Integer, ByVal min As Integer, ByVal max As Integer) As Boolean
        ' Both bounds are inclusive.
        If v >= min And v <= max Then
           Return True
        Else
           Return False
        End If
	End Function

	' Purpose   : optional test and replace with default
	Public Sub MathBoxIntRangeTestDefault(ByRef value As Integer, ByVal min As Integer, ByVal max As Integer, ByVal def As Integer)
        ' An out-of-range value is replaced by def, not clamped. def itself isn't checked against
        ' the range.
        If (value < min) Or (value > max) Then
           value = def
        End If
	End Sub

	' Purpose   : snap a value to the min
	Public Sub MathBoxIntSnapUp(ByRef value As Integer, ByVal min As Integer)
        If value < min Then
           value = min
        End If
     End Sub

	' Purpose   : snap a value to the max
	Public Sub MathBoxIntSnapDn(ByRef value As Integer, ByVal max As Integer)
        If value > max Then
           value = max
        End If
	End Sub

	' Purpose   : snap a value to the min or max
	Public Function MathBoxIntSnap(ByRef value As Integer, ByVal min As Integer, ByVal max As Integer) As Integer
        If value < min Then
           value = min
        ElseIf value > max Then
           value = max
        End If
        Return value
	End Function

	' Purpose   : calculate percentage value
	Public Function MathBoxIntPercentOf(ByVal value As Integer, ByVal pc As Double) As Integer
        ' CInt rounds halves to even: 50% of 5 is 2.5, which gives 2.
        Return CInt(value * (pc / 100.0#))
	End Function

	' Purpose   : convert a value relative to a range to the value in a relative range
	Public Function MathBoxIntRatio(ByVal value As Integer, ByVal vMin As Integer, ByVal vMax As Integer, ByVal oMin As Integer, ByVal oMax As Integer) As Integer

		' These checks run first, so vRange is never zero below: when vMin = vMax, every value
		' returns here.
		If (value >= vMax) Then Return oMax
		If (value <= vMin) Then Return oMin

		Dim oRange As Integer = oMax - oMin
		Dim vRange As Integer = vMax - vMin
		Dim vDelta As Integer = value - vMin
		Dim vFactor As Double = vDelta / vRange

		' A linear map, e.g. 25 in 0..100 onto 0..1000 gives 250. If oMax is below oMin, the
		' mapping is inverted.
		Return CInt(oMin + (oRange * vFactor))

	End Function

	Public Function MathBoxSingleIsInRange(ByVal value As Single, ByVal min As Single, ByVal max As Single) As Boolean

		If (value >= min) And (value <= max) Then Return True

		Return False

	End Function

	Public Function MathBoxSingleSnap(ByRef value As Single, ByVal min As Single, ByVal max As Single) As Single

		If (value < min) Then
			value = min
		ElseIf (value > max) Then
			value = max
		End If
		Return value

	End Function

	' Purpose   : optional test and replace with default
	Public Sub MathBoxDoubleRangeTestDefault(ByRef value As Double, ByVal min As Double, ByVal max As Double, ByVal def As Double)

		' NaN fails both comparisons, so it is kept rather than replaced.
		If (value < min) Or (value > max) Then
			' replace with default
			value = def
		End If

	End Sub

	' Purpose   : snap a value to the min
	Public Sub MathBoxDoubleSnapUp(ByRef value As Double, ByVal min As Double)
		If (value < min) Then value = min
	End Sub

	' Purpose   : snap a value to the max
	Public Sub MathBoxDoubleSnapDn(ByRef value As Double, ByVal max As Double)
		If (value > max) Then value = max
	End Sub

	' Purpose   : convert a value relative to a range to the value in a relative range
	Public Function MathBoxDoubleRatio(ByVal value As Double, ByVal vMin As Double, ByVal vMax As Double, ByVal oMin As Integer, ByVal oMax As Integer) As Double

		' The output ends are Integer, but the result isn't rounded: 0.5 in 0..1 onto 0..3
		' gives 1.5.
		If (value >= vMax) Then Return oMax
		If (value <= vMin) Then Return oMin

		Dim oRange As Integer = oMax - oMin
		Dim vRange As Double = vMax - vMin
		Dim vDelta As Double = value - vMin
		Dim vFactor As Double = vDelta / vRange

		Return (oRange * vFactor) + oMin

	End Function

	' Purpose   : convert a value relative to a range to the value in a relative range
	Public Function MathBoxDoubleDoubleRatio(ByVal value As Double, ByVal vMin As Double, ByVal vMax As Double, ByVal oMin As Double, ByVal oMax As Double) As Double

		If (value >= vMax) Then Return oMax
		If (value <= vMin) Then Return oMin

		Dim oRange As Double = oMax - oMin
		Dim vRange As Double = vMax - vMin
		Dim vDelta As Double = value - vMin
		Dim vFactor As Double = vDelta / vRange

		Return (oRange * vFactor) + oMin

	End Function

	Public Function MathBoxLongDoubleRatio(ByVal value As Int64, ByVal vMin As Int64, ByVal vMax As Int64, ByVal oMin As Double, ByVal oMax As Double) As Double

		If (value >= vMax) Then Return oMax
		If (value <= vMin) Then Return oMin

		Dim oRange As Double = oMax - oMin
		Dim vRange As Int64 = vMax - vMin
		Dim vDelta As Int64 = value - vMin
		Dim vFactor As Double = vDelta / vRange

		Return (oRange * vFactor) + oMin

	End Function

	' Purpose   : calculate percentage value
	Public Function MathBoxDoublePercentOf(ByVal value As Double, ByVal pc As Double) As Double
		Return value * (pc / 100.0#)
	End Function

#End Region

#Region "Devices"

	' Purpose   : calculate and update a CRC16 from a character input
	Public Function MathBoxCRC16Char(ByVal crc16 As UInt16, ByVal c As Char) As UInt16
		Dim i As Integer
		' Asc uses the system ANSI code page, and the loop below consumes only the low 8 bits
		' of the code.
		Dim b As UInt16 = CUShort(Asc(c))
		For i = 0 To 7
			' This is the bit-reflected form of polynomial 0x8005, processed least significant
			' bit first.
			If ((crc16 Xor b) And 1) > 0 Then
				crc16 = CUShort((crc16 >> 1) Xor &HA001)
			Else
				crc16 = crc16 >> 1
			End If
			b = b >> 1
		Next i
		Return crc16
	End Function

	' Purpose   : calculate and update a CRC16 from a byte input
	Public Function MathBoxCRC16Byte(ByVal crc16 As UInt16, ByVal b As Byte) As UInt16
        ' This must stay bit-for-bit identical to MathBoxCRC16Char so that both feed the same
        ' checksum.
        Dim c As UInt16 = b
        For i As Integer = 0 To 7
           If ((crc16 Xor c) And 1) > 0 Then
              crc16 = CUShort((crc16 >> 1) Xor &HA001)
           Else
              crc16 = crc16 >> 1
           End If
           c = c >> 1
        Next
        Return crc16
     End Function

	' Purpose   :  calculate a CRC16 from a byte buffer, optionally use the offset to skip header bytes
	Public Function MathBoxCRC16ByteBuffer(ByVal buffer As Byte(), ByVal offset As Integer) As UInt16
		' Starts at 0 and skips the first offset bytes. An empty buffer, or an offset at least
		' the buffer length, gives 0.
		Dim crc16 As UInt16 = 0
		For Each b As Byte In buffer
			If offset > 0 Then
				offset -= 1
			Else
				crc16 = MathBoxCRC16Byte(crc16, b)
			End If
		Next
		Return crc16
	End Function

	' Purpose   : calculate a percent accuracy value
	Public Function MathBoxAccuracyPercent(ByVal value As Double, ByVal base As Double) As Double
        ' A zero base can't be divided by, so 100 is returned. Otherwise value 105 against base
        ' 100 gives 5, and 95 gives -5.
        Dim this_value As Double = 100.0#
        If base <> 0 Then this_value = ((value - base) / base) * 100.0#
        Return this_value
	End Function

	' Purpose   : calculate the linear regression of two points
	Public Sub MathBoxLinearRegressionDoubleMath(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByRef mult As Single, ByRef bias As Single, ByRef isok As Boolean)
		Dim xy(2) As Double
		Dim xsq(2) As Double
		Dim xp As Double
		Dim yp As Double
		Dim xyp As Double
		Dim xsqp As Double
		Dim sumxsq As Double
		Dim a0 As Double
		Dim a1 As Double
		xy(0) = x1 * y1
		xy(1) = x2 * y2
		xsq(0) = x1 * x1
		xsq(1) = x2 * x2
		xp = x1 + x2
		yp = y1 + y2
		xyp = xy(0) + xy(1)
		xsqp = xsq(0) + xsq(1)
		sumxsq = xp * xp
		' 2(x1² + x2²) - (x1 + x2)² equals (x1 - x2)², so this is zero only when both x values
		' are equal and the slope is undefined.
		a1 = (2.0# * xsqp) - sumxsq
		If (a1 <> 0.0#) Then
			' The slope reduces to (y2 - y1) / (x2 - x1), and a1 is reused for the intercept.
			' For example, (1,3) and (3,7) give mult 2 and bias 1.
			a0 = ((2.0# * xyp) - (xp * yp)) / a1
			a1 = (yp - (a0 * xp)) / 2.0#
			mult = CSng(a0)
			bias = CSng(a1)
			' A slope outside ±100 or a bias outside ±1,000,000 is rejected. Every failure
			' sets isok False and leaves the identity 1x + 0.
			If MathBoxSingleIsInRange(mult, -100.0F, +100.0F) And MathBoxSingleIsInRange(bias, -1000000.0F, +1000000.0F) Then
				isok = True
			Else
				isok = False
				mult = 1.0F
				bias = 0.0F
			End If
		Else
			isok = False
			mult = 1.0F
			bias = 0.0F
		End If
	End Sub

	' Purpose   : Parse a IEEE single precision floating point [big-endian] from hex
	Public Function MathBoxParseIEEESingle(ByVal buffer As String, ByVal offset As Integer, ByVal blanktest As String, ByRef resultvalue As Single) As Boolean
		Dim ByteArray(4) As Byte
		Try
			' blanktest is compared with exactly the 8 characters at offset; a match gives 0
			' and True. A buffer shorter than offset + 8 throws into the catch.
			If buffer.Substring(offset, 8) = blanktest Then
				' just return 0
				resultvalue = 0.0F
				Return True
			End If
			' should be exactly 8 hex digits
			ByteArray(3) = Byte.Parse(buffer.Substring(offset + 0, 2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture)
			' The first hex pair is the most significant byte. Bytes are stored in reverse so
			' that BitConverter on a little-endian machine reads them in order, e.g.
			' "3F800000" gives 1.0.
			ByteArray(2) = Byte.Parse(buffer.Substring(offset + 2, 2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture)
			ByteArray(1) = Byte.Parse(buffer.Substring(offset + 4, 2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture)
			ByteArray(0) = Byte.Parse(buffer.Substring(offset + 6, 2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture)
			resultvalue = BitConverter.ToSingle(ByteArray, 0)
			Return True
		Catch ex As Exception
			' parse problem, return 0
			resultvalue = 0.0F
			' A blank field and a failed parse both leave 0, so only the return value tells
			' them apart.
			Return False
		End Try
	End Function

	' Purpose   : calculate actual range and scale the ratio to 100% range
	Public Function MathBoxPercentageRatioInt(ByVal value1 As Integer, ByVal value2 As Integer) As Double
		Dim value As Double = 100.0#   ' if bounds are impossible return 100%
		' The shortfall of value1 as a percentage of value2: 80 of 100 gives 20. A value2 of
		' zero or below gives 100.
		If value2 > 0 Then value = (value2 - value1) / value2 * 100.0#
		Return value
	End Function

	' Purpose   : perform a running mean average calculation
	Private Sub agmCalculation(ByVal newvalue As UInt16)
		Try
			agm_wf_old = agm_wf
			agm_wf = Log10((agm_mean + 1) / 4444)
			agm_wf /= newvalue
			agm_wf /= agm_wf_old
			If Double.IsNegativeInfinity(agm_wf) Then agm_wf = 0.0#
			If Double.IsPositiveInfinity(agm_wf) Then agm_wf = 0.0#
			If Double.IsInfinity(agm_wf) Then agm_wf = 0.0#
			If Double.IsNaN(agm_wf) Then agm_wf = 0.0#
			agm_mean_old = agm_mean
			agm_mean = newvalue + (agm_mean_old * agm_wf)
			agm_mean /= (agm_wf + 1)
		Catch ex As Exception
			agm_mean = 0.0#
		End Try
	End Sub

	Private agm_mean As Double = 0.0#
	Private agm_mean_old As Double = 0.0#
	Private agm_wf As Double = 1.0#
	Private agm_wf_old As Double = 1.0#

#End Region

End Module
