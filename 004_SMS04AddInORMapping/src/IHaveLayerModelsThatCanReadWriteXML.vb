''' <summary>
''' Exposes a layer-model collection that can be written to and read from XML.
''' </summary>
Public Interface IHaveLayerModelsThatCanReadWriteXML
  ReadOnly Property LayerModelsCollection() As IReadWriteXML
End Interface
