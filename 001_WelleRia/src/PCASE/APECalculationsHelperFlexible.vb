' Evaluates a flexible pavement for each traffic item and turns the routine's output into one APE
' result per item. OnFillEvaluationAnalysisStructure fills mAnalysisData once from the traffic
' pattern and the layer model. For each traffic item, OnAdjustAnalysisStructureForTrafficItem then
' overwrites the load, the passes and the CBR criteria. OnCalculateResultForOneTrafficItem passes
' that data, with the shared mPavementData, to the flexible evaluation routine. It maps the
' returned structure onto a new result and stores the per-layer rows as an XML string. Both
' structures must be filled before any item is calculated. AfterCalculation gives each layer its
' frost effective K and then runs the shared frost and controlling-layer handling.
Imports WelleRia.APELEEPShared
Imports WelleRia.PCASE.Enumerations
Imports WelleRia.pcFORTRAN

Namespace PCASE
    Friend Class APECalculationsHelperFlexible
        Inherits APECalculationsHelperFlexibleUnsurfacedShared

        ''' <summary>
        ''' Shared across the fill, adjust and calculate steps, so values written for one traffic
        ''' item remain in place until the next adjust overwrites them.
        ''' </summary>
        Private mAnalysisData As Structures.strAPEFlexibleAnalysis

        Friend Sub New(scenario As pcToolsCore.IAmAnAPE_LayerSet, pattern As pcToolsCore.ITrafficPattern,
                       vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle))
            MyBase.New(scenario, pattern, vehicles)
        End Sub

        Protected Overrides Sub OnFillEvaluationAnalysisStructure()
            mAnalysisData = New Structures.strAPEFlexibleAnalysis

            With mAnalysisData
                .EVALUATIONLOAD = TrafficPattern.engLoad
                .EVALUATIONPASSES = TrafficPattern.EquivalentPasses
                .FROSTDEPTH = CType(LayerModel, pcToolsCore.IHaveFrostData).engDefaultDepthOfFrost
                ' The wander width depends on the FDR use category, passed as its integer value,
                ' and on the FDR's traffic area, not on the traffic pattern's area.
                .WANDERWIDTH =
                RTNs.P7EMGETSTANDARDWANDERWIDTH(CType(LayerModel.FDR.SYS_FDRUseCategory,
                                                      Integer), GetTrafficAreaEnumeration(
                                                        CType(LayerModel.FDR, pcToolsCore.IHaveTrafficArea).
                                                        UID_TrafficArea))
                .PAVEMENTCONDITIONINDEX = LayerModel.FDR.PCI

                ' The evaluation routine takes its flags as integers, so each Boolean option
                ' becomes 1 or 0.
                If CType(LayerModel.FDR, pcToolsCore.IHaveEvidenceOfFrost).AnalysisShouldConsiderFrost Then
                    .CONSIDERFROST = 1
                Else
                    .CONSIDERFROST = 0
                End If

                If LayerModel.CalculateOverlays Then
                    .PERFORMOVERLAYCALC = 1
                Else
                    .PERFORMOVERLAYCALC = 0
                End If

                Dim thawStartMonth As Integer = CType(LayerModel, pcToolsCore.IHaveFrostData).ThawSeasonStartMonth
                Dim thawEndMonth As Integer = CType(LayerModel, pcToolsCore.IHaveFrostData).ThawSeasonEndMonth

                ' A nonzero month is shifted down by one, so month 3 becomes 2. Month 0 stays 0,
                ' which means inputs 0 and 1 both give 0.
                If thawStartMonth = 0 Then
                    .THAWSTART = 0
                Else
                    .THAWSTART = thawStartMonth - 1
                End If

                If thawEndMonth = 0 Then
                    .THAWEND = 0
                Else
                    .THAWEND = thawEndMonth - 1
                End If

                .PAVEMENTUSE =
                    GetPavementUseCategoryEnumeration(LayerModel.FDR.SYS_FDRUseCategory.ToString)
                .TRAFFICAREA =
                    GetTrafficAreaEnumeration(CType(LayerModel.FDR, pcToolsCore.IHaveTrafficArea).UID_TrafficArea)
            End With
        End Sub

        Protected Overrides Sub AfterCalculation()
            Dim effK As Double = 0
            ' effK is declared outside the loop and reset to 0 for each layer. If the lookup
            ' throws, the error is logged and that layer gets 0.
            For Each layer As pcToolsCore.IAmAnAPE_Layer In LayerModel.OrderedLayers
                effK = 0
                Try
                    ' The frost code is turned into its enumeration and looked up by the routine;
                    ' a thrown error leaves effK at the 0 it was reset to.
                    effK = RTNs.P7EMFASSIVALUE(GetFrostCodeEnumeration(layer.UID_FrostCode))
                Catch ex As Exception
                    Logging.LogError(Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
                End Try

                ' Any value that is not positive is stored as 0, including NaN, because NaN > 0 is
                ' false.
                If effK > 0 Then
                    layer.FrostEffectiveK = effK
                Else
                    layer.FrostEffectiveK = 0
                End If
            Next

            ' The base AfterCalculation ends by calling SaveChanges on the layer model, so
            ' FrostEffectiveK is set on every layer before that call.
            MyBase.AfterCalculation()
        End Sub


        Protected Overrides Sub OnAdjustAnalysisStructureForTrafficItem(
            trafficItem As Tuple(Of String, Double, Double))
            ' Item2 is the load and Item3 the passes; Item1 is the vehicle key. CBRCRITERIA is
            ' reset here so that the alpha setting is decided again for each item in
            ' OnCalculateResultForOneTrafficItem.
            mAnalysisData.EVALUATIONLOAD = trafficItem.Item2
            mAnalysisData.EVALUATIONPASSES = trafficItem.Item3
            mAnalysisData.CBRCRITERIA = 0
        End Sub

        ''' <summary>
        ''' The shared columns are added first, and the four pseudo-thickness columns follow them.
        ''' </summary>
        Protected Overrides Sub OnAddLayerResultColumns(layerResultsTable As DataTable)
            MyBase.OnAddLayerResultColumns(layerResultsTable)

            layerResultsTable.Columns.Add(New DataColumn("PseudoAsphaltThickness", GetType(Double)))
            layerResultsTable.Columns.Add(New DataColumn("PseudoBaseThickness", GetType(Double)))
            layerResultsTable.Columns.Add(New DataColumn("PseudoSubbaseThickness", GetType(Double)))
            layerResultsTable.Columns.Add(New DataColumn("PseudoSubgradeThickness", GetType(Double)))
        End Sub

        Protected Overrides Function OnCalculateResultForOneTrafficItem(
            trafficItem As Tuple(Of String, Double, Double)) _
            As pcToolsCore.IAmALEEP_or_APE_Result
            ' The vehicle structure is built with a Boolean that is true only when the
            ' constant-tire-contact-area option is selected.
            Dim vehicleData As Structures.strVehicleData =
                    Common.GetVehicleStructure(VehiclesDictionary(trafficItem.Item1),
                                               LayerModel.UID_VehicleCalculationOption = pcToolsCore.StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea)
            Dim resultData = New Structures.strAPEFlexibleResult

            ' This runs after the adjust step has reset CBRCRITERIA to 0, so it is 1 only when the
            ' alpha option is selected.
            If LayerModel.UID_CBRCalculationOption = pcToolsCore.StaticLibraryTypes.EMCBRCalculationOptions.UniqueIDs.
                AlphaCriteria Then mAnalysisData.CBRCRITERIA = 1

            ' Exceptions are logged and rethrown, so no result is added for a failed evaluation.
            Try
                RTNs.P7EMAPEFLEXIBLEEVALUATION(vehicleData, mPavementData, mAnalysisData,
                                               resultData)
            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
                Throw
            End Try

            ' The result item is added only after the evaluation has succeeded.
            Dim result As pcToolsCore.IAmAnAPE_Result =
                    CType(LayerModel, pcToolsCore.IAmAnAPE_LayerSet).ResultsCollection.AddNewItem("", True)
            Dim layerResultsTable = CreateLayerResultsTable()
            ' The list is indexed by position, so row i pairs the i-th ordered layer with
            ' resultData.Layers(i). This matches the order in which the pavement structure was
            ' filled.
            Dim orderedLayers As IEnumerable(Of pcToolsCore.ILayer) = LayerModel.OrderedLayers.ToList()

            For i As Integer = 0 To resultData.NUMLAYERS - 1
                Dim layer As pcToolsCore.ILayer = orderedLayers.ElementAtOrDefault(i)
                Dim layerResult = resultData.Layers(i)

                ' Each controlling flag is true only for the layer whose ID equals the controlling
                ' (or frost-controlling) ID that the routine returned.
                AddLayerResultRow(layerResultsTable, layer.UniqueID,
                                  resultData.IDCONTROLLINGLAYER = layerResult.ID,
                                  resultData.IDFROSTCONTROLLINGLAYER = layerResult.ID,
                                  layerResult.ALLOWABLELOAD,
                                  layerResult.ALLOWABLEPASSES, layerResult.MINIMUMTHICKNESS, layerResult.PSEUDOTHICKNESS,
                                  layerResult.EXTRABASE,
                                  layerResult.EXTRAASPHALT, layerResult.EQUIVALENCYFACTOR,
                                  layerResult.PSEUDOASPHALTTHICKNESS, layerResult.PSEUDOBASETHICKNESS,
                                  layerResult.PSEUDOSUBBASETHICKNESS, layerResult.PSEUDOSUBGRADETHICKNESS)
            Next

            Dim resultDset As New DataSet()
            resultDset.Tables.Add(layerResultsTable)
            ' The single-table DataSet is serialized to an XML string and stored on the result.
            Dim rXML As String = resultDset.GetXml

            result.engAGL = CheckSize(resultData.ALLOWABLEGROSSLOAD)
            result.engFrost_AGL = CheckSize(resultData.FROSTALLOWABLEGROSSLOAD)

            ' Allowable passes are rounded to whole numbers, while ACN and PCN are rounded to one
            ' decimal place.
            result.AllowablePasses = Math.Round(CheckSize(resultData.ALLOWABLEPASSES), 0)
            result.Frost_AllowablePasses = Math.Round(CheckSize(resultData.FROSTALLOWABLEPASSES), 0)

            result.LayerResultsXML = rXML
            result.ACN = Math.Round(resultData.ACN, 1)
            result.Frost_ACN = Math.Round(resultData.FROSTACN, 1)

            result.Frost_PCN = Utilities.DealWithZeroPCN(Math.Round(resultData.FROSTPCN, 1))
            result.PCN = Utilities.DealWithZeroPCN(Math.Round(resultData.PCN, 1))

            ' The ratios divide by the PCN after DealWithZeroPCN has been applied. For example, an
            ' ACN of 30 against a PCN of 60 gives 0.5.
            result.ACNPCN = result.ACN / result.PCN
            result.MissionACNPCN = CType(LayerModel, pcToolsCore.IHaveLayerSetProperties).MissionACN / result.PCN
            result.PCNString = resultData.PCNSTRING
            result.PCNString = resultData.PCNSTRING
            result.Frost_PCNString = resultData.FROSTPCNSTRING
            result.MissionACNPCN_Frost = CType(LayerModel, pcToolsCore.IHaveLayerSetProperties).MissionACN /
                                         result.Frost_PCN

            result.TotalPasses = trafficItem.Item3
            ' Frost passes are the evaluation passes times the thaw-weakened year fraction,
            ' rounded; the remaining passes count as non-frost. For example, 10,000 passes with a
            ' fraction of 0.25 give 2,500 frost passes and 7,500 normal passes.
            If CType(LayerModel.FDR, pcToolsCore.IHaveEvidenceOfFrost).AnalysisShouldConsiderFrost Then
                result.FrostEvaluationPasses = Math.Round(mAnalysisData.EVALUATIONPASSES *
                                                           Utilities.ThawWeakenedYearFraction(LayerModel), 0)
                result.EvaluationPasses = mAnalysisData.EVALUATIONPASSES - result.FrostEvaluationPasses
                result.Frost_TotalPasses = trafficItem.Item3
            Else
                ' When frost is not considered, every evaluation pass counts as non-frost and the
                ' frost totals stay at zero.
                result.FrostEvaluationPasses = 0
                result.Frost_TotalPasses = 0
                result.EvaluationPasses = mAnalysisData.EVALUATIONPASSES
            End If

            result.AnalysisLoadForPasses = resultData.ANALYSISLOADFORPASSES
            result.engAC_Overlay = resultData.ACOVERLAY
            result.engFrost_AC_Overlay = resultData.FROSTACOVERLAY

            result.PCC_Unbonded_Overlay = 0

            result.controllingID = resultData.IDCONTROLLINGLAYER

            ' A frost-controlling ID longer than 32 characters is stored as empty, while the
            ' non-frost ID is stored unchanged. The base AfterCalculation applies the same
            ' 32-character limit to both before writing them to the layer set.
            If resultData.IDFROSTCONTROLLINGLAYER.Length > 32 Then
                result.frostControllingID = ""
            Else
                result.frostControllingID = resultData.IDFROSTCONTROLLINGLAYER
            End If

            Return result
        End Function
    End Class
End Namespace
