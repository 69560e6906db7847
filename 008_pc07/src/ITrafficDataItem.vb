''' <summary>
''' The vehicle UID, load and passes that road, airfield and mixed items inherit.
''' </summary>
Public Interface ITrafficDataItem
    Property UID_Vehicle As String
    Property uLoad As Double
    Property Passes As Double

End Interface 'ITrafficDataItem
