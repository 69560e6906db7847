''' <summary>
''' Volume units numbered 0 (Starting, CubicInch) through 4 (Ending, CubicMillimeter).
''' </summary>
Public Enum pcVolumeUnits
    Starting
    CubicInch = Starting
    CubicFoot
    CubicYard
    CubicMeter
    CubicMillimeter
    Ending = CubicMillimeter
End Enum
