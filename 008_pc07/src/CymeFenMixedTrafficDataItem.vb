''' <summary>
''' Holds EquivalentPasses only. It does not inherit CymeFenTrafficDataItem.
''' </summary>
Public Interface CymeFenMixedTrafficDataItem
    Property EquivalentPasses As Double

End Interface 'CymeFenMixedTrafficDataItem
