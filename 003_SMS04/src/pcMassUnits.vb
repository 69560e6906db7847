''' <summary>
''' Mass units numbered 0 (Starting, OunceAvoirdupois) through 6 (Ending, Milligram).
''' </summary>
Public Enum pcMassUnits
    Starting
    OunceAvoirdupois = Starting
    PoundAvoirdupois
    TonShort
    TonMetric
    Kilogram
    Gram
    Milligram
    Ending = Milligram
End Enum
