''' <summary>
''' Picks one of two data fields: zero for value, one for datestamp.
''' </summary>
Public Enum enumDataValueField
    Value = 0
    Datestamp = 1
End Enum
