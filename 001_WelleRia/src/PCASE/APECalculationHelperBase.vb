Imports WelleRia.APELEEPShared
Imports WelleRia.PCASE.Enumerations
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace PCASE
    ''' <summary>
    ''' Shared base for the APE helpers. Before calculation it clears old messages and cleans CBR
    ''' values. After calculation it fills frost results when needed and stores the controlling
    ''' layer IDs on the scenario.
    ''' </summary>
    Friend MustInherit Class APECalculationHelperBase
        Inherits APELEEPCalculationHelperBase

        ''' <summary>
        ''' Only ever set to True, in BeforeCalculation; once set, it stays True for this instance.
        ''' </summary>
        Private mCopyNonFrostResultsToFrost As Boolean = False

        Protected ReadOnly Property CopyNonFrostResultsToFrost As Boolean
            Get
                Return mCopyNonFrostResultsToFrost
            End Get
        End Property

        Public Sub New(scenario As pcToolsCore.ILayerSet, pattern As pcToolsCore.ITrafficPattern,
                       vehicles As IDictionary(Of String, IVehicle))
            MyBase.New(scenario, pattern, vehicles)
        End Sub

        Protected Overrides Sub BeforeCalculation()
            'clear result info messages
            DirectCast(LayerModel, pcToolsCore.IHaveLayerSetProperties).CalculationResultInformation_Clear()

            'we need to make sure that the CBR is not NaN or negative
            For Each layer As pcToolsCore.IAmAnAPE_Layer In LayerModel.OrderedLayers
                ' A NaN CBR fails every comparison, so the < 0 test alone would not catch it. Both
                ' NaN and negative values become 0 before the evaluation reads the layers.
                If Double.IsNaN(layer.CBR) Or layer.CBR < 0 Then layer.CBR = 0
            Next

            'determine if we can actually reproduce a frost case even though one was requested
            If CType(LayerModel.FDR, pcToolsCore.IHaveEvidenceOfFrost).AnalysisShouldConsiderFrost _
            And CType(LayerModel, pcToolsCore.IHaveFrostData).DefaultDepthOfFrost > 0 _
            And Not CType(LayerModel, pcToolsCore.IHaveSurfaceCategory).IsUnsurfaced _
            Then
                ' Frost results would be produced here: frost was requested, the frost depth is
                ' above 0 and the pavement is surfaced. With no susceptible layer they match
                ' non-frost, so they are copied after calculation.
                If Not LayerModel.ThereIsAFrostSusceptibleLayer Then
                    'Give the user a info message that frost results will be identical
                    With DirectCast(LayerModel, pcToolsCore.IHaveLayerSetProperties)
                        .CalculationResultInformationMessage_Add _
                            ("Information",
                            "Frost results were requested but no frost-susceptible layers were identified.  Frost results will therefore be identical to non-frost.")
                    End With

                    'Flag the copy function to copy the non-frost results to fill the frost results
                    mCopyNonFrostResultsToFrost = True
                End If
            End If

            'determine if the pci is at or below 40
            If CType(LayerModel, pcToolsCore.IHaveAnFDR).FDR.PCI <= 40 Then
                ' This only records a note for the user; no value is changed here.
                With DirectCast(LayerModel, pcToolsCore.IHaveLayerSetProperties)
                    .CalculationResultInformationMessage_Add _
                        ("Information",
                        "An AGL reduction occurred because the PCI was less than or equal to 40.")
                End With
            End If

            'do other calculation work
            MyBase.BeforeCalculation()
        End Sub

        Protected Overrides Sub AfterCalculation()
            ' The base runs first so the results collection is filled before it is read below.
            MyBase.AfterCalculation()
            Dim e As IEnumerable(Of pcToolsCore.IAmAnAPE_Result) = CType(LayerModel, pcToolsCore.IAmAnAPE_LayerSet).Results
            Dim controllingID As String = ""
            Dim frostControllingID As String = ""

            'we must check the results to see if both controlling layer fields are not 32 or smaller
            For Each result As pcToolsCore.IAmAnAPE_Result In e
                ' The copy happens before the controlling IDs are read, so a copied
                ' frostControllingID is picked up below.
                If CopyNonFrostResultsToFrost Then
                    result.frostControllingID = result.controllingID
                    result.engFrost_AGL = result.engAGL
                    result.engFrost_PCC_Fully_Bonded_Overlay = result.engPCC_Fully_Bonded_Overlay
                    result.engFrost_PCC_Partially_Bonded_Overlay = result.engPCC_Partially_Bonded_Overlay
                    result.engFrost_PCC_Unbonded_Overlay = result.engPCC_Unbonded_Overlay

                    result.FrostEvaluationPasses = result.EvaluationPasses
                    result.Frost_ACN = result.ACN
                    result.Frost_AC_Overlay = result.AC_Overlay
                    result.Frost_AllowablePasses = result.AllowablePasses
                    result.Frost_PCN = result.PCN
                    result.Frost_PCNString = result.PCNString
                    result.Frost_TotalPasses = result.TotalPasses
                End If


                ' The last non-empty ID in result order wins, and empty IDs keep the earlier
                ' value. With no results, both IDs stay "".
                If result.controllingID <> "" Then controllingID = result.controllingID
                If result.frostControllingID <> "" Then frostControllingID = result.frostControllingID
            Next

            'for the scenario object (ISaveChanges)
            If controllingID.Length > 32 Then controllingID = ""
            ' This line and the one above store an ID longer than 32 characters as "", never as a
            ' shortened ID.
            If frostControllingID.Length > 32 Then frostControllingID = ""

            'set within the overall scenario and individual APE results section
            CType(LayerModel, pcToolsCore.IHaveTraffic).UID_ControllingLayer = controllingID
            CType(LayerModel, pcToolsCore.IAmAnAPE_LayerSet).UID_FrostControllingLayer = frostControllingID
            ' Saved once, after both layer IDs are set.
            DirectCast(LayerModel, ISaveChanges).SaveChanges()
        End Sub

    End Class

End Namespace
