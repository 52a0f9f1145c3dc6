''' <summary>
''' Pairs an integer id with a name; ToString returns only the name for display.
''' </summary>
Public Class classComboBoxItem
    Public state_id As Integer
    Public state_name As String
    Public Sub New(ByVal id As Integer, ByVal name As String)
        state_id = id
        state_name = name
    End Sub
    Public Overrides Function ToString() As String
        Return state_name
    End Function
End Class
