' Declares the evaluation side of APE. IAmAnAPEEvaluation extends IAmAnEvaluation and holds
' IAmAnAPE_LayerSet items; each of these extends IAmAnAPE_Or_LEEP_LayerSet, and so ILayerSet, and
' its layers are IAmAnAPE_Layer items that extend ILayer. CreateNewLayersetLowVolume takes a LEEP
' layer set plus surface temperature, five-day mean air temperature, kipsISM and pavement age, and
' returns an APE layer set. CalculateCBRsLowVolume on the APE layer set takes the same four
' numbers. The shared APE and LEEP layer set contract adds fourteen-group report rows and project
' frost and temperature change hooks.
Option Strict On
Option Explicit On

Imports EngineeringModule
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn

Namespace pcToolsCore
    ''' <summary>
    ''' DCPLayersets is declared here and again in IAmAnEvaluation with the same type, so an
    ''' implementing class has to satisfy both declarations.
    ''' </summary>
    Public Interface IAmAnAPEEvaluation
        Inherits IHaveIdentity, IHaveFDR, IAmAnEvaluation, ORMapping.IHaveLayerModelsThatCanReadWriteXML, ComponentModel.INotifyPropertyChanging, ComponentModel.INotifyPropertyChanged, ORMapping.ISaveChanges, ORMapping.IHaveCommonEvaluationFields
        ReadOnly Property DCPLayersets As IEnumerable(Of ILayerSet)
        Function EvaluationUID2EvaluationUID(ByVal Evaluation As IHaveFDR, ByVal WhichTypeOut As pc07.Evaluation_Test_Types) As String
        ReadOnly Property LayerSets As IEnumerable(Of IAmAnAPE_LayerSet)
        ReadOnly Property LayerSetsCollection As ORMapping.ICollectItems(Of IAmAnAPE_LayerSet)
        ''' <summary>
        ''' UID_FeatureDataRecord is passed ByRef, so the call may change the caller's variable as
        ''' well as returning the project UID.
        ''' </summary>
        Function ProjectUIDFromEvaluationUID(ByRef UID_FeatureDataRecord As String) As String

        Function CreateNewLayersetLowVolume(sourceLayerSet As IAmALEEP_LayerSet, ByVal degfPavementSurfaceTemperature As Double, ByVal degfFiveDayMeanAirTemp As Double, ByVal kipsISM As Double, ByVal yearsPavementAge As Double) As IAmAnAPE_LayerSet

    End Interface

    Public Interface IAmAnEvaluation
        Inherits IHaveIdentity, ORMapping.IHaveAnInspectionDate, IHaveAnFDRRecord, IHaveFrostSatationInformation, IHaveDrainageInformation
        ''' <summary>
        ''' PavementType is ByRef, so the call can change the caller's value. The category comes
        ''' back as an Integer.
        ''' </summary>
        Function GetStandardSubgradeStrengthCategory(ByRef PavementType As Integer, ByVal SubgradeStrength As Double) As Integer
        Property DrainageCalculatedLayerThickness As Double

        ReadOnly Property EvaluationType As String
        ReadOnly Property IsRigidSurface As Boolean
        ReadOnly Property IsFlexibleSurface As Boolean
        ReadOnly Property DCPLayersets As IEnumerable(Of ILayerSet)
        ReadOnly Property HasOverlay As Boolean
        Property UID_Final As String
        ReadOnly Property MemberCount As Integer
        ReadOnly Property UID_ServiceCode As String
        ReadOnly Property SeasonUIDs As HashSet(Of String)
        ReadOnly Property AllYear As ISeasonSet

    End Interface

    ''' <summary>
    ''' Pairs a representative vehicle with the sequence of traffic items; neither property can be
    ''' set.
    ''' </summary>
    Public Interface IHaveTrafficItems
        ReadOnly Property RepresentativeTrafficVehicle As ORMapping.IVehicle
        ReadOnly Property TrafficItems As IEnumerable(Of ITrafficItem)
    End Interface

    ''' <summary>
    ''' An APE layer adds strength, effective K, frost effective K and derived PCC values to
    ''' ILayer, each in plain, u and eng form.
    ''' </summary>
    Public Interface IAmAnAPE_Layer
        Inherits IHaveIdentity,
            ComponentModel.INotifyPropertyChanging,
            ComponentModel.INotifyPropertyChanged,
            ORMapping.ISaveChanges, ILayer

        Property Strength As Double
        Property uStrength As Double
        Property engStrength As Double
        Property EffectiveK As Double
        Property uEffectiveK As Double
        Property engEffectiveK As Double
        Property engFrostEffectiveK As Double
        Property uFrostEffectiveK As Double
        Property FrostEffectiveK As Double

        ''' <summary>
        ''' On the layer these PCC values are read-only. The layer set instead declares settable
        ''' properties of the same names, plus per-layer functions that take an IAmAnAPE_Layer.
        ''' </summary>
        ReadOnly Property EquivalentPCCThickness As Double
        ReadOnly Property engEquivalentPCCThickness As Double
        ReadOnly Property uEquivalentPCCThickness As Double
        ReadOnly Property WeightedPCCFlexStrength As Double
        ReadOnly Property engWeightedPCCFlexStrength As Double
        ReadOnly Property uWeightedPCCFlexStrength As Double

    End Interface

    Public Interface IAmAnAPE_LayerSet
        Inherits IHaveIdentity,
            ComponentModel.INotifyPropertyChanging,
            ComponentModel.INotifyPropertyChanged,
            IHaveAnOwner,
            IHaveAName,
            ORMapping.ISaveChanges, ORMapping.IHaveCommonEvaluationFields, IShowPseudoStructureCalculationResults, IAmAnAPE_Or_LEEP_LayerSet
        ''' <summary>
        ''' This narrows OrderedLayers to IAmAnAPE_Layer and shadows the ILayer version inherited
        ''' through ILayerSet, so implementers provide both.
        ''' </summary>
        ReadOnly Property OrderedLayers As IEnumerable(Of IAmAnAPE_Layer)
        ReadOnly Property LayersCollection As ORMapping.ICollectItems(Of IAmAnAPE_Layer)

        ReadOnly Property Results As IEnumerable(Of IAmAnAPE_Result)
        ReadOnly Property ResultsOrdered As IEnumerable(Of IAmAnAPE_Result)
        ReadOnly Property ResultsCollection As ORMapping.ICollectItems(Of IAmAnAPE_Result)

        Sub ClearResults()
        ''' <summary>
        ''' Takes both a vehicle UID and a traffic UID and returns a List, unlike the IEnumerable
        ''' returned by Results and ResultsOrdered.
        ''' </summary>
        Function Get_Results_ByVehicle(ByVal UID_Vehicle As String, ByVal UID_Traffic As String) As List(Of IAmAnAPE_Result)
        Sub EffectiveKValuesVerify()
        Property UID_FrostControllingLayer As String
        ReadOnly Property APEControllingTraffic As ITrafficPattern
        ''' <summary>
        ''' APEControllingTraffic is read-only, and this method is the declared way to supply it. It
        ''' also takes the OnTheFlyTrafficPatternResults that
        ''' ITrafficPattern.CalculateControllingTrafficForDesignLayerSet returns.
        ''' </summary>
        Sub SetAPEControllingTraffic(TP As ITrafficPattern, Results As OnTheFlyTrafficPatternResults)
        Property SYS_ControllingTrafficData As String
        Property SYS_DrainageSummary As String
        ReadOnly Property uFlexRigid As Boolean
        Property EquivalentPCCThickness As Double
        Property engEquivalentPCCThickness As Double
        Property uEquivalentPCCThickness As Double
        Property WeightedPCCFlexStrength As Double
        Property engWeightedPCCFlexStrength As Double
        Property uWeightedPCCFlexStrength As Double

        Function EquivalentPCCThicknessForLayer(ByVal whichLayer As IAmAnAPE_Layer) As Double
        Function engEquivalentPCCThicknessForLayer(ByVal whichLayer As IAmAnAPE_Layer) As Double
        Function uEquivalentPCCThicknessForLayer(ByVal whichLayer As IAmAnAPE_Layer) As Double
        Function WeightedPCCFlexStrengthForLayer(ByVal whichLayer As IAmAnAPE_Layer) As Double
        Function engWeightedPCCFlexStrengthForLayer(ByVal whichLayer As IAmAnAPE_Layer) As Double
        Function uWeightedPCCFlexStrengthForLayer(ByVal whichLayer As IAmAnAPE_Layer) As Double

        Sub CalculateCBRsLowVolume(ByVal degfPavementSurfaceTemperature As Double, ByVal degfFiveDayMeanAirTemperature As Double, ByVal kipsISM As Double, ByVal yearsPavementAge As Double)
        Function KValueIsMeaningfulForLayer(layer As IAmAnAPE_Layer) As Boolean

    End Interface

    Public Interface IAmAnAPE_Or_LEEP_LayerSet
        Inherits ILayerSet, ORMapping.IHaveResultsThatCanReadWriteXML, IHaveStructuralConditions
        ''' <summary>
        ''' Takes a whole DataTable rather than a single DataRow. Its dictionary has the same type
        ''' as the one FillInFourteenGroupReportResults receives.
        ''' </summary>
        Sub AddFourteenGroupReportResultsRows(reportTable As DataTable, groupVehicleToGroupColumnsAndTotalPasses As IDictionary(Of String, IHaveFourteenGroupReportRowInformation), frost As Boolean)


        ''' <summary>
        ''' Of the four project change hooks, only this one takes arguments: a flag for whether the
        ''' location exists and an error logging key.
        ''' </summary>
        Sub ProjectFrostLocationChanged(locationExists As Boolean, ErrorLoggingKey As Object)
        Sub ProjectFrostMonthsChanged()
        Sub ProjectDesignAirTemperatureChanged()
        Sub CalculateThawWeakenedSeasonFromWeatherStation()

    End Interface

End Namespace
