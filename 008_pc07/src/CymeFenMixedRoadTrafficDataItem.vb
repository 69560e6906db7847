''' <summary>
''' One entry of a mixed road pattern: a traffic item with its equivalent passes.
''' </summary>
Public Interface CymeFenMixedRoadTrafficDataItem : Inherits CymeFenTrafficDataItem, CymeFenMixedTrafficDataItem

End Interface 'CymeFenMixedRoadTrafficDataItem
