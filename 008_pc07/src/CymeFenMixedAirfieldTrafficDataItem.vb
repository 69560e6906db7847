''' <summary>
''' One entry of a mixed airfield pattern: a traffic item with its equivalent passes.
''' </summary>
Public Interface CymeFenMixedAirfieldTrafficDataItem : Inherits CymeFenTrafficDataItem, CymeFenMixedTrafficDataItem

End Interface 'CymeFenMixedAirfieldTrafficDataItem
