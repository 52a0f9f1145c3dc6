Imports System.IO
Imports System.Text

Public Class formLogStart
    'state vars: passed in or out
    Public state_dialogresult As DialogResult                       'what button did the user push


    Public state_settings_original As structCalibratorUtilitySettingsDataLog           'passed in via constructor
    Public state_settings_edited As structCalibratorUtilitySettingsDataLog               'whast the user editted
    Private state_connection As structCalibratorUtilitySettingsDevice                   'passed in via constructor


    'construct
    Public Sub New(ByVal settings As structCalibratorUtilitySettingsDataLog, ByVal connection As structCalibratorUtilitySettingsDevice)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        state_connection = connection

        state_settings_original = settings

        state_settings_edited = settings
    End Sub


    Private Sub formLogStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormPopulate()
    End Sub


    'build up the default filename
    Private Function BuildDatalogFilename() As String
        ' The template comes from the settings, not the text box, so Build discards hand edits
        ' until Accept overwrites state_filename with the built name.
        Dim tmp As Text.StringBuilder = New Text.StringBuilder(state_settings_edited.state_filename)
        ' Gives 8 digits for the date and 4 for the 24-hour time, e.g. "{date}_{time}" becomes 8
        ' digits, an underscore and 4 digits.
        Dim str_date As String = System.DateTime.Now.ToString("yyyyMMdd", System.Globalization.CultureInfo.CurrentCulture)
        Dim str_time As String = System.DateTime.Now.ToString("HHmm", System.Globalization.CultureInfo.CurrentCulture)
        tmp.Replace("{date}", str_date)
        tmp.Replace("{time}", str_time)
        tmp.Replace("{caltype}", state_connection.strCalibratorType())
        tmp.Replace("{port}", state_connection.state_port)
        tmp.Replace("{notes}", "")
        ' {notes} becomes empty, so Trim drops any spaces it leaves at either end.
        Return Trim(tmp.ToString())
    End Function

    'populate the form contents
    Private Sub FormPopulate()
        Field_Folder.Text = state_settings_edited.state_folder
        Field_Filename.Text = BuildDatalogFilename()

        'interval
        Field_Interval.Minimum = 1              'log rate is always at least 1 second
        ' SECS_HOUR is 3600 seconds, so the longest interval is one hour.
        Field_Interval.Maximum = SECS_HOUR      'log rate is typically available during short-time not long-term data logging
        ' Value must be set after Minimum and Maximum. NumericUpDown throws if Value falls outside
        ' the current range, and the default Maximum of 100 would reject a stored interval such as
        ' 600.
        Field_Interval.Value = state_settings_edited.state_loginterval

    End Sub

    'grab the contents and put into settings
    Private Sub FormGrab()
        state_settings_edited.state_folder = Field_Folder.Text
        state_settings_edited.state_filename = Field_Filename.Text
        state_settings_edited.state_loginterval = Convert.ToInt32(Field_Interval.Value)            'be lazy user entry is wacky
    End Sub

    'validate the stuff from the form
    Private Function FormValidate() As Boolean
        state_settings_edited.state_folder = FileBoxFolderTestDefault(Field_Folder.Text, state_settings_original.state_folder, True)
        Field_Folder.Text = state_settings_edited.state_folder

        state_settings_edited.state_filename = Field_Filename.Text
        ' e.g. folder C:\Logs and name run1 give C:\Logs\run1.csv.
        state_settings_edited.state_filepath = state_settings_edited.state_folder & "\" & state_settings_edited.state_filename & ".csv"

        state_settings_edited.state_loginterval = Convert.ToInt32(Field_Interval.Value)           'be lazy with user entry

        ' Always True, so Accept always hides the form.
        Return True                                                                             'form was validated and is ready for use
    End Function

    'cancel
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        state_dialogresult = Windows.Forms.DialogResult.Cancel
        ' Hide keeps the form alive so the caller can still read state_dialogresult and
        ' state_settings_edited.
        Me.Hide()
    End Sub

    'accept
    Private Sub Button_Accept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Accept.Click
        FormGrab()
        If FormValidate() Then
            state_dialogresult = Windows.Forms.DialogResult.OK
            ' DialogResult ends ShowDialog and enables the main form again; under Mono, Hide alone
            ' leaves the main form disabled.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        End If
    End Sub


    'Build a new filename
    Private Sub Button_Build_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Build.Click
        Field_Filename.Text = BuildDatalogFilename()
    End Sub

    'browse for a folder
    Private Sub Button_PickFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_PickFolder.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Field_Folder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    'Pick the file directory and strip out filename
    Private Function FileTryPick(ByRef filepath As String, ByVal path As String, ByVal filter As String) As Boolean
        OpenFileDialog1.Title = "Select File"
        OpenFileDialog1.InitialDirectory = path
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = filter
        If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            filepath = OpenFileDialog1.FileName
            Return True
        Else
            Return False
        End If
    End Function

    'browse for a sample log file and then get folder from that
    Private Sub Button_PickFilename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_PickFilename.Click
        Dim filepath As String = ""
        If FileTryPick(filepath, state_settings_original.state_folder, "Data Log File (*.csv)|*.csv|All Files (*.*)|*.*") Then
            Field_Folder.Text = System.IO.Path.GetDirectoryName(filepath)
            ' The extension is dropped because FormValidate always appends ".csv".
            Field_Filename.Text = System.IO.Path.GetFileNameWithoutExtension(filepath)
        End If
    End Sub


    'user editted the filename, double-check it's allowed
    Private Sub Field_Filename_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Field_Filename.Leave
        ' This handles Leave, so stripping runs once focus moves rather than on every keystroke.
        Field_Filename.Text = FileBoxStripInvalidChars(Field_Filename.Text)
    End Sub

    'give a fresh start with the folder
    Private Sub Button_Default_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Default.Click
        ' Restores the folder passed to the constructor.
        Field_Folder.Text = state_settings_original.state_folder
    End Sub
End Class
