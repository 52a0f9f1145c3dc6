''' <summary>
''' Three graph colour schemes; Custom is zero, the default for unset variables.
''' </summary>
Public Enum enumGraphColourScheme
    Custom = 0
    Military = 1
    CoolBlue = 2
End Enum
