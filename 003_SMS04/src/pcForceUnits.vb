''' <summary>
''' Force units numbered 0 (Starting, KilogramForce) through 6 (Ending, MilliNewton).
''' </summary>
Public Enum pcForceUnits
    Starting
    KilogramForce = Starting
    kips
    PoundForce
    MegaNewton
    KiloNewton
    Newton
    MilliNewton
    Ending = MilliNewton
End Enum
