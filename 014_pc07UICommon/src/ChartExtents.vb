''' <summary>
''' Value type holding the minimum and maximum X and Y bounds.
''' </summary>
Public Structure ChartExtents
    Public XMin As Double
    Public XMax As Double
    Public YMin As Double
    Public YMax As Double
End Structure
