' Declares what a design exposes: its vehicles, its layersets, and values for effective k, wander
' width, drainage and slopes. Most values come as a plain property plus eng and u forms, and
' several have read-only Minimum and Maximum partners. INotifyPropertyChanging and
' INotifyPropertyChanged let an implementer raise PropertyChanging before a change and
' PropertyChanged after it. Layersets are reached both through LayersetsCollection and through the
' plain sequence Layersets.
Imports SMS04.ApplicationAddIns
Imports System.ComponentModel
Imports SMS04AddIn.ORMapping


Namespace pcToolsCore

Public Interface IDesign
    Inherits IHaveIdentity, INotifyPropertyChanging, INotifyPropertyChanged, ISaveChanges, IHaveFDR, IAmAnEvaluation, IHaveDesignPropertyNames

    ''' <summary>
    ''' Keyed by String and exposed only through a getter, so callers can look up IVehicle entries
    ''' but cannot replace the dictionary itself.
    ''' </summary>
    ReadOnly Property Vehicles() As IDictionary(Of String, IVehicle)

    ReadOnly Property AccountForDrainage As Boolean

    ReadOnly Property EvidenceOfFrost As Boolean

    ''' <summary>
    ''' Takes only the traffic area UID. IDesignLayerset.UpdateWanderWidth takes that UID and also a
    ''' SYS_FDRUseCategory string.
    ''' </summary>
    Sub UpdateWanderWidth(ByVal UID_TrafficArea As String)

    ReadOnly Property LayersetsCollection() As ICollectItems(Of IDesignLayerset)

    Function AddLayerModel(ByVal Name As String, ByVal UID_PavementStructureType As String, ByVal UID_AnalysisType As String, ByVal UID_TrafficArea As String, ByVal UID_TrafficPattern As String, ByVal UseDrainage As Boolean, ByVal FacilityType As Integer) As IDesignLayerset

    ReadOnly Property Layersets() As IEnumerable(Of IDesignLayerset)

    ''' <summary>
    ''' IDesignLayerset and IDesignLayer take the same four string-to-string maps (FDR, traffic
    ''' pattern, season set, season), so every level of a copied design can be given the same maps.
    ''' </summary>
    Sub ApplyUIDMappingsAfterCopy(ByVal FDRUIDMapping As IDictionary(Of String, String), ByVal TrafficPatternUIDMapping As IDictionary(Of String, String), ByVal SeasonSetUIDMapping As IDictionary(Of String, String), ByVal SeasonUIDMapping As IDictionary(Of String, String))

    Property SYS_AirfieldDesignType As String


    Property UID_DSGNSSVUniqueID As String

    Function TrafficPatternForLayerSet(ByVal UID As String) As ITrafficPattern

    Property UID_DesignOverlayType() As String

    Property Name() As String
    Property Information() As String

    ''' <summary>
    ''' ILayer also declares EffectiveK, FrostEffectiveK and their eng and u forms. The design's
    ''' values and each layer's values are separate members, and the interface does not link them.
    ''' </summary>
    Property EffectiveK() As Double
    Property engEffectiveK() As Double
    Property uEffectiveK() As Double

    Property FrostEffectiveK() As Double
    Property engFrostEffectiveK() As Double
    Property uFrostEffectiveK() As Double

    Property ReducedSubgradeEffectiveK() As Double
    Property engReducedSubgradeEffectiveK() As Double
    Property uReducedSubgradeEffectiveK() As Double

    Property StructuralConditionIndex() As Double
    Property PCI() As Double
    Property LoadDistress() As Double
    ''' <summary>
    ''' IDesignLayerset declares WanderWidth with its u and eng forms again, so each layerset holds
    ''' a value of its own.
    ''' </summary>
    Property WanderWidth() As Double
    Property uWanderWidth() As Double
    Property engWanderWidth() As Double

    Property Recalculate() As Boolean
    ''' <summary>
    ''' Each layerset has its own CalcFactRigidOverlayCb and CalcFactRigidOverlayCr alongside these
    ''' two design-level values.
    ''' </summary>
    Property DefaultRigidOverlayCSubB As Double
    Property DefaultRigidOverlayCSubR As Double

    Property DesignStormIndex() As Double
    Property engDesignStormIndex() As Double

    Property LengthOfDrainagePath() As Double


    Property PermeabilityOfDrainageMaterial() As Double


    Property EffectivePorosity() As Double
    ''' <summary>
    ''' Read-only bounds named after EffectivePorosity. These bounds, like the other Minimum and
    ''' Maximum pairs here, cannot be set through this interface.
    ''' </summary>
    ReadOnly Property EffectivePorosityMinimum() As Double
    ReadOnly Property EffectivePorosityMaximum() As Double



    Property PercentSlopeOfDrainagePath() As Double
    ReadOnly Property PercentSlopeOfDrainagePathMinimum() As Double
    ReadOnly Property PercentSlopeOfDrainagePathMaximum() As Double


    Property InfiltrationCoefficient() As Double
    ReadOnly Property InfiltrationCoefficientMinimum() As Double
    ReadOnly Property InfiltrationCoefficientMaximum() As Double

    ''' <summary>
    ''' Typed Integer rather than Boolean, so callers compare its value instead of testing it as a
    ''' flag.
    ''' </summary>
    Property EnableDrainagePathCalculations() As Integer
    Property PercentTransverseSlope() As Double
    ReadOnly Property PercentTransverseSlopeMinimum() As Double
    ReadOnly Property PercentTransverseSlopeMaximum() As Double

    Property LengthofTransverseSlope() As Double
    Property engLengthofTransverseSlope() As Double
    Property uLengthofTransverseSlope() As Double

    ReadOnly Property uLengthOfTransverseSlopeMinimum() As Double
    ReadOnly Property uLengthOfTransverseSlopeMaximum() As Double

    Property PercentLongitudinalSlope() As Double
    ReadOnly Property PercentLongitudinalSlopeMinimum() As Double
    ReadOnly Property PercentLongitudinalSlopeMaximum() As Double


    Property DrainageLayerThickness() As Double
    Property LengthOfSlope() As Double
    Property engLengthOfSlope() As Double
    Property TimeFor85PercentDrainage() As Double
    Property engDrainageCalculatedLayerThickness() As Double
    Property engDrainageLayerThickness As Double
    Property engLengthOfDrainagePath() As Double
    Property DrainageMinimumThickness() As Double
    Property uDrainageMinimumThickness() As Double
    Property engDrainageMinimumThickness() As Double
    Property engPermeabilityOfDrainageMaterial() As Double
    Property uPermeabilityOfDrainageMaterial() As Double
    ReadOnly Property uPermeabilityOfDrainageMaterialMinimum() As Double
    ReadOnly Property uPermeabilityOfDrainageMaterialMaximum() As Double
    Property uDrainageCalculatedLayerThickness() As Double
    Property uDesignStormIndex() As Double
    ReadOnly Property uDesignStormIndexMinimum() As Double
    ReadOnly Property uDesignStormIndexMaximum() As Double
    Property uLengthOfSlope() As Double
    Property uDrainageLayerThickness() As Double
    ReadOnly Property uDrainageLayerThicknessUnits() As String
    Property uLengthOfDrainagePath() As Double
    ReadOnly Property uLengthOfDrainagePathMinimum() As Double
    ReadOnly Property uLengthOfDrainagePathMaximum() As Double


    ''' <summary>
    ''' Read-only strings like uDrainageLayerThicknessUnits. The interface never sets them, so their
    ''' text comes from the implementer.
    ''' </summary>
    ReadOnly Property FootMeterUnit() As String
    ReadOnly Property InchMillimeterUnit() As String


End Interface

End Namespace
