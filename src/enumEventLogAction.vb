''' <summary>
''' Five event log actions numbered zero to four, sequential rather than bit flags.
''' </summary>
Public Enum enumEventLogAction
    AddException = 0
    AddEvent = 1
    ClearEvents = 2
    InspectorHighlight = 3
    InspectorNormal = 4
End Enum
