Imports pcToolsCore.StaticLibraryTypes.LayerTypes
Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore
    ''' <summary>
    ''' One layer in a layer set. Most quantities come as plain, u- and eng-prefixed members of one
    ''' value; use the form that matches the units you hold.
    ''' </summary>
    Public Interface ILayer
        Inherits SMS04.ApplicationAddIns.IHaveIdentity
        Inherits SMS04.ApplicationAddIns.IHaveAnOwner

        ''' <summary>
        ''' Both arguments are optional, so a default modulus can be asked for a layer or material
        ''' type other than this layer's own.
        ''' </summary>
        Function GetDefaultModulusInMPa(Optional ByVal layerType As StaticLibraryTypes.LayerType = Nothing, Optional ByVal materialTypeUID As String = Nothing) As Double
        Function GetDefaultPCCFlexStrengthInMPa() As Double

        Sub SetModulusToDefault()
        Sub SetNotAllowed()

        ''' <summary>
        ''' Layer must be able to move up?
        ''' </summary>
        Property SYS_AllowMoveUp As Boolean
        ''' <summary>
        ''' Layer must be able to move down?
        ''' </summary>
        Property SYS_AllowMoveDown As Boolean


        ''' <summary>
        ''' Layer must be able to change type!
        ''' </summary>
        Property SYS_AllowTypeChange As Boolean
        ''' <summary>
        ''' The SYS_Allow flags are settable, so the moving, retyping and deleting rules are held
        ''' per layer.
        ''' </summary>
        Property SYS_AllowDelete As Boolean

        ''' <summary>
        ''' Is this layer within the asphalt category? Only meaningful if the material type is set.
        ''' </summary>
        ReadOnly Property IsAsphalt As Boolean
        ''' <summary>
        ''' Is this layer within the pcc category? Only meaningful if the material type is set.
        ''' </summary>
        ReadOnly Property IsPCC As Boolean
        ''' <summary>
        ''' Is this layer within the surface category (maybe the same as asphalt or pcc)?
        ''' </summary>
        ReadOnly Property IsSurface As Boolean     ' AC, chip, PCC category
        ''' <summary>
        ''' Is this an exceptional case where an asphalt overlay is on a CBR-supported base?
        ''' </summary>
        ReadOnly Property IsOverlay As Boolean     ' the only asphalt overlay case allowed (over CBR base)
        ''' <summary>
        ''' Is this a base layer?
        ''' </summary>
        ReadOnly Property IsBase As Boolean     ' Anything modeled as a CBR
        ''' <summary>
        ''' Is this a subbase layer?
        ''' </summary>
        ReadOnly Property IsSubbase As Boolean
        ''' <summary>
        ''' Is this a subgrade layer
        ''' </summary>
        ReadOnly Property IsSubgrade As Boolean
        ''' <summary>
        ''' Is material type considered frost susceptible? Returns False if material type unspecified.
        ''' </summary>
        ReadOnly Property IsFrostSusceptible As Boolean
        ''' <summary>
        ''' Is material type considered a non-cohesive soil? Returns False if material type is not specified.
        ''' </summary>
        ReadOnly Property IsNonCohesiveSoil As Boolean

        Property LayerModulusHitUpperLimit As Boolean
        Property LayerModulusHitLowerLimit As Boolean

        ''' <summary>
        ''' Takes season UIDs as a HashSet, matching ICollectSeasonSets.SeasonUIDs.
        ''' </summary>
        Sub VerifySeasonalValues(SeasonUIDs As HashSet(Of String))
        Property UID_Season As String
        Function newSeasonalValue() As ISeasonalValue
        ''' <summary>
        ''' ErrorLoggingKey is an Object passed through for logging while defaults are applied from
        ''' the season set.
        ''' </summary>
        Sub SetDefaultValues(seasonset As ISeasonSet, ErrorLoggingKey As Object)
        ReadOnly Property SeasonalValues As IEnumerable(Of ISeasonalValue)
        ReadOnly Property SeasonalValuesCollection As ICollectItems(Of ISeasonalValue)

        Property engBackCalcModulus As Double
        Property uBackCalcModulus As Double
        Property BackCalcModulus As Double

        Property BackCalcMode As String

        Property SeedModulus As Double
        Property uSeedModulus As Double
        Property engSeedModulus As Double

        Property MinModulus As Double
        Property uMinModulus As Double
        Property engMinModulus As Double

        Property MaxModulus As Double
        Property uMaxModulus As Double
        Property engMaxModulus As Double

        Property AnalysisMode As String
        Sub OnUseBackcalcChanged()
        ''' <summary>
        ''' The layer below is passed in, so this layer can respond to a change in that layer's seed
        ''' modulus or modulus.
        ''' </summary>
        Sub OnLayerBelowSeedModulusChanged(layerBelow As ILayer)
        Sub OnLayerBelowModulusChanged(layerBelow As ILayer)


        ''' <summary>
        ''' The Result_ forms are read-only, while the LayerResultIsControlling pair below can be
        ''' set.
        ''' </summary>
        ReadOnly Property Result_ControllingResult As Boolean
        ReadOnly Property Result_FrostControllingResult As Boolean

        Property LayerResultIsControllingLayer As Boolean
        Property LayerResultIsControllingLayerFrost As Boolean

        ''' <summary>
        ''' LayerTypeID and UID_LayerType are both settable; LayerType is read-only.
        ''' </summary>
        Property LayerTypeID As StaticLibraryTypes.LayerTypes.TypeIDs
        Property UID_LayerType As String
        ReadOnly Property LayerType() As StaticLibraryTypes.LayerType

        Property UID_MaterialType As String
        ReadOnly Property MaterialType() As StaticLibraryTypes.IMaterialType

        Property MaterialTypeID As StaticLibraryTypes.MaterialTypes.TypeIDs        ' for convenience
        ReadOnly Property MaterialTypeName As String
        ReadOnly Property LayerTypeName As String
        ''' <summary>
        ''' LayerNumber is read-only, unlike LayerPositionInCategory.
        ''' </summary>
        ReadOnly Property LayerNumber As Integer
        Property LayerPositionInCategory As Integer                         ' for ordering
        ''' <summary>
        ''' By that rule, LayerPositionInCategory 2 gives RelativeLayerNumber 3.
        ''' </summary>
        ReadOnly Property RelativeLayerNumber As Integer ' the layer number within a category, find the position in the category and add one to it.

        Property UID_FrostCode As String        ' FC
        Property Thickness As Double
        Property uThickness As Double
        Property engThickness As Double
        Property Modulus As Double
        Property uModulus As Double
        Property engModulus As Double

        Property BaseEquivalencyFactor As Double        ' KU
        Property SubbaseEquivalencyFactor As Double        ' KL

        Property PoissonsRatio As Double

        Property Bond As Double

        Property DryWeight As Double
        Property uDryWeight As Double
        Property engDryWeight As Double

        Property MoistureContent As Double

        ''' <summary>
        ''' CBR is a Double, but uCBR is a String, unlike the other u forms.
        ''' </summary>
        Property CBR As Double
        Property uCBR As String

        Property FlexStrength As Double
        Property uFlexStrength As Double
        Property engFlexStrength As Double

        Property KValue As Double
        Property engKValue As Double
        Property uKValue As Double

        Property EffectiveK As Double
        Property engEffectiveK As Double
        Property uEffectiveK As Double

        Property FrostEffectiveK As Double
        Property engFrostEffectiveK As Double
        Property uFrostEffectiveK As Double

        Property LayerResultPseudoThickness As Double
        Property uLayerResultPseudoThickness As Double
        Property engLayerResultPseudoThickness As Double

        ''' <summary>
        ''' Per-layer outputs. The frost outputs are kept in separate members so both sets survive
        ''' one calculation.
        ''' </summary>
        Property LayerResultCBR As Double
        Property LayerResultAllowableLoad As Double
        Property uLayerResultAllowableLoad As Double
        Property engLayerResultAllowableLoad As Double
        Property LayerResultAllowablePasses As Double

        Property LayerResultFrostAllowablePasses As Double
        Property LayerResultFrostAllowableLoad As Double
        Property uLayerResultFrostAllowableLoad As Double
        Property engLayerResultFrostAllowableLoad As Double

        Property LayerResultMinimumThickness As Double
        Property uLayerResultMinimumThickness As Double
        Property engLayerResultMinimumThickness As Double

        Property LayerResultEquivalencyFactor As Double
        Property LayerResultExtraBase As Double
        Property uLayerResultExtraBase As Double
        Property engLayerResultExtraBase As Double

        Property LayerResultExtraAsphalt As Double
        Property uLayerResultExtraAsphalt As Double
        Property engLayerResultExtraAsphalt As Double

    End Interface


End Namespace
