''' <summary>
''' The preference names under which the user's default modulus of a layer type is kept, in MPa,
''' for LEEP layers and for design layers.
''' </summary>
Public NotInheritable Class PCASEPreferences

    Public NotInheritable Class ModulusPreferenceUIDs

        ''' <summary>
        ''' A design subgrade's default can differ for coarse and for fine or nonplastic material.
        ''' </summary>
        Public Enum LayerMaterialCategoryForSubgrade
            None
            Coarse
            FineOrNonplastic
        End Enum

        Public Shared Function LEEPModulusPreferenceID(typeID As pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs) As String
            Return "LEEPDefaultModulus_" & typeID.ToString
        End Function

        Public Shared Function DesignModulusPreferenceID(typeID As pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs, category As LayerMaterialCategoryForSubgrade) As String
            If category = LayerMaterialCategoryForSubgrade.None Then Return "DesignDefaultModulus_" & typeID.ToString
            Return "DesignDefaultModulus_" & typeID.ToString & "_" & category.ToString
        End Function

    End Class

End Class
