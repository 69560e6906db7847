' Holds the pavement-layer input and the layer-result columns that the flexible and the
' unsurfaced/mat evaluations have in common. OnFillEvaluationPavementStructure copies each ordered
' layer into mPavementData by position, and the subclasses pass that structure to their evaluation
' routines. OnAddLayerResultColumns extends the base columns with the shared per-layer result
' columns.
Imports WelleRia.APELEEPShared
Imports WelleRia.PCASE.Enumerations
Imports WelleRia.pcFORTRAN
Imports SMS04.ApplicationAddIns

Namespace PCASE
    Friend MustInherit Class APECalculationsHelperFlexibleUnsurfacedShared
        Inherits APECalculationHelperBase

        ''' <summary>
        ''' Written by OnFillEvaluationPavementStructure and read by the subclasses when they call
        ''' the evaluation routines.
        ''' </summary>
        Protected mPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement

        Friend Sub New(scenario As pcToolsCore.IAmAnAPE_LayerSet, pattern As pcToolsCore.ITrafficPattern,
                       vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle))
            MyBase.New(scenario, pattern, vehicles)
        End Sub

        Protected Overrides Sub OnFillEvaluationPavementStructure()
            Dim layerIndex As Integer = 0
            mPavementData = New Structures.strAPEFlexibleUnsurfacedMATPavement(1)

            With mPavementData
                For Each layer As pcToolsCore.IAmAnAPE_Layer In LayerModel.OrderedLayers
                    ' Layer i of the structure is the i-th ordered layer. The subclasses rely on
                    ' this order when they pair Layers(i) of the result with the model's layers.
                    .Layers(layerIndex) = New Structures.strAPEFlexibleUnsurfacedMATLayer With {
                        .THICKNESS = layer.engThickness,
                        .CBR = layer.CBR,
                        .DryWeight = layer.engDryWeight,
                        .MOISTURECONTENT = layer.MoistureContent,
                        .LAYERTYPE = CInt(layer.LayerTypeID),
                        .MATERIALTYPE = CInt(layer.MaterialTypeID),
                        .FROSTCODE = GetFrostCodeEnumeration(layer.UID_FrostCode),
                        .ID = layer.UniqueID}
                    layerIndex += 1
                Next

                ' Equals the count of layers copied; for example, four layers fill indices 0 to 3
                ' and set NUMLAYERS to 4.
                .NUMLAYERS = layerIndex
            End With
        End Sub

        Protected Overrides Sub OnAddLayerResultColumns(layerResultsTable As DataTable)
            MyBase.OnAddLayerResultColumns(layerResultsTable)

            ' These columns are added after the base columns; subclasses may append their own
            ' columns after them.
            layerResultsTable.Columns.Add(New DataColumn("AGL", GetType(Double)))
            layerResultsTable.Columns.Add(New DataColumn("Passes", GetType(Double)))
            layerResultsTable.Columns.Add(New DataColumn("MinThickness", GetType(Double)))
            layerResultsTable.Columns.Add(New DataColumn("PseudoThickness", GetType(Double)))
            layerResultsTable.Columns.Add(New DataColumn("ExtraBase", GetType(Double)))
            layerResultsTable.Columns.Add(New DataColumn("ExtraAsphault", GetType(Double)))
            layerResultsTable.Columns.Add(New DataColumn("EquivalencyFactor", GetType(Double)))
        End Sub
    End Class
End Namespace
