''' <summary>
''' One entry of a mixed road pattern: a traffic item with its equivalent passes.
''' </summary>
Public Interface IMixedRoadTrafficDataItem : Inherits ITrafficDataItem, IMixedTrafficDataItem

End Interface 'IMixedRoadTrafficDataItem
