' Helpers for folders, file names, launching programs and the Windows Forms open and save dialogs.
' FileBoxFolderTest checks a folder path and may create the folder just to prove it can exist. The
' Default and Composite variants build on it, adding a fallback path, token substitution through
' StringBoxTryReplace, and removal of trailing backslashes. FileBoxBuildDatestamp turns a
' moduleGlobal frequency constant into a date stamp, and FileBoxBuildDatestampFilename adds a
' prefix, postfix and extension around it. The dialog helpers return the chosen path, or Nothing
' when the user cancels.
Imports System.Diagnostics
Imports System.Globalization
Imports System.Text
Imports System.IO
Imports System.Windows.Forms

Module moduleFileBox

	' common file filter extentions
	Public Const FILEFILTER_ALL As String = "All Files (*.*)|*.*"
	''' <summary>
	''' Each filter is pairs of display text and pattern separated by pipes; the dialog selects the
	''' first pair by default, and "All Files" lets the user widen it.
	''' </summary>
	Public Const FILEFILTER_SETTINGSFILE As String = "Settings File (*.set)|*.set|All Files (*.*)|*.*"
	Public Const FILEFILTER_TEXTFILE As String = "Text File (*.txt)|*.txt|All Files (*.*)|*.*"
	Public Const FILEFILTER_DATABASE As String = "Database File (*.txt)|*.txt|All Files (*.*)|*.*"
	Public Const FILEFILTER_SYSLOG As String = "System Log File (*.log)|*.log|All Files (*.*)|*.*"
	Public Const FILEFILTER_DATALOG As String = "Data Log File (*.csv)|*.csv|All Files (*.*)|*.*"
	Public Const FILEFILTER_CSV As String = "CSV File (*.csv)|*.csv|All Files (*.*)|*.*"


	' Purpose   : test that the folder exists
	Public Function FileBoxFolderTest(ByVal folder As String, ByVal [create] As Boolean) As Boolean
		' A folder that already exists returns True at once, whatever create is.
		If Directory.Exists(folder) Then Return True
		Try
			' CreateDirectory also creates any missing parent folders.
			Directory.CreateDirectory(folder)
			If Directory.Exists(folder) Then
				If create = False Then
					' With create False the folder was made only to prove the path works, so it is
					' removed again and True is still returned.
					Directory.Delete(folder)
				End If
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			' Any exception, such as an invalid path or denied access, counts as failure.
			Return False
		End Try
	End Function

	' a default folder and a last resort default should be provided
	Public Function FileBoxFolderTestDefault(ByVal folder As String, ByVal def As String, ByVal [create] As Boolean) As String
		' The result of testing def is not checked, so def is returned whether or not it could be
		' created.
		If Not FileBoxFolderTest(folder, [create]) Then
			folder = def
			Call FileBoxFolderTest(folder, [create])
		End If
		' TrimEnd removes the trailing backslashes only, so a share's leading "\\" stays.
		If folder.EndsWith("\") Then folder = folder.TrimEnd("\".ToCharArray)
		Return folder
	End Function

	''' <summary>
	''' Replaces each tokens(i) with replacements(i), so replacements needs at least as many entries
	''' as tokens, then returns the folder if it passes FileBoxFolderTest, otherwise Nothing.
	''' </summary>
	Private Function FileBoxBuildCompositeFolder(ByVal folder As String, ByVal tokens As String(), ByVal replacements As String(), ByVal [create] As Boolean) As String
		For i As Integer = 0 To tokens.Length - 1
			' StringBoxTryReplace swallows replace errors (for example an empty token) and returns
			' the text unchanged.
			folder = StringBoxTryReplace(folder, tokens(i), replacements(i))
		Next
		If FileBoxFolderTest(folder, [create]) Then
			Return folder
		Else
			Return Nothing
		End If

	End Function

	' build a composite folder, otherwise use the default
	Public Function FileBoxBuildCompositeFolderDefault(ByVal folder As String, ByVal def As String, ByVal tokens As String(), ByVal replacements As String(), ByVal [create] As Boolean) As String

		Dim s_folder As String = FileBoxBuildCompositeFolder(folder, tokens, replacements, [create])
		' def gets the same token replacement. If it also fails, Nothing is returned.
		If s_folder Is Nothing Then s_folder = FileBoxBuildCompositeFolder(def, tokens, replacements, [create])
		' Trailing backslashes are trimmed only on success, e.g. "logs\\" becomes "logs".
		If s_folder IsNot Nothing AndAlso s_folder.EndsWith("\") Then
			s_folder = s_folder.TrimEnd("\".ToCharArray)
		End If
		Return s_folder
	End Function

	''' <summary>
	''' Returns the last three characters in lower case, with no dot check, and only for names
	''' longer than four characters: "Report.CSV" gives "csv", "b.cs" gives "".
	''' </summary>
	Public Function FileBoxGetExtention(ByVal filename As String) As String

		' get the file extention
		Dim extention As String = ""
		If filename.Length > 4 Then
			extention = filename.Substring(filename.Length - 3).ToLower(CultureInfo.CurrentCulture)
		End If
		Return extention

	End Function

	' build the datestamp according to the requested frequency
	Public Function FileBoxBuildDatestamp(ByVal frequency As Integer) As String

		' which frequency?
		Select Case frequency
           Case moduleGlobal.FREQ_HOUR
              ' The minutes are always "00", so every call within the same hour gives the same
              ' stamp, e.g. 14:37 gives "-1400".
              Return System.DateTime.Now.ToString("yyyyMMdd-HH", CultureInfo.CurrentCulture) & "00"  ' YYYYMMDD-HH00
           Case moduleGlobal.FREQ_12HOUR
              ' "t" is the first character of the current culture's AM/PM designator, so English
              ' cultures end the stamp in "AM" or "PM".
              Return System.DateTime.Now.ToString("yyyyMMdd-t", CultureInfo.CurrentCulture) & "M"    ' YYYYMMDD-tM
           Case moduleGlobal.FREQ_DAY
              Return System.DateTime.Now.ToString("yyyyMMdd", CultureInfo.CurrentCulture)            ' YYYYMMDD
           ' FREQ_MONTH and any unknown value fall through to a monthly stamp.
           Case Else
              Return System.DateTime.Now.ToString("yyyyMM", CultureInfo.CurrentCulture)              ' YYYYMM
		End Select

	End Function

	' build a filename including datestamp and extention
	Public Function FileBoxBuildDatestampFilename(ByVal prefix As String, ByVal postfix As String, ByVal frequency As Integer, ByVal extention As String) As String

		' start the name
		Dim s_name As String = prefix

		' build the datestamp
		s_name &= FileBoxBuildDatestamp(frequency)
		' and the postfix
		If postfix <> "" Then s_name &= " " & postfix

			' add the extender
		s_name &= extention

		' The name is prefix, stamp, an optional space and postfix, then extention exactly as
		' given, so the caller must include the dot: "log", "", FREQ_DAY, ".csv" gives
		' "logYYYYMMDD.csv".
		Return s_name

	End Function

	' try launch an external program/file
	Public Function FileTryLaunchApplication(ByVal app_filename As String, ByVal arguments As String, ByVal style As ProcessWindowStyle) As Boolean

		' Launches only when arguments names an existing file or is Nothing; an empty string fails
		' File.Exists and returns False.
		If File.Exists(arguments) Or arguments Is Nothing Then

			' launch the viewer app
			Try
				Dim proc As New Process
				Dim psi As New ProcessStartInfo
				psi.WindowStyle = style
				psi.FileName = app_filename
				If arguments IsNot Nothing Then
					' Quoting keeps a path with spaces together as one argument.
					psi.Arguments = """" & arguments & """"
				Else
					psi.Arguments = ""
				End If
				proc.StartInfo = psi
				proc.Start()
				' Dispose releases only this Process object; the started program keeps running.
				proc.Dispose()
				Return True
			Catch ex As Exception

			End Try

		End If
		' Reached on a start failure, such as a missing executable, and when the argument file is
		' absent.
		Return False

	End Function

	' Purpose   : remove invalid filename chars
	Public Function FileBoxStripInvalidChars(ByVal source As String) As String

		Dim s_filename As New StringBuilder(source)
		' The invalid set includes path separators and ':', so "a/b:c" becomes "abc".
		For Each char_ As Char In Path.GetInvalidFileNameChars()
			s_filename.Replace(char_, "")
		Next
		Return s_filename.ToString

	End Function

	Public Function FileBoxTryLoad(ByVal initialdirectory As String, ByVal defaultext As String, ByVal filter As String) As String

		Using OpenFileDialog As New OpenFileDialog()
			OpenFileDialog.Title = "Open File..."
			OpenFileDialog.Multiselect = False
			OpenFileDialog.InitialDirectory = initialdirectory
			' With AddExtension, DefaultExt is appended when the user types a name without an
			' extension.
			OpenFileDialog.AddExtension = True
			OpenFileDialog.DefaultExt = defaultext
			OpenFileDialog.Filter = filter
			OpenFileDialog.CheckPathExists = True
			' RestoreDirectory puts the process's current directory back after the dialog closes,
			' so relative paths used elsewhere are not affected.
			OpenFileDialog.RestoreDirectory = True
			If OpenFileDialog.ShowDialog() = DialogResult.OK Then
				Return OpenFileDialog.FileName
			End If
		End Using
		Return Nothing

	End Function

	Public Function FileBoxTrySave(ByVal initialdirectory As String, ByVal defaultext As String, ByVal filter As String) As String

		Dim SaveFileDialog As New SaveFileDialog()
		'Define our dialog box title and other various properties
		SaveFileDialog.Title = "Save As..."
		SaveFileDialog.InitialDirectory = initialdirectory
		SaveFileDialog.AddExtension = True
		SaveFileDialog.DefaultExt = defaultext
		SaveFileDialog.Filter = filter
		SaveFileDialog.CheckPathExists = True
		SaveFileDialog.CreatePrompt = False
		' The user is asked before an existing file is replaced but not before a new one is
		' created.
		SaveFileDialog.OverwritePrompt = True
		SaveFileDialog.RestoreDirectory = True
		If SaveFileDialog.ShowDialog() = DialogResult.OK Then
			Return SaveFileDialog.FileName
		End If
		Return Nothing

	End Function

End Module
