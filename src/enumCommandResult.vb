''' <summary>
''' Three command outcomes, where zero means success and nonzero values are failures.
''' </summary>
Public Enum enumCommandResult
    Success = 0
    Timeout = 1
    FailedToOpenPort = 2
End Enum
