''' <summary>
''' Exposes a layers collection that can be written to and read from XML.
''' </summary>
Public Interface IHaveLayersThatCanReadWriteXML
  ReadOnly Property LayersCollectionForReadWriteXML() As IReadWriteXML
End Interface
