Imports System.Text

Module moduleStringBox

	' Purpose   : fix a string to a max length of n before the EOL character
	Public Function StringBoxWordWrap(ByVal prefix As String, ByVal prefixline As String, ByVal inputtext As String, ByVal postfix As String, ByVal minlinelen As Integer) As String

		Dim linescount As Integer = 0
		Dim i As Integer
		Dim outputtext As String = ""
		Dim linetext As String
		' Nothing or empty input returns an empty string, without prefix or postfix.
		If Not (inputtext Is Nothing) Then
			If inputtext <> "" Then
				' initialize loop variables
				Dim str As String = inputtext
				' pre-allocate the string
				Dim strblddr As New System.Text.StringBuilder("", inputtext.Length + 30)
				' prefix is written once; every later line gets prefixline after its newline;
				' postfix closes the text.
				strblddr.Append(prefix)
				' loop until all characters extracted
				Do While str <> ""
					' extract the first n characters
					i = minlinelen
					' A line takes at least minlinelen characters, then runs to the next space
					' and past the spaces after it, so spaces end a line. Example: "aaa bbb
					' ccc" with 2 gives "aaa " first.
					If (i) < str.Length Then
						' find the nearest space
						Do While (i < str.Length) AndAlso (str(i) <> " ")
							i += 1
						Loop
						' remove leading spaces
						Do While (i < str.Length) AndAlso (str(i) = " ")
							i += 1
						Loop
						' extract the substring
						linetext = str.Substring(0, i)
						' remove from the string
						str = str.Substring(i, str.Length - i)
					Else
						linetext = str
						str = ""
					End If
					' add the EOL inbetween text
					If linescount > 0 Then strblddr.Append(prefixline)
					' add the substring to our output result
					strblddr.Append(linetext)
					' next line
					If str <> "" Then strblddr.Append(ControlChars.NewLine)
					' increment linescount
					linescount += 1
				Loop
				strblddr.Append(postfix)
				outputtext = strblddr.ToString
			End If
		End If
		Return outputtext

	End Function

	Public Function StringBoxFontStyle(ByVal stylebits As UInt16) As String

		Dim s_style As String = ""
		' Bits are tested against the System.Drawing FontStyle flags. Regular (0) adds
		' nothing, and each name found carries a trailing space.
		If (stylebits And FontStyle.Bold) > 0 Then s_style &= "Bold "
		If (stylebits And FontStyle.Italic) > 0 Then s_style &= "Italic "
		If (stylebits And FontStyle.Strikeout) > 0 Then s_style &= "Strikeout "
		If (stylebits And FontStyle.Underline) > 0 Then s_style &= "Underline "
		Return s_style

	End Function

	Public Function StringBoxFontDescription(ByVal point As Integer, ByVal name As String, ByVal style As UInt16) As String
		' For example, 10, "Sans", Bold gives "10pt Sans Bold ", keeping the style's trailing
		' space.
		Return CStr(point) & "pt " & name & " " & StringBoxFontStyle(style)
	End Function

	' Purpose   : truncate or pad out a value string to a min length (augment with spaces if necessary)
	Public Function StringBoxStringClipPad(ByVal s As String, ByVal n As Integer) As String

		' An over-long string is cut to n, with "..." in the last three places when n > 3,
		' e.g. "abcdefgh" with 6 gives "abc...". A shorter string is padded with spaces to n.
		If s.Length > n Then

			If n > 3 Then Return s.Substring(0, n - 3) & "..."
			Return s.Substring(0, n)

		Else

			Return s.PadRight(n)

		End If
	End Function

	' Purpose   : pad out a value string to a min length (augment with spaces if necessary)
	Public Function StringBoxStringPad(ByVal s As String, ByVal min As Integer, ByVal n As Integer) As String

		' check the right length, and extend if necessary
		If n < min Then n = min
		' n is raised to min first. A longer string is returned whole, never cut.
		If s.Length > n Then Return s

		Return s.PadRight(n)

	End Function

	' Purpose   : replace text in a string
	Public Function StringBoxTryReplace(ByVal source As String, ByVal cut As String, ByVal paste As String) As String

		' A null source becomes an empty string. A null or empty cut makes Replace throw, and
		' the catch then returns the text unchanged.
		Dim s_text As New StringBuilder(source)
		Try
			s_text.Replace(cut, paste)
		Catch ex As Exception

		End Try
		Return s_text.ToString

	End Function

	' Purpose   : get a field from a string array
	Public Function StringBoxGetField(ByVal fields As String(), ByVal fieldno As Integer) As String

		' fieldno must not be negative; an index past the end returns an empty string.
		If fieldno < fields.Length Then Return fields(fieldno)

		Return ""

	End Function

End Module
