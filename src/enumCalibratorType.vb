''' <summary>
''' Three calibrator series with explicit values zero through two, in declared order.
''' </summary>
Public Enum enumCalibratorType
    Gallavik_CRC15_Series = 0
    Gallavik_CRC25_Series = 1
    Gallavik_CRC55_Series = 2
End Enum
