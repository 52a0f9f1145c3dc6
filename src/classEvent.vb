''' <summary>
''' Records one event from a structEventLogArgs, copying its type, uid, eid and message and stamping
''' the local time at construction.
''' </summary>
Public Class classEvent
    Public state_datestamp As Date
    Public state_type As enumEventLogType
    Public state_uid As Integer
    Public state_eventid As Integer
    Public state_message As String
    Public Sub New(ByVal ela As structEventLogArgs)
        state_datestamp = Now
        state_message = ela.message
        state_type = ela.type
        state_uid = ela.uid
        state_eventid = ela.eid
    End Sub
End Class
