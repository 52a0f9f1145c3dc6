''' <summary>
''' Four log severities; brackets allow the names Error and Exception as members.
''' </summary>
Public Enum enumEventLogType
    Message = 0
    Warning = 1
    [Error] = 2
    [Exception] = 3
End Enum
