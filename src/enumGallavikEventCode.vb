''' <summary>
''' Four event codes numbered zero to three, starting with a new reading.
''' </summary>
Public Enum enumGallavikEventCode
    NewReading = 0
    ThreadComplete = 1
    PollProblem = 2
    UnableToEstablishConnection = 3
End Enum
