Namespace PCASE
''' <summary>
''' Holds only shared members.
''' </summary>
Public NotInheritable Class Utilities

    ''' <summary>
    ''' Layers and SeasonalValues must be parallel lists, because the seasonal entry is read at the
    ''' base layer's index. Returns the KValue of the first base layer found, or 0 when there is
    ''' none.
    ''' </summary>
    Friend Shared Function GetBaseCBR(ByVal Layers As List(Of pcToolsCore.IDesignLayer), ByVal SeasonalValues As List(Of pcToolsCore.ISeasonalValue)) As Double
        GetBaseCBR = 0.0#
        For n = 0 To Layers.Count - 1
            If IsBaseLayer(Layers(n)) Then
                GetBaseCBR = SMS04.ApplicationAddIns.AllowNull.DoubleValue(SeasonalValues(n).KValue)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' PCC pavement layers count as base layers here, along with both stabilized base types.
    ''' </summary>
    Friend Shared Function IsBaseLayer(ByVal Layer As pcToolsCore.IDesignLayer) As Boolean
        IsBaseLayer = False
        Dim lt = Layer.LayerTypeID
        If lt = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.STAB _
        OrElse lt = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.HQSTAB _
        OrElse lt = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC Then
            Return True
        End If
    End Function

#Region " Pavement Layer Calculations "
    ''' <summary>
    ''' Steel at or below 0.05 leaves the thickness unchanged. For example, steel 0.1 gives lp = -1
    ''' and a factor of 1.5812 - 0.55082 + 0.106 = 1.13638, so a plain thickness of 10 becomes about
    ''' 8.80.
    ''' </summary>
    Friend Shared Function PCCReinforcedThickness(ByVal PercentSteel As Double, ByVal PlainThickness As Double) As Double
        'This function computes the reinforced slab Thickness from the equivalent plain thickness.  (Uses MAT A chart).
        Dim lp As Double
        Dim Thickeqv As Double
        If PercentSteel < 0.001 Then PercentSteel = 0.001
        If PercentSteel > 0.05 Then
            lp = Math.Log10(PercentSteel)
            Thickeqv = 1.5812 + (0.55082 * lp) + (0.106 * lp * lp)
            PCCReinforcedThickness = PlainThickness / Thickeqv
        Else
            PCCReinforcedThickness = PlainThickness
        End If
    End Function

    ''' <summary>
    ''' The reverse of PCCReinforcedThickness: steel at or below 0.05 leaves the thickness
    ''' unchanged, and above it the same factor multiplies instead of divides.
    ''' </summary>
    Friend Shared Function PCCPlainThickness(ByVal PercentSteel As Double, ByVal ReinforcedThickness As Double) As Double
        'This function computes the equivalent plain slab Thickness from the Thickness of a reinforced slab.  (Uses MAT A chart).
        If PercentSteel < 0.001 Then PercentSteel = 0.001
        If PercentSteel <= 0.05 Then Return ReinforcedThickness
        Dim lp As Double = Math.Log10(PercentSteel)
        Dim Thickeqv As Double = 1.5812 + (0.55082 * lp) + (0.106 * lp * lp)
        PCCPlainThickness = ReinforcedThickness * Thickeqv
    End Function

    ''' <summary>
    ''' Example: PCC 10, base 6 and a modular ratio of 0.125 give a cube root of about 0.5, so the
    ''' base term is 3. Then (10^1.4 + 3^1.4)^(1/1.4) is about 11.29: the single slab that the slab
    ''' and base stand for in the dual slab relation, which StabBaseThicknessRequired solves for the base.
    ''' </summary>
    Friend Shared Function PCCEquivalentThickness(ByVal PCCLayerThickness As Double, ByVal StabBaseThickness As Double, ByVal PCCLayerModulus As Double, ByVal StabBaseModulus As Double) As Double
        'This function computes the equivalent thickness of portland cement concrete slabs over a
        'the stabilized base, it uses the older dual slab concept.
        PCCEquivalentThickness = 0.0#
        ' A zero thickness for either layer returns 0.
        If PCCLayerThickness = 0 Or StabBaseThickness = 0 Then Exit Function
        Dim modularratio As Double
        modularratio = StabBaseModulus / PCCLayerModulus
        ' Only a negative ratio is replaced; a zero ratio stays zero.
        If modularratio < 0 Then modularratio = 0.001
        PCCEquivalentThickness = ((PCCLayerThickness ^ 1.4) + ((modularratio ^ 0.3333) * StabBaseThickness) ^ 1.4) ^ (1 / 1.4)
    End Function

    ''' <summary>
    ''' Example: overlay and existing design thicknesses both 12, equivalent thickness 8 and Cr 0.75
    ''' give sqrt(144 - 48) = 9.80.
    ''' </summary>
    Friend Shared Function PCCUnbondedOverlay(ByVal DesignThicknessUsingFlexStrengthOfOverlay As Double, ByVal DesignThicknessUsingFlexStrengthOfExistingSlab As Double _
    , ByVal PCCEquivThickness As Double, ByVal Cr As Double) As Double
        'This is the unbounded overlay equation.  Functions computing the thickness required for an
        'unbounded surface (rigid over rigid), are found in this section.
        Dim Base As Double
        PCCUnbondedOverlay = 0.0#
        ' If an error is raised, the function returns the 0 set above.
        On Error Resume Next
        Base = (DesignThicknessUsingFlexStrengthOfOverlay ^ 2) - Cr * (((DesignThicknessUsingFlexStrengthOfOverlay / DesignThicknessUsingFlexStrengthOfExistingSlab) * PCCEquivThickness) ^ 2)
        PCCUnbondedOverlay = Base ^ 0.5
    End Function

    ''' <summary>
    ''' Same form as the unbonded overlay, with exponent 1.4 instead of 2. The same inputs (12, 12,
    ''' 8, 0.75) give about 8.08.
    ''' </summary>
    Friend Shared Function PCCPartiallyBondedOverlay(ByVal DesignThicknessUsingFlexStrengthOfOverlay As Double, ByVal DesignThicknessUsingFlexStrengthOfExistingSlab As Double,
    ByVal PCCEquivThickness As Double, ByVal Cr As Double) As Double
        'This is the partially bounded overlay equation.  Functions computing the thickness required
        'for a partially bounded surface (rigid over rigid), are found in this section.
        Dim Base As Double
        PCCPartiallyBondedOverlay = 0.0#
        On Error Resume Next
        Base = DesignThicknessUsingFlexStrengthOfOverlay ^ 1.4 - Cr * (((DesignThicknessUsingFlexStrengthOfOverlay / DesignThicknessUsingFlexStrengthOfExistingSlab) * PCCEquivThickness) ^ 1.4)
        PCCPartiallyBondedOverlay = Base ^ (1 / 1.4)
    End Function

    ''' <summary>
    ''' Solves the dual slab relation for base thickness. Example: design 10, PCC 8 and a modular
    ''' ratio of 0.125 give (10^1.4 - 8^1.4)^(1/1.4) of about 3.91; dividing by about 0.5 gives
    ''' about 7.8.
    ''' </summary>
    Friend Shared Function StabBaseThicknessRequired(ByVal DesignThickness As Double, ByVal PCCLayerThickness As Double _
    , ByVal StabBaseModulus As Double, ByVal PCCLayerModulus As Double) As Double
        'This function computes the thickness of the stabilized base needed under PCC slabs, it uses
        'the older dual slab concepts
        Dim SQThickness As Double
        Dim TermModulus As Double
        TermModulus = StabBaseModulus / PCCLayerModulus
        If TermModulus < 0 Then TermModulus = 0.001
        StabBaseThicknessRequired = -1
        SQThickness = (DesignThickness ^ 1.4 - PCCLayerThickness ^ 1.4)
        SQThickness = SQThickness ^ (1 / 1.4)    'Convert to linear env from squared
        StabBaseThicknessRequired = SQThickness / (TermModulus ^ 0.333)
    End Function

    ''' <summary>
    ''' Changes layer thicknesses in place. Returns False only when a SystemException is caught.
    ''' </summary>
    Public Shared Function DepthToBedrock(ByRef pLayerSet As pcToolsCore.ILayerSet, ByVal pBedrockDepth As Double) As Boolean
        Return DepthToBedrockPrivate(pLayerSet, pBedrockDepth)
    End Function

    ''' <summary>
    ''' Example: bedrock at 120 under a 6 surface, a 12 base and a zero-thickness rock layer sets
    ''' the rock layer to 102. A rock layer with positive thickness above it would also be
    ''' subtracted.
    ''' </summary>
    Friend Shared Function DepthToBedrockPrivate(ByRef pLayerSet As pcToolsCore.ILayerSet, ByVal pBedrockDepth As Double) As Boolean
        DepthToBedrockPrivate = True


        Try
            Dim pLayer As pcToolsCore.IAmALEEP_Layer
            Dim DepthLayerFound As Boolean
            For Each pLayer In pLayerSet.OrderedLayers
                'Look for a mat layer or a rock layer
                Select Case pLayer.LayerTypeID
                    Case pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.MAT, pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.BEDROCK
                        ' The test reads Thickness, while the later steps read and set
                        ' engThickness.
                        If pLayer.Thickness = 0 Then
                            DepthLayerFound = True
                            Exit For
                        End If
                End Select
            Next

            ' When no mat or rock layer is already at zero, all of them are zeroed. Each one then
            ' receives the remaining depth in the last loop.
            If DepthLayerFound = False Then
                'First set all of the mat and rocklayer thickness to 0
                For Each pLayer In pLayerSet.OrderedLayers
                    Select Case pLayer.LayerTypeID
                        Case pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.MAT, pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.BEDROCK
                            pLayer.engThickness = 0
                    End Select
                Next
            End If

            'Now find the depth layer and set its thickness to the model depth AFTER
            'you take out all of the layers over it...
            Dim previousDepth As Double

            ' The depth is rounded to two decimals so it is compared at two decimal places.
            previousDepth = Math.Round(pBedrockDepth, 2)
            'The bedrock depth should be compared to two decimal places

            For Each pLayer In pLayerSet.OrderedLayers
                Select Case pLayer.LayerTypeID
                    Case pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.MAT, pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.BEDROCK
                        If pLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.BEDROCK And pLayer.engThickness > 0 Then
                            'If this is a rock layer then take its depth out of the overall depth
                            previousDepth = previousDepth - pLayer.engThickness
                        Else
                            'The layer that matches the depth
                            pLayer.engThickness = Math.Round(previousDepth, 2)
                        End If
                    Case Else
                        previousDepth = previousDepth - pLayer.engThickness
                End Select
            Next
        Catch ex As System.SystemException
            DepthToBedrockPrivate = False
        End Try
    End Function
#End Region

#Region "Miscellaneous"

    ''' <summary>
    ''' Example: 7500 psi gives 5. 30000 psi gives (9.334)^1.4948, about 28.2. Both formulas give
    ''' about 10 at 15000 psi. The result is always clamped to 1 to 100, so anything under 1500 psi
    ''' gives 1.
    ''' </summary>
    Public Shared Function CBRFromModulus(ByVal modulus As SMS04AddIn.ORMapping.Pressure) As Double
        Dim modulusPSI As Double = Math.Max(modulus.PSI, 100.0)
        'Determine if modulus is UH or CE
        If modulusPSI <= 15000.0 Then
            'UH
            CBRFromModulus = modulusPSI / 1500.0
        Else
            'CE
            CBRFromModulus = (modulusPSI / 3214.0) ^ (1.0 / 0.669)
        End If

        If CBRFromModulus > 100 Then CBRFromModulus = 100
        If CBRFromModulus < 1 Then CBRFromModulus = 1
    End Function

    ''' <summary>
    ''' No clamping is applied here. For example, 2600 psi gives 100^(1/1.284), about 36.1.
    ''' </summary>
    Public Shared Function KValueFromModulus(ByVal modulus As SMS04AddIn.ORMapping.Pressure) As Double
        KValueFromModulus = (modulus.PSI / 26.0) ^ (1.0 / 1.284)
    End Function

    ''' <summary>
    ''' The layer set must implement IHaveFrostData, or the cast throws. Months count inclusively
    ''' and wrap over the year end. For example, start 11 and end 2 give 4 months, or 0.333; equal
    ''' start and end months give 1/12.
    ''' </summary>
    Friend Shared Function ThawWeakenedYearFraction(ByVal layerModel As pcToolsCore.ILayerSet) As Double
        Dim thawStartMonth As Integer = CType(layerModel, pcToolsCore.IHaveFrostData).ThawSeasonStartMonth
        Dim thawEndMonth As Integer = CType(layerModel, pcToolsCore.IHaveFrostData).ThawSeasonEndMonth
        Dim thawLengthMonths As Integer

        If thawStartMonth <= thawEndMonth Then
            thawLengthMonths = (thawEndMonth - thawStartMonth) + 1
        Else
            thawLengthMonths = (12 - thawStartMonth) + thawEndMonth + 1
        End If
        Return thawLengthMonths / 12.0
    End Function

    ''' <summary>
    ''' Only an exact zero is replaced; negative values pass through unchanged.
    ''' </summary>
    Friend Shared Function DealWithZeroPCN(ByVal inputPCN As Double) As Double
        If inputPCN = 0.0 Then
            DealWithZeroPCN = 0.1
        Else
            DealWithZeroPCN = inputPCN
        End If
    End Function

    ''' <summary>
    ''' Every value strictly between 0 and 1 becomes 0.997, not just values near 1. Values of 0 or
    ''' below and 1 or above are returned unchanged.
    ''' </summary>
    Friend Shared Function AdjustPartialBondValue(ByVal bondValue As Double) As Double
        If bondValue >= 1 Then Return bondValue
        If bondValue <= 0 Then Return bondValue
        'Need to adjust values between 0 and 1 as CalculateOutputThickness fortran routine
        'does not accurately calculate thicknesses when the partial bond value is 1.0 or close to 1.0.
        Return 0.997
    End Function

#End Region



End Class
End Namespace
