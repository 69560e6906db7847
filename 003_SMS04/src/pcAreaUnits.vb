''' <summary>
''' Area units numbered 0 (Starting, Acre) through 7 (Ending, SquareMillimeter).
''' </summary>
Public Enum pcAreaUnits
    Starting
    Acre = Starting
    SquareFoot
    SquareInch
    SquareYard
    SquareMile
    SquareKilometer
    SquareMeter
    SquareMillimeter
    Ending = SquareMillimeter
End Enum
