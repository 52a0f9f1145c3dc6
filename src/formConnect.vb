Public Class formConnect

    ' dialog result
    Public state_result As structCalibratorUtilitySettingsDevice
    Public state_dialogresult As DialogResult

    ' new form
    Public Sub New(ByVal connection As structCalibratorUtilitySettingsDevice)
        InitializeComponent()

        ' defaults: closing the dialog any way but OK leaves the connection as it was
        state_result = connection
        state_dialogresult = Windows.Forms.DialogResult.Cancel

        ' Listed in enumCalibratorType order, so the index is the type. Selecting one fills the
        ' ports.
        fieldType.Items.Add(New classComboBoxItem(enumCalibratorType.Gallavik_CRC15_Series, "Gallavik CRC-15 Series"))
        fieldType.Items.Add(New classComboBoxItem(enumCalibratorType.Gallavik_CRC25_Series, "Gallavik CRC-25 Series"))
        fieldType.Items.Add(New classComboBoxItem(enumCalibratorType.Gallavik_CRC55_Series, "Gallavik CRC-55 Series"))
        fieldType.SelectedIndex = connection.state_type
    End Sub

    ''' <summary>
    ''' The CRC-15 talks over a COM port, named "COMn" as classCalibrator15Series.TryChangePort
    ''' reads it; the CRC-25 and CRC-55 over USB. The saved port stays selected where it is listed.
    ''' </summary>
    Private Sub fieldType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fieldType.SelectedIndexChanged
        fieldPort.Items.Clear()
        If fieldType.SelectedIndex = enumCalibratorType.Gallavik_CRC15_Series Then
            For i As Integer = 1 To 16
                fieldPort.Items.Add("COM" & i)
            Next
        Else
            fieldPort.Items.Add("USB")
        End If
        fieldPort.SelectedItem = state_result.state_port
        If fieldPort.SelectedIndex < 0 Then fieldPort.SelectedIndex = 0
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        state_result.state_type = CType(fieldType.SelectedItem, classComboBoxItem).state_id
        state_result.state_port = fieldPort.Text
        state_dialogresult = Windows.Forms.DialogResult.OK
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
