''' <summary>
''' One road traffic entry; the road item needs only the base traffic item's vehicle, load and passes.
''' </summary>
Public Interface CymeFenIndividualRoadTrafficDataItem : Inherits CymeFenTrafficDataItem

End Interface 'CymeFenIndividualRoadTrafficDataItem
