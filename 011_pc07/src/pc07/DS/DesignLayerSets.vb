Namespace pc07.DS
''' <summary>
''' Concrete Layerset Collection Class for items OF DesignLayerSet
''' </summary>
Public Class DesignLayerSets
    Inherits ORMappingLight.Layersets(Of DesignLayerSet, pcToolsCore.IDesignLayerset, pcToolsCore.IDesign)
    ''' <summary>
    ''' Owner and data adapter pass straight to the base collection, unchanged.
    ''' </summary>
    Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
        MyBase.New(Owner, DataAdapter)
    End Sub
End Class
End Namespace
