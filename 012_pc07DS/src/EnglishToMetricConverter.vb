Imports SMS04

''' <summary>
''' The converter that the FWD file readers are given: each English reading goes to its metric
''' unit through the shared unit converters.
''' </summary>
Public Class EnglishToMetricConverter
    Implements NDT_FWD_Readers.IConvertEnglishToMetric

    ''' <summary>
    ''' Each conversion passes the source unit, the target unit and the value, in that order, to the
    ''' matching converter in Main.Measurements. This one uses the temperature converter.
    ''' </summary>
    Public Function Fahrenheit2Celsius(Fahrenheit As Double) As Double Implements NDT_FWD_Readers.IConvertEnglishToMetric.Fahrenheit2Celsius
        Return Main.Measurements.Temperature.Convert(pcTemperatureUnits.Fahrenheit, pcTemperatureUnits.Celsius, Fahrenheit)
    End Function

    ''' <summary>
    ''' Deflection readings in mils go through the length converter, the same one Inch2Millimeter
    ''' uses.
    ''' </summary>
    Public Function Mil2Micrometer(MIL As Double) As Double Implements NDT_FWD_Readers.IConvertEnglishToMetric.Mil2Micrometer
        Return Main.Measurements.Length.Convert(pcLengthUnits.Mil, pcLengthUnits.Micrometer, MIL)
    End Function

    ''' <summary>
    ''' Both pressure methods end in kilopascals through the pressure converter and differ only in
    ''' the source unit, here per square foot.
    ''' </summary>
    Public Function PoundForcePerSquareFoot2KiloPascal(PoundForcePerSquareFoot As Double) As Double Implements NDT_FWD_Readers.IConvertEnglishToMetric.PoundForcePerSquareFoot2KiloPascal
        Return Main.Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareFoot, pcPressureUnits.KiloPascal, PoundForcePerSquareFoot)
    End Function

    Public Function PoundForcePerSquareInch2KiloPascal(PoundForcePerSquareInch As Double) As Double Implements NDT_FWD_Readers.IConvertEnglishToMetric.PoundForcePerSquareInch2KiloPascal
        ' This is the per-square-inch counterpart of the conversion above.
        Return Main.Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.KiloPascal, PoundForcePerSquareInch)
    End Function

    Public Function PoundForce2KiloNewton(Load As Double) As Double Implements NDT_FWD_Readers.IConvertEnglishToMetric.PoundForce2KiloNewton
        ' Load readings go from pound-force to kilonewtons through the force converter.
        Return Main.Measurements.Force.Convert(pcForceUnits.PoundForce, pcForceUnits.KiloNewton, Load)
    End Function

    Public Function Inch2Millimeter(Inch As Double) As Double Implements NDT_FWD_Readers.IConvertEnglishToMetric.Inch2Millimeter
        ' Inches become millimetres through the length converter, with only the units differing
        ' from Mil2Micrometer.
        Return Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, Inch)
    End Function
End Class
