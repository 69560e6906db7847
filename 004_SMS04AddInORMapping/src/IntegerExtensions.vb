Imports System.Runtime.CompilerServices

''' <summary>
''' Clamp for whole numbers and doubles, by the same rule as Measurement.Clamp: a min greater than max throws.
''' </summary>
Public Module IntegerExtensions
    <Extension()>
    Public Function Clamp(ByVal value As Integer, ByVal min As Integer, ByVal max As Integer) As Integer
        If min > max Then
            Throw New ArgumentOutOfRangeException("min or max", "The minimum cannot be greater than the maximum")
        End If
        Return Math.Min(Math.Max(value, min), max)
    End Function
    <Extension()>
    Public Function Clamp(ByVal value As Double, ByVal min As Double, ByVal max As Double) As Double
        If min > max Then
            Throw New ArgumentOutOfRangeException("min or max", "The minimum cannot be greater than the maximum")
        End If
        Return Math.Min(Math.Max(value, min), max)
    End Function
End Module
