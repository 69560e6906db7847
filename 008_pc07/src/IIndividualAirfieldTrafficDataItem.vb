''' <summary>
''' An airfield traffic entry: the base item plus uLoad_CD and Passes_D.
''' </summary>
Public Interface IIndividualAirfieldTrafficDataItem : Inherits ITrafficDataItem
    Property uLoad_CD As Double
    Property Passes_D As Double

End Interface 'IIndividualAirfieldTrafficDataItem
