' Declares the layer set contract together with the season and traffic contracts it relies on.
' ILayerSet gathers many capability interfaces and adds layer ordering and editing, seasonal value
' checks, NDT storage, back-calculation records keyed by a LEEP NDT UID, bedrock depth bounds and
' temperature-based modulus helpers. ISeasonSet exposes ISeason items, and each ISeason exposes
' ISeasonalValue items, whose UID field names point to a season and a layer. ITrafficPattern owns
' a collection of ITrafficItem entries and exposes one of them as ControllingTraffic.
Imports EngineeringModule
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn

Namespace pcToolsCore




    ''' <summary>
    ''' Every member of the inherited capability interfaces is part of this contract, so an
    ''' implementing class provides all of them besides the members below. IAmAnAPE_Or_LEEP_LayerSet
    ''' builds on this interface.
    ''' </summary>
    Public Interface ILayerSet
        Inherits IHaveIdentity, IHaveAnOwner, IHaveAName,
            ORMapping.ISaveChanges,
            ORMapping.IHaveCommentAndExtendedData,
            IHaveSurfaceCategory,
            IHavePavmeentUseCategory,
            IHaveModulus,
            IHaveTraffic,
            IHaveFrostData,
            IHavePCCOVFlexStrength,
            IHaveRepresentative,
            IHaveLayerSetProperties,
            ORMapping.IHaveCommonEvaluationFields,
            IHaveLayersetContext,
            IHaveFrostDataFromProject,
            StaticLibraryTypes.IProvideLayersetSupportToCategoryRules,
            IHaveAnalysisCalculationOptions
        ReadOnly Property LocationName As String

        ReadOnly Property LocationNameBySectionID As String

        Sub DeleteLayer(ByVal Layer As ILayer)
        ''' <summary>
        ''' This takes the same HashSet type that ISeasonSet.SeasonUIDs and
        ''' IAmAnEvaluation.SeasonUIDs expose, so either can be passed straight in.
        ''' </summary>
        Sub VerifySeasonalValues(ByVal SeasonUIDs As HashSet(Of String))
        ''' <summary>
        ''' This overload takes no season list, leaving the choice of seasons to the implementer.
        ''' The other overload receives the season UIDs as a HashSet.
        ''' </summary>
        Sub VerifySeasonalValues()

        ReadOnly Property DrainageCalculatedLayerThickness As Double

        Sub LimitUserActions()
        ''' <summary>
        ''' Together with NormalizeLayerPositions, these edit layer order, while OrderedLayers,
        ''' AbsoluteLayerPosition, LayerAbove and LayerBelow read it. Each move takes the ILayer
        ''' itself rather than an index.
        ''' </summary>
        Sub MoveLayerDown(ByVal whichOne As ILayer)
        Sub MoveLayerUp(ByVal whichOne As ILayer)
        Sub NormalizeLayerPositions()
        ''' <summary>
        ''' Only the layer type UID, material type UID and design flag are required. The remaining
        ''' arguments are optional, with Nothing as the default traffic pattern and Airfield as the
        ''' default pavement use category. The new layer comes back as an ILayer.
        ''' </summary>
        Function AddNewLayer(ByVal UID_LayerType As String, ByVal UID_MaterialType As String, ByVal isDesign As Boolean, Optional ByVal UID_Season As String = "", Optional ByVal ServiceType As String = "", Optional ByVal TrafficPattern As ITrafficPattern = Nothing, Optional ByVal PavementUseCategory As IFeatureDataRecord.PavementUseCategories = IFeatureDataRecord.PavementUseCategories.Airfield, Optional ByVal CompactionString As String = "", Optional ByVal pavementtype As String = "") As ILayer
        ''' <summary>
        ''' Takes the layer together with design and LEEP flags and returns an ILayer, which the
        ''' interface does not require to be the same instance as ChangedLayer.
        ''' </summary>
        Function ChangeLayer(ByVal ChangedLayer As ILayer, ByVal isDesign As Boolean, ByVal isLeep As Boolean) As ILayer
        Sub CreateNewEvaluationLayers(ByVal SurfaceLayerTypeID As String, ByVal AllowUnsurfaced As Boolean, ByVal defaultFlexStrength As Double, SurfaceCategory As PavementStructureType.IDs)
        ReadOnly Property PavementStructureType As PavementStructureType.IDs
        ''' <summary>
        ''' Returns the permitted layer types for a structure type plus rigid, design and unsurfaced
        ''' flags. LayerTypeChangesAllowed instead takes the layer to change and has no unsurfaced
        ''' flag.
        ''' </summary>
        Function LayerTypesAllowed(ByVal ID As PavementStructureType.IDs, IsRigid As Boolean, ByVal IsDesign As Boolean, ByVal AllowUnsurfaced As Boolean) As IEnumerable(Of LayerType)
        Function LayerTypeChangesAllowed(ByVal layerToChange As ILayer, ByVal ID As PavementStructureType.IDs, ByVal IsRigid As Boolean, ByVal IsDesign As Boolean) As IEnumerable(Of LayerType)
        Sub ImportLayers(ByVal source As ILayerSet)
        ReadOnly Property LayersetName As String
        Sub Delete()
        Function Copy() As ILayerSet
        Sub Layers_Clear()
        ReadOnly Property NDTsCollection As ORMapping.ICollectItems(Of IAmALEEP_NDT)

        ''' <summary>
        ''' Takes a List of the raw pc07 drop type. Because List(Of T) is invariant, a List(Of
        ''' IAmAnNDTFWDDrop) has to be converted to a List of the raw type before it can be passed.
        ''' </summary>
        Sub SaveLEEP_NDTs(ByVal drops As List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw))

        ''' <summary>
        ''' Each progress report is a Tuple of a String and an Integer. The result has the same
        ''' element type as NDTsCollection, and ErrorLoggingKey is passed as a plain Object.
        ''' </summary>
        Function RunBackCalculation(Progress As IProgress(Of Tuple(Of String, Integer)), ErrorLoggingKey As Object) As IEnumerable(Of IAmALEEP_NDT)

        ''' <summary>
        ''' This function and the Get back-calculation functions below are keyed by the LEEP NDT
        ''' UID. This one also takes a layer number and returns a single Double.
        ''' </summary>
        Function getLayerBackCalcMod(LEEP_NDTuid As String, LayerNumber As Integer) As Double

        Function GetLEEP_BackCalculationLayer(ByVal LEEP_NDTuid As String) As IEnumerable(Of IAmALEEP_BackCalculationLayer)

        Function GetLEEP_BackCalculationRMSE(ByVal LEEP_NDTUID As String) As IEnumerable(Of IAmALEEP_BackCalculationRMSE)

        ''' <summary>
        ''' Each of the three Create methods takes a whole List of records. The layer and RMSE lists
        ''' use the same element types that the matching Get functions return.
        ''' </summary>
        Sub CreateLEEP_BackCalculationDefl(ByVal BackCalculationDeflectionList As List(Of IAmALEEP_BackCalculationDefl))
        Sub CreateLEEP_BackCalculationRMSE(ByVal BackCalculationrmse As List(Of IAmALEEP_BackCalculationRMSE))
        Sub CreateLEEP_BackCalculationLayer(ByVal BackCalculationLayers As List(Of IAmALEEP_BackCalculationLayer))
        Function GetSubgradeStrength() As Double

        Sub GetEffectiveKValues()
        Function engMeanPavementTemp() As Double
        Function CalculateACModulusBasedOnAverageETemp(ByVal ACThickness As Double, ByVal PavementSurfaceTemp As Double) As Double
        Function CalculateACModulusBasedOnAverageETemp(ByVal ACThickness As Double, ByVal PavementSurfaceTemp As Double, ByVal FiveDayMeanAirTemperature As Double) As Double
        ReadOnly Property GetSelectedBasinCount As Integer
        ReadOnly Property GetAvailableBasinCount As Integer
        Function HasBackcalculationDefl() As Boolean
        Function HasRepresentativeBasin() As Boolean
        ReadOnly Property TopSurfaceLayerIsAsphalt As Boolean
        ReadOnly Property CanBeEvaluatedAsFlexibleOrRigid As Boolean
        Function GetRepresentativeDrop() As String
        Function GetRepresentativeStation() As String
        ''' <summary>
        ''' Average, minimum and maximum bedrock depth each come in an unprefixed, a u-prefixed and
        ''' an eng-prefixed form, making nine settable properties in all.
        ''' </summary>
        Property AvgDepthOfBedrock As Double
        Property engAvgDepthOfBedrock As Double
        Property MinDepthOfBedrock As Double
        Property MaxDepthOfBedrock As Double
        Property uAvgDepthOfBedrock As Double
        Property uMaxDepthOfBedrock As Double
        Property uMinDepthOfBedrock As Double
        Property engMinDepthOfBedrock As Double
        Property engMaxDepthOfBedrock As Double
        Property FailureSCI As Double
        Property SYS_Dirty As Boolean 'indicates if continuous result is processed
        ReadOnly Property uDeflectionText As String

        ReadOnly Property OrderedLayers As IEnumerable(Of ILayer)
        ReadOnly Property UID_ServiceCode As String

        ''' <summary>
        ''' Gives a layer's position as an Integer. LayerAbove and LayerBelow each take a layer and
        ''' return an adjacent ILayer.
        ''' </summary>
        Function AbsoluteLayerPosition(ByVal whichLayer As ILayer) As Integer
        Function LayerAbove(ByVal myLayer As ILayer) As ILayer
        Function LayerBelow(ByVal myLayer As ILayer) As ILayer
        Function ThereIsAFrostSusceptibleLayer() As Boolean
        ''' <summary>
        ''' Answers with a Tuple of a Boolean and a Double, read through Item1 and Item2, so both
        ''' values come from one call.
        ''' </summary>
        Function LayerIsPartOfFullyBondedPCCStructure(ByVal whichLayer As ILayer) As Tuple(Of Boolean, Double)

        Sub SetLayerModulusFromTemperature(engNewModulus As Double)
        Sub UpdateSubgradeLayersIfNeeded()
    End Interface

    ''' <summary>
    ''' SeasonItems gives the seasons as an IEnumerable and SeasonsCollection as an ORMapping
    ''' collection. newSeason and newDefaultSeason each return an ISeason, and DeleteSeason takes
    ''' one.
    ''' </summary>
    Public Interface ISeasonSet
        Inherits IHaveIdentity, ORMapping.ISaveChanges
        Sub Delete()
        Sub DeleteSeason(Season As ISeason)
        Function newSeason() As ISeason
        Function newDefaultSeason() As ISeason
        Property SYS_IsAllYear() As Boolean
        Property UID_SEASNSETUniqueID() As String
        Property UID_SEASNSETProject() As String
        Property SeasonSetName() As String
        Property UID_VerifyId() As String
        Property Deleteable() As Boolean

        ReadOnly Property SeasonItems As IEnumerable(Of ISeason)
        ReadOnly Property SeasonsCollection As ORMapping.ICollectItems(Of ISeason)

        ReadOnly Property SeasonUIDs As HashSet(Of String)

        Function ValueEquals(OtherSeasonSet As ISeasonSet) As Boolean
    End Interface

    ''' <summary>
    ''' A season has two pairs of bounds plus a SeasonNumber: StartingPoint and EndingPoint as
    ''' Doubles, and StartingDay and EndingDay as Integers. Its UID_SEASNSETUniqueID has the same
    ''' name as the ISeasonSet property.
    ''' </summary>
    Public Interface ISeason
        Inherits IHaveIdentity, ORMapping.ISaveChanges
        Property UID_SEASNUniqueID() As String
        Property UID_SEASNSETUniqueID() As String
        Property SeasonNumber() As Integer
        Property StartingPoint() As Double
        Property EndingPoint() As Double
        Property StartingDay() As Integer
        Property EndingDay() As Integer
        ReadOnly Property SeasonalValueItems As IEnumerable(Of ISeasonalValue)

        Function ValueEquals(ByVal OtherSeason As ISeason) As Boolean

    End Interface




    ''' <summary>
    ''' Holds modulus, CBR, K value, effective K, Poisson's ratio and bond values. Modulus, K value
    ''' and effective K also come in u and eng forms, while CBR, PoissonsRatio and Bond have only
    ''' one form.
    ''' </summary>
    Public Interface ISeasonalValue
        Inherits IHaveIdentity, ORMapping.ISaveChanges
        Property uModulus As Double
        Property UID_SEASNVUniqueID() As String
        Property UID_SEASNVSEANSUniqueID() As String
        Property UID_SEASNVLYRUniqueID() As String
        Property Modulus() As Double
        Property CBR() As Double
        Property KValue() As Double
        Property uKValue() As Double
        Property engKValue() As Double
        Property EffectiveK() As Double
        Property uEffectiveK() As Double
        Property engEffectiveK() As Double
        Property PoissonsRatio() As Double
        Property Bond() As Double
        Property engModulus As Double
        Sub ApplyUIDMappingsAfterCopy(FDRUIDMapping As IDictionary(Of String, String), TrafficPatternUIDMapping As IDictionary(Of String, String), SeasonSetUIDMapping As IDictionary(Of String, String), SeasonUIDMapping As IDictionary(Of String, String))


    End Interface

    Public Interface ITrafficItem
        Inherits IHaveIdentity,
            IHaveAnOwner,
            ORMapping.ISaveChanges
        ReadOnly Property Vehicle As ORMapping.IVehicle
        Property UID_TRFCUniqueID() As String
        Property UID_TRFCPTRNUniqueID() As String
        Property UID_Vehicle() As String
        Property Load() As Double
        Property Passes() As Double
        Property ApplyInPeriod() As Integer
        Property StartInPeriod() As Double
        Property StopInPeriod() As Double
        Property GrowthRate() As Double
        Property TotalPasses() As Double
        Property EquivalentPasses As Double
        Property uLoad As Double
        Property Passes_D As Double 'TrafficPasses - delegate property for userControl
        Property uLoad_CD As Double 'TrafficLoad - delegate property for userControl
        Property engLoad As Double

        Function ValidatePasses(ByVal Passes As Double, ByVal IsAirfield As Boolean) As String
        Function ValidateLoad(ByVal Load As Double) As String

    End Interface

    ''' <summary>
    ''' StandardCopyModes is nested in the interface, so code names it
    ''' ITrafficPattern.StandardCopyModes. ControllingTraffic is a read-only ITrafficItem, and
    ''' TrafficCollection holds the pattern's items.
    ''' </summary>
    Public Interface ITrafficPattern
        Inherits IHaveIdentity, IHaveAnOwner, ORMapping.ISaveChanges
        Enum StandardCopyModes
            OnlyTrafficIsReadonly
            ReadWriteCopy
            ReadOnlyCopy
        End Enum

        Function CalculateControllingTraffic() As Double
        ''' <summary>
        ''' Returns OnTheFlyTrafficPatternResults, the type that SerializeTraffic takes to produce a
        ''' String and that IAmAnAPE_LayerSet.SetAPEControllingTraffic takes alongside a pattern.
        ''' The subgrade category and traffic area UIDs are optional.
        ''' </summary>
        Function CalculateControllingTrafficForDesignLayerSet(ByVal D As IDesign, ByVal L As IDesignLayerset, Optional ByVal UID_TPSubgradeCategory As String = "", Optional ByVal UID_TPTrafficArea As String = "") As OnTheFlyTrafficPatternResults
        Function GetVehicleListItems() As List(Of VehicleListItems)
        Function GetVehiclesForChooseControlling() As List(Of VehicleListItems)
        Function SerializeTraffic(ByVal Results As OnTheFlyTrafficPatternResults) As String

        Property UID_PatternType As String
        Property UID_PavementUseCategory As String
        Property UID_TPControllingTraffic As String 'AA-45DC8D86-42BA-4379-BBB3-54300644A5AB
        Property UID_TPPavementType As String 'AsphaltConcrete
        Property PatternName As String
        ReadOnly Property ControllingTraffic As ITrafficItem
        ReadOnly Property TrafficCollection As ORMapping.ICollectItems(Of ITrafficItem)
        Function UnboundClone(ByVal patternTraffic As ITrafficItem) As ITrafficItem
        ''' <summary>
        ''' Save and ErrorLoggingKey are required here, while UnboundClone takes an existing traffic
        ''' item and returns another ITrafficItem.
        ''' </summary>
        Function newTrafficItem(ByVal UID_Vehicle As String, ByVal Save As Boolean, ErrorLoggingKey As Object) As ITrafficItem
        Property SYS_AllowChanges As Boolean 'used to allow code to set the value/ Also used to disable the value change process.
        Property SYS_AllowHeaderChanges As Boolean
        Property UID_SRCpattern As String
        Property UID_TPPavementUseCategory As String 'Airfield, Highway, etc.
        Property UID_TPPavementSurfaceCategory As String 'Rigid, Flexile
        Property UID_TPPatternType As String 'Single Axle Equivalency
        Property UID_TPDesignPeriodType As String 'Annual
        Property SYS_UseInDesign As Boolean
        Property SYS_UseInEvaluation As Boolean
        Property UID_TPSubgradeCategory As String
        Property UID_TPTrafficArea As String
        Property EquivalentPasses As Double
        Property UID_VehicleId As String 'DCPControllingTraffic, but UID_VehicleId for the UserControl _Get
        Property VehicleName As String
        Property AutoDetect As Boolean
        Property Passes() As Double
        Property DesignPeriods As Integer
        Property LoadTransfer As Double
        Property engWanderWidth As Double
        Property WanderWidth As Double
        Property uWanderWidth As Double
        Property uLoad As Double
        Property engLoad As Double
        ReadOnly Property uLoadText As String
        Property Load As Double
    End Interface

End Namespace
