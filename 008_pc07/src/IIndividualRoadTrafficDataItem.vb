''' <summary>
''' One road traffic entry; the road item needs only the base traffic item's vehicle, load and passes.
''' </summary>
Public Interface IIndividualRoadTrafficDataItem : Inherits ITrafficDataItem

End Interface 'IIndividualRoadTrafficDataItem
