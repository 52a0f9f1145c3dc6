' collection of general definitions, not about one class
''' <summary>
''' Ordered in SI steps of 1000 with unitary at 8, so the exponent is (value - 8) x 3: nano (5)
''' gives 10^-9. The default 0 is yocto.
''' </summary>
Public Enum enumUnitPrefix
    yocto
    zepto
    atto
    femto
    pico
    nano
    micro
    milli
    unitary
    kilo
    mega
    giga
    tera
    peta
    exa
    zetta
    yotta
End Enum
''' <summary>
''' OK is 0, so an unset status reads as OK.
''' </summary>
Public Enum enumValueStatus
    OK
    Overrange
    UnknownUnit
    Reset
End Enum
Public Structure structCommandDefinition
    Dim ip_command As String
    ' text specifying command
    Dim ip_bytes_expected As Integer
    ' bytes expected to be returned by Keithley
    Dim ip_bytewritedelay As Integer    ' milliseconds
    ' by default it goes really, really fast...
    Dim ip_bytereadtimeout As Integer
    ' in milliseconds...
    Dim ip_attempts As Integer           ' numbers of attempts before recording time out...
    Dim op_bytes_received As Integer
    ''' <summary>
    ''' Copying the structure shares this array between the copies.
    ''' </summary>
    Dim op_response() As Byte
    Dim op_lastresult As enumCommandResult
    Dim op_duration_overall As TimeSpan
    ' duration of execution of all attempts at baud rate
    Dim op_duration_charmax As TimeSpan
    ' time which full charlength was reported to take
    Dim op_duration_charmin As TimeSpan
    ' derived port from results above
End Structure
