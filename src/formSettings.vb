''' <summary>
''' Lets the user edit a structCalibratorUtilitySettings value held in state_result. The constructor
''' stores the passed value and fills the controls from it, and OK copies the controls back before
''' marking state_dialogresult OK. The form hides rather than closes, so callers can still read
''' state_result and state_dialogresult afterwards.
''' </summary>
Public Class formSettings

    ' dialog result
    Public state_result As structCalibratorUtilitySettings
    Public state_dialogresult As DialogResult

    ' new form
    Public Sub New(ByVal init As structCalibratorUtilitySettings)
        InitializeComponent()

        ' defaults
        state_result = init
        ' Starts as Cancel, so every exit except the OK button reports Cancel through this field.
        state_dialogresult = Windows.Forms.DialogResult.Cancel

        formPopulate()
    End Sub

    ' defaults
    Private Sub formDefaults()

        ' defaults
        state_result.reset(False)
        ' reset changes state_result itself, so the controls are refreshed from it and any edits
        ' not yet saved are discarded.
        formPopulate()
    End Sub


    ' copy settings into the form fields
    Private Sub formPopulate()

        ' copy
        Me.fieldShowSplash.Checked = state_result.state_splash
        Me.fieldOpenLast.Checked = state_result.state_openlast
        Me.fieldDebugEventLog.Checked = state_result.state_debug_eventlog
        Me.fieldDebugExtended.Checked = state_result.state_debug_extended

        ' copy
        Me.fieldFolder.Text = state_result.state_datalog.state_folder
        Me.fieldFilename.Text = state_result.state_datalog.state_filename
        Me.fieldInterval.Value = state_result.state_datalog.state_loginterval
    End Sub

    ''' <summary>
    ''' Mirrors formPopulate field for field; a setting added to only one of the two is either never
    ''' shown or never saved.
    ''' </summary>
    Private Sub formGrab()

        ' copy
        state_result.state_splash = Me.fieldShowSplash.Checked
        state_result.state_openlast = Me.fieldOpenLast.Checked
        state_result.state_debug_eventlog = Me.fieldDebugEventLog.Checked
        state_result.state_debug_extended = Me.fieldDebugExtended.Checked

        ' copy
        state_result.state_datalog.state_folder = Me.fieldFolder.Text
        state_result.state_datalog.state_filename = Me.fieldFilename.Text
        state_result.state_datalog.state_loginterval = CInt(Me.fieldInterval.Value)
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' update
        formGrab()
        state_dialogresult = Windows.Forms.DialogResult.OK
        Me.DialogResult = Windows.Forms.DialogResult.OK

        ' close
        Me.Hide()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        ' do not update
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        ' close
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Opens the browser at the current folder text, and changes the field only if the user
    ''' confirms a choice.
    ''' </summary>
    Private Sub ButtonPick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPick.Click

        ' defaults
        Me.FolderBrowserDialog1.SelectedPath = Me.fieldFolder.Text

        ' handle
        If Me.FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' get result
            Me.fieldFolder.Text = Me.FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub ButtonDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDefaults.Click
        formDefaults()
    End Sub


    ' form event
    Private Sub fieldFilename_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fieldFilename.Leave

        ' update
        Me.fieldFilename.Text = moduleFileBox.FileBoxStripInvalidChars(Me.fieldFilename.Text)
    End Sub
End Class
