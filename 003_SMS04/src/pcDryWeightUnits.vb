''' <summary>
''' Dry weight units numbered 0 (Starting, OuncesPerCubicInch) through 5 (Ending,
''' KilogramsPerCubicMeter).
''' </summary>
Public Enum pcDryWeightUnits
    Starting
    OuncesPerCubicInch = Starting
    PoundsPerCubicFoot
    PoundsPerCubicInch
    PoundsPerCubicYard
    ShortTonsPerCubicYard
    KilogramsPerCubicMeter
    Ending = KilogramsPerCubicMeter
End Enum
