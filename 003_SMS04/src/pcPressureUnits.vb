''' <summary>
''' Pressure units numbered 0 (Starting, PoundForcePerSquareFoot) through 7 (Ending,
''' KiloPoundForcePerSquareInch), so loops cover all eight.
''' </summary>
Public Enum pcPressureUnits
    Starting
    PoundForcePerSquareFoot = Starting
    PoundForcePerSquareInch
    MegaPascal
    KiloPascal
    Pascal
    MilliPascal
    KiloPoundForcePerSquareFoot
    KiloPoundForcePerSquareInch
    Ending = KiloPoundForcePerSquareInch
End Enum
