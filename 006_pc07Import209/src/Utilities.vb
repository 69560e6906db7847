Imports pcToolsCore.StaticLibraryTypes

''' <summary>
''' Helpers of the import: unique IDs and null-free rows as in the rest of the add-in, and the
''' current material for an old layer's material.
''' </summary>
Friend Module Utilities

    Friend Function MakeUniqueID() As String
        Return SMS04AddIn.ORMapping.Utilities.MakeUniqueID
    End Function

    Friend Sub PreventNulls(ByVal R As DataRow)
        SMS04AddIn.ORMapping.Utilities.PreventNulls(R)
    End Sub

    ''' <summary>
    ''' The old material IDs are the library's UIDs, as the design import's plain copy of
    ''' MaterialTypeId shows. NewMaterialType is the material's description, as a layer stores it;
    ''' an ID the library lacks gives the Unknown material.
    ''' </summary>
    Friend Sub MaterialTypeGet(ByVal OldMaterialType As String, ByVal LayerDescription As String, ByVal MaterialTypeID As String, ByRef NewMaterialType As String, ByRef NewMaterialTypeUID As String)
        Dim Material As IMaterialType = MaterialTypes.ItemByUID(MaterialTypeID)
        If Material Is Nothing Then Material = MaterialTypes.ItemByTypeID(MaterialTypes.TypeIDs.UNKNOWN)
        NewMaterialType = Material.Description
        NewMaterialTypeUID = Material.UniqueID
    End Sub
End Module
