''' <summary>
''' Converts doubles between metric and English for one kind of measurement, and names each system's
''' base unit through a generic enum.
''' </summary>
Public Interface IConvertUnits(Of MeasurementEnumType)
    Function ConvertToMetric(value As Double) As Double
    Function ConvertToEnglish(value As Double) As Double
    Function Convert(sourceUnit As MeasurementEnumType, destUnit As MeasurementEnumType, value As Double) As Double
    ReadOnly Property BaseMetricUnit() As MeasurementEnumType
    ReadOnly Property BaseEnglishUnit() As MeasurementEnumType

End Interface
