''' <summary>
''' One entry of a mixed airfield pattern: a traffic item with its equivalent passes.
''' </summary>
Public Interface IMixedAirfieldTrafficDataItem : Inherits ITrafficDataItem, IMixedTrafficDataItem

End Interface 'IMixedAirfieldTrafficDataItem
