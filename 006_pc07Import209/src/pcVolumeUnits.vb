''' <summary>
''' Legacy enumeration of units of volume in the pc07 system.
''' </summary>
Public Enum pcVolumeUnits As Integer
    ''' <summary>
    ''' Implicitly 0, so it equals CubicInch.
    ''' </summary>
    Starting

    CubicInch = 0

    CubicFoot = 1

    CubicYard = 2

    CubicMeter = 3

    CubicMillimeter = 4

    ''' <summary>
    ''' Equals CubicMillimeter, the last valid unit.
    ''' </summary>
    Ending = 4
End Enum
