''' <summary>
''' Holds EquivalentPasses only. It does not inherit ITrafficDataItem.
''' </summary>
Public Interface IMixedTrafficDataItem
    Property EquivalentPasses As Double

End Interface 'IMixedTrafficDataItem
