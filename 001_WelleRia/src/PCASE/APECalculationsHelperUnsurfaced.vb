' Evaluates unsurfaced or mat pavements for each traffic item, using the shared pavement
' structure. The routine is chosen by the type of the first layer. Frost is always turned off, and
' the thaw season is fixed at months 0 through 11. On airfields, evaluation passes are capped at
' 10,000; a flag records that the cap was applied so that AfterCalculation can add one information
' message after all items. ACN and PCN values are not produced, so those result fields are set to
' zero or "N/A".
Imports WelleRia.APELEEPShared
Imports WelleRia.PCASE.Enumerations
Imports WelleRia.pcFORTRAN


Namespace PCASE
    Friend Class APECalculationsHelperUnsurfaced
        Inherits APECalculationsHelperFlexibleUnsurfacedShared

        ''' <summary>
        ''' Load and passes are overwritten for each traffic item, and the passes may then be capped
        ''' during the calculation.
        ''' </summary>
        Private mAnalysisData As Structures.strAPEUnsurfacedMATAnalysis
        ''' <summary>
        ''' Set when any traffic item has its passes capped; nothing in this class clears it
        ''' afterwards.
        ''' </summary>
        Private mReducedPassLevels As Boolean = False

        Friend Sub New(scenario As pcToolsCore.IAmAnAPE_LayerSet, pattern As pcToolsCore.ITrafficPattern, vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle))
            MyBase.New(scenario, pattern, vehicles)
        End Sub

        ''' <summary>
        ''' Only the load and the passes change per item; every other field keeps the value set in
        ''' OnFillEvaluationAnalysisStructure.
        ''' </summary>
        Protected Overrides Sub OnAdjustAnalysisStructureForTrafficItem(trafficItem As Tuple(Of String, Double, Double))
            With mAnalysisData
                .EVALUATIONLOAD = trafficItem.Item2
                .EVALUATIONPASSES = trafficItem.Item3
            End With
        End Sub

        Protected Overrides Sub OnFillEvaluationAnalysisStructure()
            mAnalysisData = New Structures.strAPEUnsurfacedMATAnalysis

            With mAnalysisData
                .EVALUATIONLOAD = TrafficPattern.engLoad
                .EVALUATIONPASSES = TrafficPattern.EquivalentPasses
                .FROSTDEPTH = CType(LayerModel, pcToolsCore.IHaveFrostData).engDefaultDepthOfFrost
                ' Unlike the flexible helper, this takes the traffic area from the traffic pattern
                ' rather than from the FDR.
                .WANDERWIDTH = pcFORTRAN.RTNs.P7EMGETSTANDARDWANDERWIDTH(CType(LayerModel.FDR.SYS_FDRUseCategory, Integer),
                                                                         GetTrafficAreaEnumeration(TrafficPattern.UID_TPTrafficArea))
                ' Frost is never considered here. Months 0 to 11 span the whole year in the same
                ' zero-based form that the flexible helper gets by subtracting one.
                .CONSIDERFROST = 0
                .THAWSTART = 0
                .THAWEND = 11
                .PAVEMENTUSE = GetPavementUseCategoryEnumeration(LayerModel.FDR.SYS_FDRUseCategory.ToString)
            End With
        End Sub

        Protected Overrides Sub AfterCalculation()
            ' The message is added after the base processing, which ends with SaveChanges.
            MyBase.AfterCalculation()

            If mReducedPassLevels Then
                With DirectCast(LayerModel, pcToolsCore.IHaveLayerSetProperties)
                    .CalculationResultInformationMessage_Add _
                        ("Information",
                         "For unsurfaced/Mat airfields, PCASE 7 restricts the total passes of vehicles to 10,000 passes when calculating pavement thickness.  This is to reflect that such airfields are typically not used for long periods, or if they are will require maintenance after 10,000 passes.")
                End With
            End If
        End Sub

        Protected Overrides Function OnCalculateResultForOneTrafficItem(trafficItem As Tuple(Of String, Double, Double)) As pcToolsCore.IAmALEEP_or_APE_Result
            'reduce total pass level - based on PCASE 4 implementation
            If CType(LayerModel, pcToolsCore.IHaveAnFDR).FDR.SYS_FDRUseCategory =
                pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield And
                mAnalysisData.EVALUATIONPASSES > 10000 Then
                ' Applies only to airfields. E.g. 25,000 passes become
                ' 10,000, while 8,000 stays unchanged.
                mAnalysisData.EVALUATIONPASSES = 10000
                ' The cap applies to each traffic item on its own, because the adjust step sets
                ' the passes again just before this check.
                mReducedPassLevels = True
            End If

            Dim vehicleData As Structures.strVehicleData = Common.GetVehicleStructure(VehiclesDictionary(trafficItem.Item1), LayerModel.UID_VehicleCalculationOption = pcToolsCore.StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea)
            Dim resultData = New Structures.strAPEUnsurfacedMATResult

            Try
                ' A top layer of type 6 selects the unsurfaced routine; any other type selects the
                ' mat routine.
                If mPavementData.Layers(0).LAYERTYPE = 6 Then
                    RTNs.P7EMAPEUNSURFACEDEVALUATION(vehicleData, mPavementData, mAnalysisData, resultData)
                Else
                    RTNs.P7EMAPEMATEVALUATION(vehicleData, mPavementData, mAnalysisData, resultData)
                End If
            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
                Throw
            End Try

            ' The result item is added only after the evaluation has succeeded.
            Dim result As pcToolsCore.IAmAnAPE_Result =
            CType(LayerModel, pcToolsCore.IAmAnAPE_LayerSet).ResultsCollection.AddNewItem("", True)
            result.engAGL = CheckSize(resultData.ALLOWABLEGROSSLOAD)
            result.engFrost_AGL = CheckSize(resultData.FROSTALLOWABLEGROSSLOAD)
            result.AllowablePasses = Math.Round(CheckSize(resultData.ALLOWABLEPASSES), 0)
            result.Frost_AllowablePasses = Math.Round(CheckSize(resultData.FROSTALLOWABLEPASSES), 0)
            ' These evaluations produce no ACN, PCN or overlay values, so those fields are set to
            ' zero or "N/A".
            result.ACN = 0
            result.Frost_ACN = 0
            result.PCN = 0
            result.Frost_PCN = 0
            result.ACNPCN = 0
            result.MissionACNPCN = 0
            result.PCNString = "N/A"
            result.Frost_PCNString = "N/A"
            result.MissionACNPCN_Frost = 0
            result.TotalPasses = trafficItem.Item3
            result.Frost_TotalPasses = 0
            ' This value is replaced further down by the analysis passes, which may have been
            ' capped.
            result.EvaluationPasses = resultData.ANALYSISPASSES
            result.FrostEvaluationPasses = resultData.FROSTANALYSISPASSES
            result.AnalysisLoadForPasses = 0
            result.AC_Overlay = 0
            result.Frost_AC_Overlay = 0
            result.PCC_Unbonded_Overlay = 0

            Dim layerResultsTable = CreateLayerResultsTable()
            Dim orderedLayers As IEnumerable(Of pcToolsCore.ILayer) = LayerModel.OrderedLayers.ToList()
            For i As Integer = 0 To resultData.NUMLAYERS - 1
                Dim layerResult = resultData.Layers(i)
                Dim layer As pcToolsCore.ILayer = orderedLayers(i)

                ' No controlling flags, extra asphalt or pseudo thicknesses are produced here.
                ' Those fields are filled with False, 0 and NaN to keep the shared column order.
                AddLayerResultRow(layerResultsTable, layer.UniqueID, False, False, layerResult.ALLOWABLELOAD, layerResult.ALLOWABLEPASSES, layerResult.MINIMUMTHICKNESS, layerResult.PSEUDOTHICKNESS, layerResult.EXTRABASE, 0, layerResult.EQUIVALENCYFACTOR, Double.NaN, Double.NaN, Double.NaN, Double.NaN)

            Next

            Dim resultDset As New DataSet()
            resultDset.Tables.Add(layerResultsTable)
            Dim rXML As String = resultDset.GetXml

            ' Stores the passes actually used, which may be capped. For example, an airfield item
            ' of 25,000 passes stores 10,000 here, while TotalPasses keeps 25,000.
            result.EvaluationPasses = mAnalysisData.EVALUATIONPASSES
            result.FrostEvaluationPasses = resultData.FROSTANALYSISPASSES
            result.LayerResultsXML = rXML
            ' Stored without a length check; the base AfterCalculation clears an ID longer than 32
            ' characters only when it writes the ID to the layer set.
            result.controllingID = resultData.CONTROLLINGLAYERID

            Return result
        End Function
    End Class
End Namespace
