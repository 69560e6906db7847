''' <summary>
''' Soil reaction units: 0 (Starting, PoundsPerCubicInch) and 1 (Ending).
''' </summary>
Public Enum pcSoilReactionUnits
    Starting
    PoundsPerCubicInch = Starting
    KiloPascalsPerMillimeter
    Ending = KiloPascalsPerMillimeter
End Enum
