Namespace PCASE
	''' <summary>
	''' Fills the LE pavement and analysis structures from the layer set, runs the LE evaluation per
	''' traffic item, and records the results.
	''' </summary>
	Friend Class LEEPCalculationHelper
		Inherits APELEEPCalculationHelperBase
#Region "LE-Specific Data Structures"
		'these are filled from LayerModel
		Protected mPavementData As Structures.strLEPavementData
		'these are filled from pattern analysis configuration & incoming evaluation load/passes        
		Protected mAnalysisData As Structures.strLeAnalysisData
#End Region

#Region "Constructors"
		Friend Sub New(ByVal scenario As pcToolsCore.ILayerSet, _
						ByVal pattern As pcToolsCore.ITrafficPattern, _
						ByVal vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle))
			MyBase.New(scenario, pattern, vehicles)
		End Sub
#End Region

#Region "Methods"
		Private mFirstVehicleInPattern As Boolean = False

#Region "Filling Data Structures Before Calculations"

		''' <summary>
		''' Builds mPavementData from the ordered layers that are sent to the LE routine.
		''' </summary>
		Protected Overrides Sub OnFillEvaluationPavementStructure()
			Dim layerCounter As Integer = 0
			mPavementData = New Structures.strLEPavementData(1)
			With mPavementData
				'add each LEEP layer to LE data structure
				For Each layer As pcToolsCore.IAmALEEP_Layer In LayerModel.OrderedLayers
					'there are some layers that arent included in LE calculations - skip them here!
					If Not pcToolsCore.StaticLibraryTypes.LayerTypes.IsNotSentToFortranLE(layer.LayerTypeID) Then
						.Layers(layerCounter).Thickness = layer.engThickness
						.Layers(layerCounter).Modulus = layer.engModulus
						' Base course and subgrade always get interface condition 1.0. Every other
						' layer takes its bond value through AdjustPartialBondValue.
						If layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.YULEEP_BaseCourse Or layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.YULEEP_Subgrade Then
							.Layers(layerCounter).InterfaceCondition = 1.0
						Else
							.Layers(layerCounter).InterfaceCondition = Utilities.AdjustPartialBondValue(layer.Bond)
						End If
						.Layers(layerCounter).PoissonsRatio = layer.PoissonsRatio
						.Layers(layerCounter).FlexuralStrength = layer.engFlexStrength
						.Layers(layerCounter).FrostCode = DirectCast(pcToolsCore.StaticLibraryTypes.EMFrostTypes.List(layer.UID_FrostCode), pcToolsCore.StaticLibraryTypes.DefCommon).Enumeration
						.Layers(layerCounter).LayerTypeCode = layer.LayerTypeID
						.Layers(layerCounter).MaterialTypeCode = layer.MaterialTypeID

						' Only layers sent to the LE routine advance this counter, so
						' mPavementData indices can differ from OrderedLayers positions.
						layerCounter = layerCounter + 1
					End If
				Next
			End With
			'determine the pavement type
			mPavementData.PavementType = DetermineLEPavementType(LayerModel)
			'perhaps the layer count shrank...
			mPavementData.NumberOfLayers = layerCounter

			'with YU-LEEP, if there is no PCC Layer (YU-LEEP Base Course), the "engThickness" shall be set to zero (0).
			Dim condition As Boolean = (LayerModel.UID_LECalculationOption = pcToolsCore.StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.YULEAMethod)
			' In the YU method with no base course, the subgrade thickness sent to the routine is
			' zeroed. If several subgrades match, the last one is used.
			If (condition And Not LayerModel.OrderedLayers.Any(Function(l) l.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.YULEEP_BaseCourse)) Then
				'identify yuleep subgrade from fortran array
				Dim YULEEPIndex As Integer = -1
				For index As Integer = 0 To mPavementData.NumberOfLayers - 1
					If mPavementData.Layers(index).LayerTypeCode = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.YULEEP_Subgrade Then
						YULEEPIndex = index
					End If
				Next
				'use yuleep subgrade from fortran array
				If YULEEPIndex >= 0 Then
					mPavementData.Layers(YULEEPIndex).Thickness = 0
				End If
			End If
		End Sub

		''' <summary>
		''' Builds mAnalysisData from the layer set and its FDR settings. It uses mPavementData, so
		''' it must run after the pavement structure is filled.
		''' </summary>
		Protected Overrides Sub OnFillEvaluationAnalysisStructure()
			mAnalysisData = New Structures.strLeAnalysisData
			With mAnalysisData
				'find one PCC layer and the top layer (for flexural strength)
				Dim pccLayer As pcToolsCore.ILayer = Nothing
				Dim topLayer As pcToolsCore.ILayer = Nothing
				For Each layer As pcToolsCore.IAmALEEP_Layer In LayerModel.OrderedLayers
					If topLayer Is Nothing Then topLayer = layer
					If pccLayer Is Nothing AndAlso pcToolsCore.StaticLibraryTypes.LayerTypes.IsPCC(layer.LayerTypeID) Then pccLayer = layer
				Next
				If pccLayer IsNot Nothing Then
					.PCCFlexuralStrength = pccLayer.engFlexStrength
				Else
					' topLayer is the first ordered layer, so at least one layer is required when
					' no PCC layer exists.
					.PCCFlexuralStrength = topLayer.engFlexStrength
				End If
				'frost months:  scenario month input is 1 to 12, fortran array wants 0 to 11
				Dim firstThawMonth As Integer = LayerModel.ThawSeasonStartMonth
				Dim lastThawMonth As Integer = LayerModel.ThawSeasonEndMonth
				.PCCOverlayFlexuralStrength = LayerModel.engPCCOVFlexStrength
				.JointDeflectionRatio = LayerModel.JointDeflectionRatio
				.PavementConditionIndex = LayerModel.FDR.PCI
				.PercentLoadDistress = LayerModel.FDR.LoadDistress
				.SCIOverlays = LayerModel.SCIOverlay
				.SCIEvaluation = LayerModel.EvaluationFailureSCI
				'Only pass Cb and Cr parameters
				'Lateral Distress handled in getMRR method of ApeFordllmateProject.
				.ConditionFactorFlexible = LayerModel.FDR.Cb
				.ConditionFactorRigid = LayerModel.FDR.Cr
				' Example: a thaw season from March (3) to May (5) is sent as 2 to 4.
				.ThawStartingMonth = firstThawMonth - 1
				.ThawEndingMonth = lastThawMonth - 1
				.FrostDepth = LayerModel.engDefaultDepthOfFrost
				.FacilityType = LayerModel.FDR.SYS_FDRUseCategory
				.TrafficArea = pcToolsCore.StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes(LayerModel.FDR.UID_TrafficArea).Enumeration
				.FractionLifeAllowedFrostPeriod = 0.25
				' BELBEVIO-5 fixes the thaw reduction method to 1 and, further down, the pavement model
				' to 3. Other options use the layer set's reduction method and model 2.
				If LayerModel.UID_LECalculationOption = pcToolsCore.StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.BELBEVIO5Method Then
					'Always set to 1 when using BELBEVIO-5 analysis
					.ThawModulusReductionMethod = 1
				Else
					.ThawModulusReductionMethod = pcToolsCore.StaticLibraryTypes.EMModulusReductionMethodOptions.DBUID2ID(DirectCast(LayerModel, pcToolsCore.IAmALEEP_LayerSet).UID_ThawModulusReductionMethod)
				End If
				If LayerModel.FDR.AnalysisShouldConsiderFrost Then
					.ConsiderFrostEffects = 1
				Else
					.ConsiderFrostEffects = 0
				End If
				If LayerModel.CalculateOverlays Then
					.PerformOverlayCalculations = 1
				Else
					.PerformOverlayCalculations = 0
				End If
				' PCI above 40 gives condition 0. A PCI of 40 or less gives 1.
				If LayerModel.FDR.PCI > 40 Then
					.PavementCondition = 0
				Else
					.PavementCondition = 1
				End If
				.BondConditionPCCOverPCC = 0
				.BasePavementConditionFactorFlexible = 1# 'standard is 1.0 divided by the numerical value 1.0 (1.0/1.0) = 1.0
				.BasePavementConditionFactorRigid = 0.75 'standard is 1.0 divided by 4/3 (1.0/(4.0/3.0)) = 0.75
				' Load in the frost period is taken at full value (1.0). Only the passes are
				' scaled by the thaw-weakened fraction of the year.
				Dim fractionWeakenedPeriod As Double = Utilities.ThawWeakenedYearFraction(LayerModel)
				.FractionLoadFrostPeriod = 1#
				.FractionPassesFrostPeriod = fractionWeakenedPeriod
				'If frost pavements are analyzed in the layered_elastic_evaluation routine,
				'it will treat each FROST PERIOD / NON-FROST PERIOD combination individually 
				'rather than adding each vehicle of the traffic pattern together and treating all vehicles equally.
				.CheckFlexibleCriteria = 2
				'Selected non-bound layer to check for excessive rutting
				'  The following layer will be evaluated for rutting (vertical compressive strain) & this layer is most typically subgrade
				'Default value of ii_Subgrade_Based_On =1 (according to fortran file array.for)
				'Method used to control subgrade evaluation-based on varying modulus. Three options:
				'1 - Use modulus for subgrade entered for layered_elastic analysis input (Default)
				'2 - Use modulus at 2 StdDev
				'3 - use modulus at 1 StdDev
				'For surface criterion
				.IndexTopLayer = -1
				For Each layer As pcToolsCore.IAmALEEP_Layer In LayerModel.OrderedLayers
					If layer.Surface Then
						' Uses the LayerNumber of the first flagged surface layer, and 1 when no
						' layer is flagged.
						.IndexTopLayer = layer.LayerNumber
						Exit For
					End If
				Next
				If .IndexTopLayer = -1 Then .IndexTopLayer = 1
				'what is the subgrade index?
				Dim subgradeIndex As Integer = -1
				'search for a subgrade by name
				Dim layerIndex As Integer = 0
				' subgradeIndex is a position in OrderedLayers, which includes layers that are
				' skipped in mPavementData.
				For Each layer As pcToolsCore.IAmALEEP_Layer In LayerModel.OrderedLayers
					If layer.Subgrade = True Then
						subgradeIndex = layerIndex
						Exit For
					Else
						layerIndex = layerIndex + 1
					End If
				Next
				'if no subgrade found by name, which may not be so - search for any layer which appears to be a subgrade by layertype
				If subgradeIndex = -1 Then
					layerIndex = 0
					' No Exit For here, so the last matching layer type wins. If nothing matches,
					' the last ordered layer is used.
					For Each layer As pcToolsCore.ILayer In LayerModel.OrderedLayers
						If layerTypeIDIsSubbaseOrSubgrade(layer.LayerTypeID) Then
							subgradeIndex = layerIndex
						End If
						layerIndex = layerIndex + 1
					Next
					'if we STILL don't have one, LAYERS MUST BE ON ENTRY ERROR BASED.  We don't know which one the user meant to become Subgrade...
					'set it to the last layer and run with it.  If it gets funky, that is expected if the user does not specify.
					If subgradeIndex = -1 Then
						subgradeIndex = LayerModel.OrderedLayers.Count - 1
					End If
				End If
				'the number of non-flat layers encountered before we found the subgrade becomes our Index for Subgrade.
				'we hope that Subbase layers are not flat...
				Dim subgradeIndexCounter As Integer = 1
				Dim layerCounter As Integer = 0
				For Each layer As pcToolsCore.IAmALEEP_Layer In LayerModel.OrderedLayers
					If layerCounter = subgradeIndex Then Exit For 'subgradeIndexCounter now equals actual subgrade index
					If pcToolsCore.StaticLibraryTypes.LayerTypes.IsGeotextile(layer.LayerTypeID) Then
						'Geotextile layers are always treated as if flush with layer above
						'	so they should NOT take a layer number, just sequence numbers.
						layerCounter = layerCounter + 1
					Else
						layerCounter = layerCounter + 1
						subgradeIndexCounter = subgradeIndexCounter + 1
					End If
				Next
				.IndexSubgradeLayer = subgradeIndexCounter
				' Or evaluates both bounds. When out of range, the fallback uses the last LE
				' layer's type code 28 to pick between NumberOfLayers - 1 and NumberOfLayers. This
				' requires at least one LE layer.
				If .IndexSubgradeLayer < 1 Or .IndexSubgradeLayer > mPavementData.NumberOfLayers Then
					'If there was no subgrade layer, fortran pavementData array.for requires us to set the Layer Type ID to gain up the 2.0 for boundary.
					If mPavementData.Layers(mPavementData.NumberOfLayers - 1).LayerTypeCode = 28 Then
						'APE will ask the user for a subgrade layer thickness - YULEEPBaseCourse is last layer.
						.IndexSubgradeLayer = mPavementData.NumberOfLayers - 1
					Else
						.IndexSubgradeLayer = mPavementData.NumberOfLayers
					End If
				End If
				If LayerModel.UID_LECalculationOption = pcToolsCore.StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.BELBEVIO5Method Then
					.PavementModel = 3
				Else
					.PavementModel = 2
				End If
			End With
		End Sub
#End Region

#Region "Calculating"
		Protected Overrides Sub BeforeCalculation()
			' Earlier messages are cleared first, so only this run's information messages remain.
			DirectCast(LayerModel, pcToolsCore.IHaveLayerSetProperties).CalculationResultInformation_Clear()
			' Frost results match non-frost ones when no layer is frost-susceptible, so the user
			' is told.
			If LayerModel.FDR.AnalysisShouldConsiderFrost And LayerModel.DefaultDepthOfFrost > 0 AndAlso Not LayerModel.ThereIsAFrostSusceptibleLayer() Then
				DirectCast(LayerModel, pcToolsCore.IHaveLayerSetProperties).CalculationResultInformationMessage_Add("Information", "Frost results were requested but no frost-susceptible layers were identified.  Frost results will therefore be the same as non-frost.")
			End If
            MyBase.BeforeCalculation()
            ' Set after the base preparation so that effective k is written only from the first
            ' traffic item of each run.
            mFirstVehicleInPattern = True
        End Sub

        ''' <summary>
        ''' Item1 is the vehicle key, Item2 the load and Item3 the passes. The routine reads these
        ''' from mAnalysisData, so they must be set before the result for the same item is
        ''' calculated.
        ''' </summary>
        Protected Overrides Sub OnAdjustAnalysisStructureForTrafficItem(trafficItem As Tuple(Of String, Double, Double))
            With mAnalysisData
                .EvaluationLoad = trafficItem.Item2 'in
                .EvaluationPasses = trafficItem.Item3 'in
            End With
        End Sub

        Protected Overrides Function OnCalculateResultForOneTrafficItem(trafficItem As Tuple(Of String, Double, Double)) As pcToolsCore.IAmALEEP_or_APE_Result
            ' The indexer throws if the vehicle key is missing from VehiclesDictionary. The flag
            ' is True only for the constant tire contact area option.
            Dim vehicleStructure As Structures.strVehicleData = Common.GetVehicleStructure(VehiclesDictionary(trafficItem.Item1), LayerModel.UID_VehicleCalculationOption = pcToolsCore.StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea)
            Dim evaluationData As New Structures.strLeEvaluationData
            Dim leepLayerSet As pcToolsCore.IAmALEEP_LayerSet = LayerModel
            'HERE WE GO - perform the calculation
            pcFORTRAN.RTNs.P7EMLAYEREDELASTICEVALUATION(vehicleStructure, mPavementData, mAnalysisData, evaluationData)
            'RESULTS go into an APE result
            Dim result As pcToolsCore.IAmALEEP_Result = leepLayerSet.ResultsCollection.AddNewItem("", True)
            result.ACN = evaluationData.ACN
            ' The PCN goes through DealWithZeroPCN before it is used as a divisor, also once read
            ' back as a whole number (0.1 reads as 0), so both ratios use the adjusted value.
            ' Example: ACN 60 over PCN 50 gives 1.2.
            result.PCN = Utilities.DealWithZeroPCN(evaluationData.PCN)
            result.ACNPCN = evaluationData.ACN / Utilities.DealWithZeroPCN(result.PCN)
            result.MissionACNPCN = LayerModel.MissionACN / Utilities.DealWithZeroPCN(result.PCN)
            result.PCNString = evaluationData.PCNString
            result.Frost_PCNString = evaluationData.PCNFrostString
            result.Frost_ACN = evaluationData.ACNFrost
            result.Frost_PCN = Utilities.DealWithZeroPCN(evaluationData.PCNFrost)
            result.MissionACNPCN_Frost = LayerModel.MissionACN / result.Frost_PCN
            ' Non-frost damage is scaled to percent, e.g. 0.35 becomes 35. Frost_Damage is stored
            ' unscaled.
            result.LifeUsed = evaluationData.DamageNonFrost * 100.0
            result.Frost_Damage = evaluationData.DamageFrost
            result.engPCC_Partially_Bonded_Overlay = evaluationData.OverlayPartiallyBonded
            result.engPCC_Unbonded_Overlay = evaluationData.OverlayUnbonded
            result.engPCC_Fully_Bonded_Overlay = evaluationData.OverlayFullyBonded
            result.engAC_Overlay = evaluationData.OverlayNonRigid
            'Frost Overlay thicknesses aren't calculated in LE! pcCASE code sets these to 9999, so we'll do the same here.
            result.engFrost_AC_Overlay = 9999
            result.engFrost_PCC_Fully_Bonded_Overlay = 9999
            result.engFrost_PCC_Partially_Bonded_Overlay = 9999
            result.engFrost_PCC_Unbonded_Overlay = 9999
            'use a threshold like legacy to prevent engAGL = 0 for an "infinite" result
            'notice that this creates a discontinuity when the passes threshold is reached - legacy also MISSES later vehicles when it throws an exception at this point...
            'allows us to set the AGL to an "infinite" value and acknowledge that the maximum allowable threshold has been reached...
            If evaluationData.AllowableLoadNonFrost > 99999999 Then
                result.engAGL = 99999999
            Else
                result.engAGL = evaluationData.AllowableLoadNonFrost 'allowable gross load
                'avoid crash later in LemResultItemRow results table when the value is Zero
                If result.engAGL = 0.0 Then
                    result.engAGL = 1.0
                End If
            End If
            If evaluationData.AllowableLoadFrost > 99999999 Then
                result.engFrost_AGL = 99999999
            Else
                result.engFrost_AGL = evaluationData.AllowableLoadFrost
                'avoid crash later in LemResultItemRow results table when the value is Zero
                If result.engFrost_AGL = 0.0 Then
                    result.engFrost_AGL = 1.0
                End If
            End If

            'use a threshold like legacy to prevent allowable passes = 1 for an "infinite" result
            'notice that this creates a discontinuity when the passes threshold is reached - legacy also MISSES later vehicles when it throws an exception at this point...
            'added to ape_results table
            If evaluationData.AllowablePassesNonFrost > 99999999 Then
                result.AllowablePasses = 99999999
            Else
                result.AllowablePasses = evaluationData.AllowablePassesNonFrost
                'avoid crash later in LemResultItemRow results table when the value is Zero
                If result.AllowablePasses = 0.0 Then
                    result.AllowablePasses = 1.0
                End If
            End If
            If evaluationData.AllowablePassesFrost > 99999999 Then
                result.Frost_AllowablePasses = 99999999
            Else
                result.Frost_AllowablePasses = evaluationData.AllowablePassesFrost
                'avoid crash later in LemResultItemRow results table when the value is Zero
                If result.Frost_AllowablePasses = 0.0 Then
                    result.Frost_AllowablePasses = 1.0
                End If
            End If

            result.engEvaluationLoad = trafficItem.Item2
            'split passes between frost/nonfrost if needed
            '	from P-9: "Number of years after the beginning of the period of significant thaw and/or frost 
            '	when the material is substantially recovered.  That portion of the year shall become the weakened 
            '	frost condition" (from PAV-18 Sect 6-3.B) 
            '  Problems:  maybe there is no significant thaw or frost.  Or thaw/frost
            '	maybe runs off the "end" of the calendar.  Weakened Frost Condition is calculated starting at thaw/frost season start and may wrap into new year.
            Dim weakenedPeriodFraction As Double = Utilities.ThawWeakenedYearFraction(LayerModel)
            result.TotalPasses = trafficItem.Item3
            If LayerModel.FDR.AnalysisShouldConsiderFrost Then
                result.FrostEvaluationPasses = trafficItem.Item3 * weakenedPeriodFraction
                result.EvaluationPasses = trafficItem.Item3 * (1.0 - weakenedPeriodFraction)
                'Set frosts passes to be equal to non-frost passes.
                result.Frost_TotalPasses = trafficItem.Item3
            Else
                result.FrostEvaluationPasses = 0.0
                result.EvaluationPasses = trafficItem.Item3
                result.Frost_TotalPasses = 0.0
            End If
            result.UID_Vehicle = trafficItem.Item1
            result.UID_Scenario = DirectCast(LayerModel, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID
            'report the actual layer UniqueIDs that are controlling 
            Dim subgradeLayer As pcToolsCore.ILayer = LayerModel.OrderedLayers.Where(Function(l) DirectCast(l, pcToolsCore.IAmALEEP_Layer).Subgrade).FirstOrDefault
            Dim controllingUID As String
            Dim surfaceLayer As pcToolsCore.ILayer = LayerModel.OrderedLayers.Where(Function(l) DirectCast(l, pcToolsCore.IAmALEEP_Layer).Surface).FirstOrDefault
            Dim subgradeUniqueId As String = String.Empty
            Dim surfaceUniqueId As String = String.Empty
            If Not subgradeLayer Is Nothing Then subgradeUniqueId = DirectCast(subgradeLayer, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID
            If Not surfaceLayer Is Nothing Then surfaceUniqueId = DirectCast(surfaceLayer, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID
            ' Criteria 0 maps to the layer flagged Subgrade, and any other value maps to the
            ' flagged Surface layer. Without a flagged layer the ID is an empty string. The index
            ' fallbacks used for the analysis are not applied here.
            If evaluationData.ControllingCriteria = 0 Then controllingUID = subgradeUniqueId Else controllingUID = surfaceUniqueId
            result.controllingID = controllingUID
            If evaluationData.ControllingCriteriaFrost = 0 Then controllingUID = subgradeUniqueId Else controllingUID = surfaceUniqueId
            result.frostControllingID = controllingUID
            ' The first layer whose material is neither geogrid nor geotextile receives the k
            ' values. This happens once per run, on rigid pavements only.
            If LayerModel.IsRigid And mFirstVehicleInPattern Then
                'set the k value, report it on the layer - for display on the treeview - hack
                'first non-geogrid, non-geotextile layer
                Dim subbaseLayer As pcToolsCore.ILayer = LayerModel.OrderedLayers.Where(Function(l) l.MaterialTypeID <> pcToolsCore.StaticLibraryTypes.MaterialTypes.TypeIDs.Geogrid And l.MaterialTypeID <> pcToolsCore.StaticLibraryTypes.MaterialTypes.TypeIDs.NA).FirstOrDefault()
                If Not subbaseLayer Is Nothing Then
                    subbaseLayer.engEffectiveK = evaluationData.EffectiveK
                    subbaseLayer.engFrostEffectiveK = evaluationData.EffectiveKFrost
                End If
                mFirstVehicleInPattern = False
            End If
            Return result
        End Function

#End Region

#Region "Helper"
		''' <summary>
		''' Maps the layer order to a pavement type code. 0 means no PCC, or a geosynthetic surface
		''' not over PCC. 2 means a geosynthetic surface over PCC, 3 PCC over PCC, 7 PCC over
		''' geogrid, and 1 any other combination.
		''' </summary>
		Protected Function DetermineLEPavementType(ByVal layerModel As pcToolsCore.IAmALEEP_LayerSet) As Integer
			Dim rigidCounter As Integer = 0
			Dim surfaceLayer As pcToolsCore.ILayer = Nothing
			Dim layerNumber As Integer = 1
			Dim secondLayer As pcToolsCore.ILayer = Nothing
			For Each layer As pcToolsCore.IAmALEEP_Layer In layerModel.OrderedLayers
				If layerNumber = 1 Then surfaceLayer = layer
				If layerNumber = 2 Then secondLayer = layer
				If pcToolsCore.StaticLibraryTypes.LayerTypes.IsPCC(layer.LayerTypeID) Then
					rigidCounter += 1
				End If
				layerNumber += 1
			Next
			If rigidCounter = 0 Then
				Return 0
			ElseIf surfaceLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.Geogrid Or surfaceLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.GEO Then
				'Surface flexible, with geotextile placed above rigid other than guide
				If pcToolsCore.StaticLibraryTypes.LayerTypes.IsPCC(secondLayer.LayerTypeID) Then
					'Surface flexible, with geotextile placed above rigid other than guide (surface rigid)
					Return 2
				Else
					Return 0
				End If
			Else
				If pcToolsCore.StaticLibraryTypes.LayerTypes.IsPCC(surfaceLayer.LayerTypeID) Then
					If pcToolsCore.StaticLibraryTypes.LayerTypes.IsPCC(secondLayer.LayerTypeID) Then
						'rigid over PCC
						Return 3
					ElseIf (secondLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.Geogrid) Then
						'rigid over geogrid
						Return 7
					Else
						'     at least one rigid over the flexible or rigid system: bonded(1)
						Return 1
					End If
				Else
					'Surface is flexible
					Return 1 '  Flexible over rigid(5)  ????? unbonded (PAV-18 para 6-25.g.(1))
				End If
			End If
		End Function

		''' <summary>
		''' A fixed list of layer type IDs, used only when no layer is flagged Subgrade.
		''' </summary>
		Protected Function layerTypeIDIsSubbaseOrSubgrade(ByVal ltID As Integer) As Boolean

			If ltID = 29 Or _
					ltID = 21 Or _
					ltID = 26 Or _
					ltID = 18 Or _
					ltID = 19 Then Return True
			Return False
		End Function
#End Region

		''' <summary>
		''' After the base processing, and on flexible pavements only, the last subgrade-category
		''' layer's CBR is recomputed from its modulus.
		''' </summary>
		Protected Overrides Sub AfterCalculation()
			MyBase.AfterCalculation()
			If LayerModel.IsFlexible Then
				Dim bottomLayer As pcToolsCore.ILayer = LayerModel.OrderedLayers.Where(Function(l) l.LayerType.Category.CategoryID = pcToolsCore.StaticLibraryTypes.LayerTypeCategories.CategorySubgrade.ID).LastOrDefault
				If Not bottomLayer Is Nothing Then
					bottomLayer.CBR = EngineeringModule.MaterialRelationshipsFunctions.GetCBRFromModulus(bottomLayer.engModulus)
				End If
			End If
		End Sub

#End Region
	End Class
End Namespace
