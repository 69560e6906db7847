' Abstract generic base for evaluation layers, keeping the base construction hooks and adding a
' helper that fills a layer's material and physical defaults from a layer type row.
Imports pcToolsCore

Namespace ORMappingLight
Public MustInherit Class EvaluationLayer(Of OwnerType As ILayerSet)
    Inherits Layer(Of OwnerType)


#Region "Construction Support"
    Protected Overrides Sub SetDefaultValues(ByVal seasonset As ISeasonSet, ByVal ErrorLoggingKey As Object)
        MyBase.SetDefaultValues(seasonset, ErrorLoggingKey)
    End Sub

    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()
    End Sub

#End Region

#Region "New Code but for the old Layers"
    Protected Sub Set_UID_LayerType_LEEP_APE(ByVal UID_LayerType As String)
        ' The With block evaluates LayerTypeRow once for the given key, and all five properties
        ' are read from that same row.
        With Me.LayerTypeRow(UID_LayerType)
            ' Material type is set first because dry weight and moisture defaults below are looked
            ' up by it.
            UID_MaterialType = .UID_DefaultMaterialType
            PoissonsRatio = .DefPoissonsRatio
            Bond = .DefBond
            DryWeight = .DefDryWeight(UID_MaterialType)
            MoistureContent = .DefPercentMoistureContent(UID_MaterialType)
        End With
    End Sub

#End Region

End Class
End Namespace
