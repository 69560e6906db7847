' Specializes the generic Layers base for design layers, with IDesignLayer and IDesignLayerset as
' its companion types.
Imports pc07.ORMappingLight
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports pcToolsCore

Namespace pc07.DS
Public Class DesignLayers
    Inherits Layers(Of DesignLayer, IDesignLayer, IDesignLayerset)
    
    Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
	' Hands the caller's owner and data adapter to the base unchanged, with the fixed name
	' "LayerNumber" as third argument.
	MyBase.New(Owner, DataAdapter, "LayerNumber")
    End Sub
End Class
End Namespace
