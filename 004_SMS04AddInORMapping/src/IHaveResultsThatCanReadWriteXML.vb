''' <summary>
''' Adds a results collection that can read and write XML, alongside the layers collection.
''' </summary>
Public Interface IHaveResultsThatCanReadWriteXML
    Inherits IHaveLayersThatCanReadWriteXML
    ReadOnly Property ResultsCollectionForReadWriteXML() As IReadWriteXML
End Interface
