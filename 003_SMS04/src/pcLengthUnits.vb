''' <summary>
''' Length units numbered 0 (Starting, Foot) through 8 (Ending, Micrometer).
''' </summary>
Public Enum pcLengthUnits
    Starting
    Foot = Starting
    Inch
    Mil
    MileStatute
    Yard
    Kilometer
    Meter
    Millimeter
    Micrometer
    Ending = Micrometer
End Enum
