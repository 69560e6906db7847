''' <summary>
''' Temperature units numbered 0 (Starting, Celsius) through 5 (Ending, MilliKelvin).
''' </summary>
Public Enum pcTemperatureUnits
    Starting
    Celsius = Starting
    Centigrade
    Fahrenheit
    KiloKelvin
    Kelvin
    MilliKelvin
    Ending = MilliKelvin
End Enum
