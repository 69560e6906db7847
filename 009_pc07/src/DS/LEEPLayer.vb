' Supplies layer behaviour for a layered elastic evaluation layer set. Default modulus and PCC
' flexural strength come from user preferences, and when no usable preference exists they fall
' back to the layer-type or base defaults. Flags and numbers are stored by key through
' BooleanValue and DoubleValue. Setting Limit reruns the seed-modulus setter. A thickness change
' on a non-Geo layer is offset on the owner's last Geo layer. Report results are plain stored
' values, and k-value and CBR are derived from Modulus, which is taken as pounds per square inch.
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04
Imports SMS04AddIn.AddIn
Imports SMS04AddIn.ORMapping

Namespace DS

    Partial Public Class LEEPLayer
        Inherits ORMappingLight.EvaluationLayer(Of pcToolsCore.IAmALEEP_LayerSet)
        Implements pcToolsCore.IAmALEEP_Layer

        Protected Overrides Function GetDefaultModulusInMPaImplementation(ByVal layerType As LayerType,
                                                                          ByVal materialTypeUID As String) As Double
            Dim DefaultModulus As Double

            Dim value As Double
            ' PCC layers always take the layer type's default for the material. Every other type
            ' first tries a preference keyed by its type ID and uses it only if it parses as a
            ' Double in the current culture. For example, a preference of "350" gives 350, while a
            ' missing or non-numeric preference falls through to DefModulus.
            If Not (layerType.TypeID = LayerTypes.TypeIDs.PCC) AndAlso
               Double.TryParse(DataAdapter.Preference(PCASEPreferences.ModulusPreferenceUIDs.LEEPModulusPreferenceID(CType(layerType.TypeID, LayerTypes.TypeIDs))), value) Then
                DefaultModulus = value
            Else
                DefaultModulus = layerType.DefModulus(materialTypeUID)
            End If

            Return DefaultModulus
        End Function

        Public Overrides Function GetDefaultPCCFlexStrengthInMPa() As Double
            Dim value As Double
            ' The preference overrides the base default only when it parses as a number. Otherwise
            ' the base class value is returned unchanged.
            If Double.TryParse(DataAdapter.Preference("LEEPDefaultPCCFlexStrength"), value) Then
                Return value
            Else
                Return MyBase.GetDefaultPCCFlexStrengthInMPa()
            End If
        End Function

        Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
            ' The base defaults are applied first so that the LEEP-specific frost code, modes and
            ' Limit set below overwrite them. New layers therefore start in "BackCalc" mode with
            ' Limit on.
            MyBase.InitializeCreateNewItemDefaultProperties()
            UID_FrostCode = "0-NFS"
            BackCalcMode = "BackCalc"
            AnalysisMode = "BackCalc"
            Limit = True
        End Sub

        Property Limit As Boolean Implements pcToolsCore.IAmALEEP_Layer.Limit
            Get
                ' Geo and bedrock layers report no limit regardless of what is stored under
                ' "Limit". The setter below leaves them untouched for the same reason.
                If LayerTypes.IsGeoOrBedrock(LayerTypeID) Then
                    Return False ' Always False
                Else
                    Return BooleanValue("Limit")
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Do nothing on GEO and BEDROCK
                If Not LayerTypes.IsGeoOrBedrock(LayerTypeID) Then
                    ' Reassigning uSeedModulus to itself runs its setter again while the new Limit
                    ' value is in effect.
                    BooleanValue("Limit") = value
                    ' Reconcile Modulus
                    uSeedModulus = uSeedModulus
                    ' Notifies listeners that ModulusHitLimit may have changed, because that value
                    ' can depend on the Limit just written.
                    RaisePropertyChanged("ModulusHitLimit")
                End If
            End Set
        End Property

        Property ModulusError As Double Implements pcToolsCore.IAmALEEP_Layer.ModulusError
            Get
                ' Plain stored value with no conversion or range check.
                Return DoubleValue("ModulusError")
            End Get
            Set(ByVal value As Double)
                DoubleValue("ModulusError") = value
            End Set
        End Property

        Protected Overrides Sub OnUpdateDefaultModulus(ByVal DefaultModulus As Double)
            ' The seed modulus always follows the new default. Modulus is overwritten only when
            ' the owning set does not use NDT and this layer is not SUBG; in every other case the
            ' current Modulus is kept.
            SeedModulus = DefaultModulus

            If Not Owner.UseNDT And Not (LayerTypeID = LayerTypes.TypeIDs.SUBG) Then
                Modulus = DefaultModulus
            End If
        End Sub

        Protected ReadOnly Property CanBeEvaluatedAsSubgrade As Boolean Implements pcToolsCore.IAmALEEP_Layer.CanBeEvaluatedAsSubgrade
            Get
                ' With no layer type the layer cannot be evaluated as subgrade. Only the six type
                ' IDs listed below return True.
                If LayerType Is Nothing Then Return False
                Select Case LayerType.TypeID
                    Case LayerTypes.TypeIDs.PCC, LayerTypes.TypeIDs.Bedrock, LayerTypes.TypeIDs.Boundary,
                         LayerTypes.TypeIDs.INS, LayerTypes.TypeIDs.Geo, LayerTypes.TypeIDs.SBASE
                        Return True
                End Select

                Return False
            End Get
        End Property

        Protected Overrides Function CalculateEn1Modulus(ByVal InputEngModulus As Double) As Double
            ' Delegates to the engineering routine, passing this layer so the routine can read the
            ' layer's own properties along with the input modulus.
            Return IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.CalculateEnLayeredElasticModulus(Me, InputEngModulus)
        End Function

        Property Subgrade As Boolean Implements pcToolsCore.IAmALEEP_Layer.Subgrade
            Get
                ' Stored flag. Nothing here ties it to CanBeEvaluatedAsSubgrade.
                Return BooleanValue("Subgrade")
            End Get
            Set(ByVal value As Boolean)
                BooleanValue("Subgrade") = value
            End Set
        End Property

        Property Surface As Boolean Implements pcToolsCore.IAmALEEP_Layer.Surface
            Get
                Return BooleanValue("Surface")
            End Get
            Set(ByVal value As Boolean)
                BooleanValue("Surface") = value
            End Set
        End Property

        Protected Overrides Sub OnUThicknessValueChanged(ByVal uDeltaThickness As Double)
            ' A change to the Geo layer itself is not propagated, so the Geo layer never offsets
            ' its own change. For any other layer, the last Geo layer in the owner's ordered
            ' layers absorbs the opposite change, clamped at zero. With Geo at 10 and a delta of
            ' +3 it becomes 7, a delta of +12 gives 0 rather than -2, and a delta of -4 gives 14.
            If Not Me.LayerTypeID = LayerTypes.TypeIDs.Geo Then
                Dim geoLayer As pcToolsCore.IAmALEEP_Layer = Owner.OrderedLayers.Where(Function(l) l.LayerTypeID = LayerTypes.TypeIDs.Geo).LastOrDefault
                If geoLayer IsNot Nothing Then geoLayer.uThickness = Math.Max(0, geoLayer.uThickness - uDeltaThickness)
            End If
        End Sub

        Protected Overrides Function OnUModulusChanged(ByVal metricValue As Double) As Double
            ' Negative input is kept as its magnitude, so -500 is stored as 500.
            Return Math.Abs(metricValue)
        End Function

#Region "DataAdapter Implemented Properties"

        'ManualResult results - no Layer Properties taken from the model

        ReadOnly Property Result_ControllingResult As Boolean
            Get
                ' Always False, because manual results carry no controlling-result flag.
                Return False
            End Get
        End Property

        'Layer Result values from SDD Model for Report

        Property LayerResultPseudoThickness As Double
            Get
                ' Each result property from here on stores and returns its backing value
                ' unchanged. The plain, u and eng variants of one result are separate values, and
                ' no setter converts or updates the others, so callers must fill each one they
                ' need.
                Return LayerResultPseudothicknessValue
            End Get
            Set(value As Double)
                LayerResultPseudothicknessValue = value
            End Set
        End Property
        Property uLayerResultPseudoThickness As Double
            Get
                Return uLayerResultPseudothicknessValue
            End Get
            Set(value As Double)
                uLayerResultPseudothicknessValue = value
            End Set
        End Property
        Property engLayerResultPseudoThickness As Double
            Get
                Return engLayerResultPseudothicknessValue
            End Get
            Set(value As Double)
                engLayerResultPseudothicknessValue = value
            End Set
        End Property
        Property LayerResultCBR() As Double
            Get
                Return LayerResultCBRValue
            End Get
            Set(value As Double)
                LayerResultCBRValue = value
            End Set
        End Property
        Property LayerResultAllowableLoad As Double
            Get
                Return LayerResultAllowableLoadValue
            End Get
            Set(value As Double)
                LayerResultAllowableLoadValue = value
            End Set
        End Property
        Property uLayerResultAllowableLoad As Double
            Get
                Return uLayerResultAllowableLoadValue
            End Get
            Set(value As Double)
                uLayerResultAllowableLoadValue = value
            End Set
        End Property
        Property engLayerResultAllowableLoad As Double
            Get
                Return engLayerResultAllowableLoadValue
            End Get
            Set(value As Double)
                engLayerResultAllowableLoadValue = value
            End Set
        End Property
        Property LayerResultAllowablePasses As Double
            Get
                Return LayerResultAllowablePassesValue
            End Get
            Set(value As Double)
                LayerResultAllowablePassesValue = value
            End Set
        End Property
        Property LayerResultFrostAllowablePasses As Double
            Get
                Return LayerResultFrostAllowablePassesValue
            End Get
            Set(value As Double)
                LayerResultFrostAllowablePassesValue = value
            End Set
        End Property
        Property LayerResultFrostAllowableLoad As Double
            Get
                Return LayerResultFrostAllowableLoadValue
            End Get
            Set(value As Double)
                LayerResultFrostAllowableLoadValue = value
            End Set
        End Property
        Property uLayerResultFrostAllowableLoad() As Double
            Get
                Return uLayerResultFrostAllowableLoadValue
            End Get
            Set(value As Double)
                uLayerResultFrostAllowableLoadValue = value
            End Set
        End Property
        Property engLayerResultFrostAllowableLoad As Double
            Get
                Return engLayerResultFrostAllowableLoadValue
            End Get
            Set(value As Double)
                engLayerResultFrostAllowableLoadValue = value
            End Set
        End Property
        Property LayerResultMinimumThickness As Double
            Get
                Return LayerResultMinimumThicknessValue
            End Get
            Set(value As Double)
                LayerResultMinimumThicknessValue = value
            End Set
        End Property
        Property uLayerResultMinimumThickness() As Double
            Get
                Return uLayerResultMinimumThicknessValue
            End Get
            Set(value As Double)
                uLayerResultMinimumThicknessValue = value
            End Set
        End Property
        Property engLayerResultMinimumThickness() As Double
            Get
                Return engLayerResultMinimumThicknessValue
            End Get
            Set(value As Double)
                engLayerResultMinimumThicknessValue = value
            End Set
        End Property
        Property LayerResultEquivalencyFactor() As Double
            Get
                Return LayerResultEquivalencyFactorValue
            End Get
            Set(value As Double)
                LayerResultEquivalencyFactorValue = value
            End Set
        End Property
        Property LayerResultExtraBase() As Double
            Get
                Return LayerResultExtraBaseValue
            End Get
            Set(value As Double)
                LayerResultExtraBaseValue = value
            End Set
        End Property

#End Region 'DataAdapter Implemented Properties

        'This function makes the AC Layer have a Modulus that depends solely
        'on temperature and modulus type and not external factors as per PCR 30177

        Protected Function SetACModulusFromTemperature(newModulus As Double) As Boolean
            ' Returns True only when the layer is AC, the analysis mode is exactly "Temp" and the
            ' modulus actually changes. Because new layers start in "BackCalc" mode, they return
            ' False until the mode is switched.
            If MaterialTypeID <> MaterialTypes.TypeIDs.AC Then Return False

            If AnalysisMode <> "Temp" Then Return False

            ' An equal value is not written and returns False. For example, Modulus 3000 with new
            ' value 3000 gives False, so callers can tell whether anything changed.
            If Modulus <> newModulus Then

                Modulus = newModulus

                Return True
            End If

            Return False

        End Function

        Private Function pcToolsCore_IAmALEEP_Layer_SetACModulusFromTemperature(newModulus As Double) As Boolean _
                            Implements pcToolsCore.IAmALEEP_Layer.SetACModulusFromTemperature

            ' Explicit interface member that forwards to the protected method, so interface
            ' callers get the same checks and return value.
            Return Me.SetACModulusFromTemperature(newModulus)
        End Function

        Public ReadOnly Property engKValueFromModulus As Double

            Get
                ' Modulus is wrapped as pounds per square inch before it is passed to the k-value
                ' routine. The result is in English units.
                Dim engModulus = New Pressure(Modulus, pcPressureUnits.PoundForcePerSquareInch)
                Return IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.KValueFromModulus(engModulus)
            End Get

        End Property

        Public ReadOnly Property KValueFromModulus As Double

            Get

                Dim kValue As Double = engKValueFromModulus
                ' Converts the English k-value from pounds per cubic inch to kilopascals per
                ' millimetre.
                Return SMS04AddIn.ORMapping.Units.Measurements.SoilReaction.Convert(pcSoilReactionUnits.PoundsPerCubicInch, pcSoilReactionUnits.KiloPascalsPerMillimeter, kValue)

            End Get

        End Property

        Public ReadOnly Property CBRFromModulus As Double

            Get
                ' Modulus is again taken as pounds per square inch, and the CBR from the routine
                ' is returned without any further conversion.
                Dim engModulus = New Pressure(Me.Modulus, pcPressureUnits.PoundForcePerSquareInch)
                Dim cbr As Double = IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.CBRValueFromModulus(engModulus)
                Return cbr
            End Get

        End Property

    End Class

End Namespace
