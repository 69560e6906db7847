Imports pc07.ORMappingLight
Imports SMS04AddIn.ORMapping
Imports SMS04

Namespace DS
''' <summary>
''' Container for the DCP Layer Model (set of layers) done on a DCP Test Evaluation object
''' (DCP Test Evaluation is owned by the Deep Strength Test Pit)
''' </summary>
Public Class DCPLayerSets
  Inherits Layersets(Of DCP_LayerSet, IAmADCPLayerSet, IAmADCPTestEvaluation)

  Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity,
          DataAdapter As IUpdateData)
    MyBase.New(Owner, DataAdapter)
  End Sub

  ''' <summary>
  ''' Base import handling runs first, and the success entry is logged only if it returns without
  ''' throwing.
  ''' </summary>
  Protected Overrides Sub XMLReadOnNewItemImported(newItem As IAmADCPLayerSet, resultCollection As ICollectXMLReadResults)
    MyBase.XMLReadOnNewItemImported(newItem, resultCollection)
    resultCollection.AddResult("DCP Layer Model",
      String.Format("Name {0}", newItem.Name), "Successfully imported")
  End Sub

End Class
End Namespace
