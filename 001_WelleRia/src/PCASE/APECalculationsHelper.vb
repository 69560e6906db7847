' Turns an APE layer set and a traffic pattern into inputs for a native rigid-pavement evaluation,
' runs that evaluation for each traffic item, and writes allowable loads, passes, ACN/PCN,
' overlays and layer rows back into the layer set's results. The rigid helper keeps a pavement
' structure and an analysis structure as fields. The fill methods build them, the adjust method
' rewrites load and passes for each traffic item, and AfterCalculation derives frost and effective
' k values for the layers. APE.Calculation clears old results, picks the flexible, rigid or
' unsurfaced helper, and calls BeforeCalculation, ExecuteCalculation and AfterCalculation in that
' order. CalculateCBRsLowVolume is separate: it sends layer thicknesses and types to a native
' low-volume flexible routine and copies positive CBRs back.
Imports pcToolsCore
Imports SMS04AddIn

Namespace PCASE
  Friend Class APECalucationsHelperRigid
    Inherits APECalculationHelperBase

    ''' <summary>
    ''' Built by OnFillEvaluationPavementStructure and shared by AfterCalculation and each per-item
    ''' evaluation. Layers sit in OrderedLayers order, and NUMLAYERS gives how many are filled.
    ''' </summary>
    Private mPavementData As Structures.strAPERigidPavement
    ''' <summary>
    ''' Built by OnFillEvaluationAnalysisStructure. Only EVALUATIONLOAD and EVALUATIONPASSES are
    ''' rewritten per traffic item, so every other field carries over from item to item.
    ''' </summary>
    Private mAnalysisData As Structures.strAPERigidAnalysis

    Friend Sub New(scenario As IAmAnAPE_LayerSet, pattern As ITrafficPattern, vehicles As IDictionary(Of String, ORMapping.IVehicle))
      MyBase.New(scenario, pattern, vehicles)
    End Sub

    Protected Overrides Sub OnFillEvaluationPavementStructure()

      Dim layerCounter As Integer

      layerCounter = 0
      ' Layers are filled by position in OrderedLayers order. Each layer's UniqueID is stored as
      ' ID so that AfterCalculation can match the structure entries back to the layer objects.
      mPavementData = New Structures.strAPERigidPavement(1)

      With mPavementData
        For Each layer As IAmAnAPE_Layer In LayerModel.OrderedLayers
          .Layers(layerCounter) = New Structures.strAPERigidLayer() With {
            .THICKNESS = layer.engThickness,
            .FLEXURALSTRENGTH = layer.engFlexStrength,
            .MODULUS = layer.engModulus,
            .POISSONRATIO = layer.PoissonsRatio}

          ' A KValue of -1 is sent as 0. Any other value is sent in its engineering form,
          ' engKValue.
          If (layer.KValue = -1) Then
            .Layers(layerCounter).KVALUE = 0
          Else
            .Layers(layerCounter).KVALUE = layer.engKValue
          End If


          ' A NaN CBR is detected by its string form and sent as 0, so the native routine never
          ' receives NaN here.
          If (layer.CBR.ToString = "NaN") Then
            .Layers(layerCounter).CBR = 0
          Else
            .Layers(layerCounter).CBR = layer.CBR
          End If
          .Layers(layerCounter).DryWeight = layer.engDryWeight

          .Layers(layerCounter).MOISTURECONTENT = layer.MoistureContent
          .Layers(layerCounter).LAYERTYPE = layer.LayerTypeID
          .Layers(layerCounter).MATERIALTYPE = layer.MaterialTypeID
          .Layers(layerCounter).FROSTCODE = Enumerations.GetFrostCodeEnumeration(layer.UID_FrostCode)
          .Layers(layerCounter).ID = layer.UniqueID
          layerCounter += 1
        Next
        ' NUMLAYERS is the count of filled entries, e.g. three ordered layers give indexes 0 to 2
        ' and NUMLAYERS 3.
        .NUMLAYERS = layerCounter
      End With
    End Sub

    Protected Overrides Sub OnFillEvaluationAnalysisStructure()
      mAnalysisData = New Structures.strAPERigidAnalysis()

      With mAnalysisData
        ' These are starting values from the traffic pattern.
        ' OnAdjustAnalysisStructureForTrafficItem overwrites both for each traffic item.
        .EVALUATIONLOAD = TrafficPattern.engLoad
        .EVALUATIONPASSES = TrafficPattern.EquivalentPasses
        .FROSTDEPTH = LayerModel.engDefaultDepthOfFrost
        ' The native routine derives the wander width from the use category and the traffic-area
        ' enumeration.
        .WANDERWIDTH = pcFORTRAN.RTNs.P7EMGETSTANDARDWANDERWIDTH(LayerModel.FDR.SYS_FDRUseCategory, Enumerations.GetTrafficAreaEnumeration(LayerModel.FDR.UID_TrafficArea))
        .PAVEMENTCONDITIONINDEX = LayerModel.FDR.PCI
        .PERCENTLOADTRANSFER = LayerModel.LoadTransfer
        .PERCENTLOADDISTRESS = LayerModel.FDR.LoadDistress
        .CB = CType(LayerModel.FDR, IHaveSCICrCb).Cb
        .CR = CType(LayerModel.FDR, IHaveSCICrCb).Cr

        .MODULUSNEWOVERLAY = LayerModel.engPCCOVModulus
        ' The overlay's Poisson's ratio comes from the layer with the lowest RelativeLayerNumber.
        .POISSONRATIONEWOVERLAY = LayerModel.OrderedLayers.OrderBy(Function(g) g.RelativeLayerNumber).ElementAtOrDefault(0).PoissonsRatio
        .FLEXURALSTRENGTHNEWOVERLAY = LayerModel.engPCCOVFlexStrength

        ' Boolean options are passed to the native structure as the integers 1 or 0.
        If LayerModel.FDR.AnalysisShouldConsiderFrost Then
          .CONSIDERFROST = 1
        Else
          .CONSIDERFROST = 0
        End If

        If LayerModel.CalculateOverlays Then
          .PERFORMOVERLAYCALC = 1
        Else
          .PERFORMOVERLAYCALC = 0
        End If

        ' Thaw months are shifted down by one, e.g. a start month of 3 is sent as 2.
        .THAWSTART = LayerModel.ThawSeasonStartMonth - 1
        .THAWEND = LayerModel.ThawSeasonEndMonth - 1

        .PAVEMENTUSE = LayerModel.FDR.SYS_FDRUseCategory
        .TRAFFICAREA = Enumerations.GetTrafficAreaEnumeration(LayerModel.FDR.UID_TrafficArea)
        .PCCFAILURECRITERIA = Enumerations.GetRigidCriteriaEnumeration(LayerModel.UID_RigidCriteria)
      End With
    End Sub

    Protected Overrides Sub AfterCalculation()
      Dim engEffectiveK As Double
      Dim engEffectiveThickness As Double

      MyBase.AfterCalculation()

      ' The native routine gets the pavement structure to compute effective k values. A failure is
      ' logged and not rethrown, so the loops below still run.
      Try
        pcFORTRAN.RTNs.P7EMPAVEMENTLAYEREFFECTIVEKS(mPavementData)
      Catch ex As Exception
        Logging.LogError(System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
      End Try

      engEffectiveK = 0
      engEffectiveThickness = 0

      ' engEffectiveThickness grows only after a layer is looked up, so each layer's frost k uses
      ' the PCC and aggregate thickness above it. The top layer sees 0. If P7EMFAIRVALUE throws,
      ' engEffectiveK is set to 0 for that layer.
      For Each layer As IAmAnAPE_Layer In LayerModel.OrderedLayers
        Try
          engEffectiveK = pcFORTRAN.RTNs.P7EMFAIRVALUE(Enumerations.GetFrostCodeEnumeration(layer.UID_FrostCode), engEffectiveThickness)
        Catch ex As Exception
          Logging.LogError(System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
          engEffectiveK = 0
        End Try

        ' Only a positive k is kept. Zero and negative results store 0.0.
        If engEffectiveK > 0 Then
          layer.engFrostEffectiveK = engEffectiveK
        Else
          layer.engFrostEffectiveK = 0.0
        End If

        ' Only PCC and BASCA material layers add to the depth that is used for the layers below.
        If layer.MaterialTypeID = StaticLibraryTypes.MaterialTypes.TypeIDs.PCC Or layer.MaterialTypeID = StaticLibraryTypes.MaterialTypes.TypeIDs.BASCA Then
          engEffectiveThickness += layer.engThickness
        End If
      Next

      ' Copies each entry's KVALUE, as it stands after the native call, onto the layer with the
      ' same UniqueID as engEffectiveK. A layer with no matching entry keeps its old value.
      For index As Integer = 0 To mPavementData.NUMLAYERS - 1
        With mPavementData.Layers(index)
          For Each layer As IAmAnAPE_Layer In LayerModel.OrderedLayers
            If layer.UniqueID = .ID Then
              layer.engEffectiveK = .KVALUE
              Exit For
            End If
          Next
        End With
      Next

    End Sub

    ''' <summary>
    ''' Item2 is the traffic item's load and Item3 its passes. Item1 is the vehicle key used when
    ''' its result is calculated.
    ''' </summary>
    Protected Overrides Sub OnAdjustAnalysisStructureForTrafficItem(trafficItem As Tuple(Of String, Double, Double))
      With mAnalysisData
        .EVALUATIONLOAD = trafficItem.Item2
        .EVALUATIONPASSES = trafficItem.Item3
      End With
    End Sub

    Protected Overrides Function OnCalculateResultForOneTrafficItem(trafficItem As Tuple(Of String, Double, Double)) As IAmALEEP_or_APE_Result
      Dim aircraftVehicle As Structures.strVehicleData
      ' The vehicle is looked up by Item1 and converted with a flag that tells whether the
      ' constant tire contact area option is chosen.
      aircraftVehicle = Common.GetVehicleStructure(VehiclesDictionary(trafficItem.Item1), LayerModel.UID_VehicleCalculationOption = StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea)
      Dim dataAPE As Structures.strAPERigidResult = New Structures.strAPERigidResult()

      ' If the native evaluation fails, the error is logged and passed on to the caller.
      ' No result item is added.
      Try
        pcFORTRAN.RTNs.P7EMAPERIGIDEVALUATION(aircraftVehicle, mPavementData, mAnalysisData, dataAPE)
      Catch ex As Exception
        Logging.LogError(System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        Throw
      End Try

      Dim rtResult As IAmAnAPE_Result
      ' A new result item is added to the layer set's collection for each evaluated traffic item.
      rtResult = CType(LayerModel, IAmAnAPE_LayerSet).ResultsCollection.AddNewItem("", True)
      With rtResult
        ' Allowable loads and passes go through CheckSize. Passes are rounded to whole numbers,
        ' and ACN and PCN are rounded to one decimal.
        .engAGL = CheckSize(dataAPE.ALLOWABLEGROSSLOAD)
        .engFrost_AGL = CheckSize(dataAPE.FROSTALLOWABLEGROSSLOAD)
        .AllowablePasses = Math.Round(CheckSize(dataAPE.ALLOWABLEPASSES), 0)
        .Frost_AllowablePasses = Math.Round(CheckSize(dataAPE.FROSTALLOWABLEPASSES), 0)
        .ACN = Math.Round(dataAPE.ACN, 1)
        .Frost_ACN = Math.Round(dataAPE.FROSTACN, 1)
        ' PCN values pass through DealWithZeroPCN before they serve as divisors in the ratios
        ' below.
        .Frost_PCN = Utilities.DealWithZeroPCN(Math.Round(dataAPE.FROSTPCN, 1))
        .PCN = Utilities.DealWithZeroPCN(Math.Round(dataAPE.PCN, 1))
        .ACNPCN = .ACN / .PCN
        .MissionACNPCN = LayerModel.MissionACN / .PCN
        .PCNString = dataAPE.PCNSTRING
        .Frost_PCNString = dataAPE.FROSTPCNSTRING
        .MissionACNPCN_Frost = LayerModel.MissionACN / .Frost_PCN
        .TotalPasses = trafficItem.Item3

        ' With frost, the total passes are split by the thaw-weakened fraction of the year, e.g.
        ' 1000 passes and a fraction of 0.25 give 250 frost passes and 750 normal passes. Without
        ' frost, the analysis structure's passes are used and both frost counts are 0.
        If LayerModel.FDR.AnalysisShouldConsiderFrost Then
          .Frost_TotalPasses = trafficItem.Item3
          .FrostEvaluationPasses = Math.Round(.TotalPasses * Utilities.ThawWeakenedYearFraction(LayerModel), 0)
          .EvaluationPasses = .TotalPasses - .FrostEvaluationPasses
        Else
          .EvaluationPasses = mAnalysisData.EVALUATIONPASSES
          .FrostEvaluationPasses = 0
          .Frost_TotalPasses = 0
        End If

        .AnalysisLoadForPasses = dataAPE.ANALYSISLOADFORPASSES
        .engAC_Overlay = dataAPE.ACOVERLAY

        .engFrost_AC_Overlay = dataAPE.FROSTACOVERLAY
        .engPCC_Unbonded_Overlay = dataAPE.PCCUNBONDEDOVERLAY

        .engFrost_PCC_Unbonded_Overlay = dataAPE.FROSTPCCUNBONDEDOVERLAY
        .engPCC_Partially_Bonded_Overlay = dataAPE.PCCPARTIALLYBONDEDOVERLAY

        .engFrost_PCC_Partially_Bonded_Overlay = dataAPE.FROSTPCCPARTIALLYBONDEDOVERLAY
        .engPCC_Fully_Bonded_Overlay = dataAPE.PCCFULLYBONDEDOVERLAY

        .engFrost_PCC_Fully_Bonded_Overlay = dataAPE.FROSTPCCFULLYBONDEDOVERLAY

        .controllingID = dataAPE.CONTROLLINGLAYERID
      End With

      ' This is written to the layer set for every traffic item, so the value from the last
      ' evaluated item remains.
      CType(LayerModel, IAmAnAPE_LayerSet).engEquivalentPCCThickness = dataAPE.EQUIVALENTTHICKNESS

      Dim pccThickness As Double
      Dim flexStrengthTimesThickness As Double

      pccThickness = 0
      flexStrengthTimesThickness = 0
      ' Computes a thickness-weighted mean flexural strength over the PCC layer types, using
      ' FlexStrength and Thickness rather than the eng values. For example, 10 at 650 and 5 at 600
      ' give (6500 + 3000) / 15 ≈ 633.3. With no PCC layers the division is 0 / 0, which yields
      ' NaN for Doubles.
      For Each layer As IAmAnAPE_Layer In LayerModel.OrderedLayers
        Select Case layer.LayerTypeID
          Case StaticLibraryTypes.LayerTypes.TypeIDs.PCCBS, StaticLibraryTypes.LayerTypes.TypeIDs.PCCR,
            StaticLibraryTypes.LayerTypes.TypeIDs.PCCRC, StaticLibraryTypes.LayerTypes.TypeIDs.PCCP, StaticLibraryTypes.LayerTypes.TypeIDs.PCCUBOV,
            StaticLibraryTypes.LayerTypes.TypeIDs.PCCPBOV, StaticLibraryTypes.LayerTypes.TypeIDs.PCC, StaticLibraryTypes.LayerTypes.TypeIDs.PCCFBOV
            flexStrengthTimesThickness += (layer.FlexStrength * (layer.Thickness))
            pccThickness += layer.Thickness
        End Select
      Next
      CType(LayerModel, IAmAnAPE_LayerSet).WeightedPCCFlexStrength = flexStrengthTimesThickness / pccThickness
      Dim modelLayers As DataTable
      modelLayers = CreateLayerResultsTable()
      Dim olayers As IEnumerable(Of ILayer)
      olayers = LayerModel.OrderedLayers.ToList()
      ' Adds one row per ordered layer. Only the two controlling-layer flags are set, both from a
      ' UniqueID match with CONTROLLINGLAYERID, and all other values are NaN.
      For layerCounter As Integer = 0 To olayers.Count() - 1
        With olayers(layerCounter)
          Dim IsControllingLayer As Boolean
          IsControllingLayer = (.UniqueID = dataAPE.CONTROLLINGLAYERID)
          AddLayerResultRow(modelLayers, .UniqueID,
                            IsControllingLayer, IsControllingLayer,
                            Double.NaN, Double.NaN,
                            Double.NaN, Double.NaN, Double.NaN, Double.NaN,
                            Double.NaN, Double.NaN,
                            Double.NaN, Double.NaN, Double.NaN)
        End With
      Next
      ' The table is wrapped in a DataSet so that it can be stored on the result as XML.
      Dim d As DataSet
      d = New DataSet
      d.Tables.Add(modelLayers)
      rtResult.LayerResultsXML = d.GetXml()
      Return rtResult
    End Function
  End Class

  ''' <summary>
  ''' Supports methods to perform APE calculations.
  ''' </summary>
  Public NotInheritable Class APE
    ''' <summary>
    ''' The private constructor leaves the class with shared members only.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Calculates the given scenario.
    ''' </summary>
    ''' <remarks>This routine calculates all vehicles in the dictionary, where the
    ''' UniqueId of the aircraft is the key and the value is the aircraft itself.  This dictionary must only contain the aircraft that are in the loading.</remarks>
    Public Shared Sub Calculation(Vehicles As IDictionary(Of String, ORMapping.IVehicle),
                                  Scenario As IAmAnAPE_LayerSet,
                                  Pattern As ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer)))
      ' Old results are cleared before the try, so a failed run leaves none. SystemExceptions are
      ' logged and then rethrown to the caller.
      Scenario.ClearResults()
      Try
        Dim calculator As IDoAPE_LEEPCalculations
        ' Flexible is checked before rigid. A scenario that is neither gets the unsurfaced helper.
        If Scenario.IsFlexible Then
          calculator = New APECalculationsHelperFlexible(Scenario, Pattern, Vehicles)
        ElseIf Scenario.IsRigid Then
          calculator = New APECalucationsHelperRigid(Scenario, Pattern, Vehicles)
        Else
          calculator = New APECalculationsHelperUnsurfaced(Scenario, Pattern, Vehicles)
        End If
        ' The three steps run in this order on the chosen helper, and an exception in one step
        ' skips the ones after it.
        calculator.BeforeCalculation()
        calculator.ExecuteCalculation(Progress)
        calculator.AfterCalculation()
      Catch ex As SystemException
        Logging.LogError(System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        Throw
      End Try
    End Sub

    ''' <summary>
    ''' Calculates the CBRs for low volume flexible pavements.
    ''' </summary>
    ''' <param name="layerModel">The layer data to use in the calculation.</param>
    ''' <param name="degfPavementSurfaceTemperature">The pavement surface temperature.</param>
    ''' <param name="kipsISM">The Total Standard Wheel Load</param>
    ''' <param name="yearsPavementAge">The age of the pavement section in years.</param>
    Public Shared Sub CalculateCBRsLowVolume(layerModel As IAmAnAPE_LayerSet,
                                             degfPavementSurfaceTemperature As Double,
                                             degfFiveDayMeanAirTemperature As Double,
                                             kipsISM As Double,
                                             yearsPavementAge As Double)

      Dim lowVolumePavement As Structures.strAPELowVolumeFlexiblePavement = New Structures.strAPELowVolumeFlexiblePavement(0)

      ' Only thickness and layer type are sent for each layer, indexed in OrderedLayers order.
      lowVolumePavement.NumLayers = layerModel.OrderedLayers.Count

      Dim i As Integer  ' layer index
      i = 0
      For Each layer In layerModel.OrderedLayers
        lowVolumePavement.Layers(i).inThickness = layer.engThickness
        lowVolumePavement.Layers(i).LayerType = layer.LayerTypeID
        i += 1
      Next

      Dim lowVolumeAirfieldSection As Integer
      Dim trafficDelaysArea As Integer
      ' The use category is passed to its enumeration lookup as a string, while the traffic area
      ' goes by its UID.
      lowVolumeAirfieldSection = Enumerations.GetPavementUseCategoryEnumeration(layerModel.FDR.SYS_FDRUseCategory.ToString)
      trafficDelaysArea = Enumerations.GetTrafficAreaEnumeration(layerModel.FDR.UID_TrafficArea)

      WelleRia.Fortran.Flexible.CalculateCBRFlexiblePavementLowVolume(lowVolumePavement,
                                            lowVolumeAirfieldSection,
                                            trafficDelaysArea,
                                            degfPavementSurfaceTemperature,
                                            degfFiveDayMeanAirTemperature,
                                            kipsISM,
                                            yearsPavementAge)
      ' The index restarts at 0 so that each layer pairs with the entry filled for it above. This
      ' relies on OrderedLayers giving the same order both times.
      i = 0
      For Each layer In layerModel.OrderedLayers
        Dim lvpLayer As Structures.strAPELowVolumeFlexibleLayer = lowVolumePavement.Layers(i)
        ' Only a positive CBR is rounded to a whole number and stored. Otherwise the layer's CBR
        ' is left as it was.
        If (lvpLayer.CBR > 0) Then
          layer.CBR = Math.Round(lvpLayer.CBR, 0)
        End If
        i += 1
      Next

    End Sub
  End Class
End Namespace
