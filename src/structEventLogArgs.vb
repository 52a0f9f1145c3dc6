''' <summary>
''' Carries an event's type, uid, eid and message as one value; classEvent copies these fields and
''' adds the timestamp.
''' </summary>
Public Structure structEventLogArgs
    Public type As enumEventLogType
    Public uid As Integer
    Public eid As Integer
    Public message As String
    Public Sub New(ByVal _type As enumEventLogType, ByVal _uid As Integer, ByVal _eid As Integer, ByVal _message As String)
        message = _message
        uid = _uid
        eid = _eid
        type = _type
    End Sub
End Structure
