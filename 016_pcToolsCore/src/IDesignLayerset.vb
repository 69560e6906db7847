' Declares a design layerset: its traffic area and pattern, season set, layers, frost and drainage
' settings, the calculations run over it and the AASHTO ESAL estimates. Outputs appear in several
' places: DataSet properties, the controlling-traffic members, the ByRef parameters of
' GetPCCJointAndDowelRequirements and the Double returns of the estimate functions.
Imports SMS04.ApplicationAddIns
Imports System.ComponentModel
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore

    Public Interface IDesignLayerset
        Inherits IHaveIdentity, ISaveChanges, ILayerSet, IHaveLayersThatCanReadWriteXML, IHaveDesignTypeAndPavementType, ISupportLESystemCalculation


        ''' <summary>
        ''' u-prefixed bounds named after IDesignLayer.uFlexuralStrength and ILayer.uDryWeight. Dry
        ''' weight has only a maximum.
        ''' </summary>
        ReadOnly Property uMinFlexuralStrength As Double
        ReadOnly Property uMaxFlexuralStrength As Double
        ReadOnly Property uDryWeightMax As Double
        Property UseDrainage As Boolean


        ReadOnly Property PavementTypeName() As String
        ReadOnly Property TrafficAreaName() As String
        ReadOnly Property TrafficPatternName() As String
        ''' <summary>
        ''' TrafficArea and UID_TrafficArea are both settable, giving two handles on the area. The
        ''' interface does not say how the two stay in step.
        ''' </summary>
        Property TrafficArea() As StaticLibraryTypes.ITrafficAreaType
        ReadOnly Property AnalysisTypeName() As String
        Property FrostLimitedSubgradePrep() As Double
        Property engFrostLimitedSubgradePrep() As Double
        Property uFrostLimitedSubgradePrep() As Double
        Property FrostReducedSubgradePrep() As Double
        Property engFrostReducedSubgradePrep() As Double
        Property uFrostReducedSubgradePrep() As Double
        Property AASHTO_ESALs As Double
        Property UID_TrafficArea() As String
        Property SYS_DepthOfCompactionClass() As String
        Property SYS_SurfaceDamageResults() As DataSet
        Property SYS_SubgradeDamageResults As DataSet

        Property UID_DSGNTPUniqueId() As String
        Property UID_SeasonSetUniqueID() As String
        ''' <summary>
        ''' SeasonSet is read-only while UID_SeasonSetUniqueID is settable. AllYear is a second
        ''' read-only ISeasonSet.
        ''' </summary>
        ReadOnly Property SeasonSet() As ISeasonSet
        Property CalcFactRigidOverlayCb() As Double
        Property CalcFactRigidOverlayCr() As Double
        Sub UpdateWanderWidth(ByVal SYS_FDRUseCategory As String, ByVal UID_TrafficArea As String)
        Sub UpdateLoadTransfer(ByVal SYS_FDRUseCategory As String)
        Property WanderWidth() As Double
        Property uWanderWidth() As Double
        Property engWanderWidth() As Double

        Sub SetAnalyze()
        ''' <summary>
        ''' A HashSet(Of String), which is the type ILayer.VerifySeasonalValues takes, so the set
        ''' can be passed straight to each layer.
        ''' </summary>
        ReadOnly Property SeasonUIDs() As HashSet(Of String)
        ReadOnly Property TrafficPattern() As ITrafficPattern

        ReadOnly Property LayersCollection() As ICollectItems(Of IDesignLayer)
        ReadOnly Property OrderedLayersList() As List(Of IDesignLayer)

        ReadOnly Property AllYear() As ISeasonSet

        Function engGetSubgradeStrength() As Double
        Function UID_SubgradeCategory() As String

        ''' <summary>
        ''' The implementer reports progress by passing a Tuple(Of String, Integer) to
        ''' IProgress.Report. ErrorLoggingKey is an Object, as it is in ILayer.SetDefaultValues.
        ''' </summary>
        Overloads Sub Calculate(ByVal progress As IProgress(Of Tuple(Of String, Integer)), ErrorLoggingKey As Object)

        ''' <summary>
        ''' topLayerFlexStrength is Optional, so callers may leave it out, and the implementer then
        ''' receives -1.0.
        ''' </summary>
        Sub CalculateMinimumThicknesses(ByVal ServiceType As String,
                                        ByVal TrafficPattern As ITrafficPattern,
                                        ByVal compactionTrafficUID As String,
                                        ByVal pavementtype As String,
                                        ByVal PavementUseCategory As IFeatureDataRecord.PavementUseCategories, Optional ByVal topLayerFlexStrength As Double = -1.0)

        Function SubgradePreparationIsRelevant() As Boolean

        ''' <summary>
        ''' The members have no explicit values, so VB numbers them 0 to 3 in the order written.
        ''' Reordering them changes any numeric value that is stored or compared. Outside the
        ''' interface the type is named IDesignLayerset.PossibleFrostSolutions.
        ''' </summary>
        Enum PossibleFrostSolutions
            ReducedSubgradeStrength
            LimitedSubgradeFrostPenetration
            NonFrost
            NoSelectedFrostSolution
        End Enum
        ReadOnly Property PreferredFrostSolution() As PossibleFrostSolutions


        ReadOnly Property CompactionTrafficClassMatchesProjectService() As Boolean

        ''' <summary>
        ''' Returns an OnTheFlyTrafficPatternResults, the type SetDesignControllingTraffic takes
        ''' along with a pattern. DesignControllingTraffic is read-only, so that method is the
        ''' interface's only way to change it.
        ''' </summary>
        Function CalculateControllingVehicleForLayerSet() As OnTheFlyTrafficPatternResults
        ''' <summary>
        ''' All seven parameters are ByRef. The caller must pass variables, and the implementer can
        ''' write back into any of them, including the chosen frost solution.
        ''' </summary>
        Sub GetPCCJointAndDowelRequirements(ByRef minimumJointSpacing As Double, ByRef maximumJointSpacing As Double, ByRef minimumDowelLength As Double, ByRef maximumDowelSpacing As Double, ByRef minimumDowelDiameter As Double, ByRef maximumDowelDiameter As Double, ByRef chosenFrostSolution As PossibleFrostSolutions)
        ReadOnly Property DesignControllingTraffic() As ITrafficPattern
        Sub SetDesignControllingTraffic(ByVal TP As ITrafficPattern, ByVal Results As OnTheFlyTrafficPatternResults)
        Function SelectSeasonByNumber(ByVal WhichOne As Integer) As Boolean
        Function GetSeasonUIDByNumber(ByVal Whichone As Integer) As String

        Sub ApplyUIDMappingsAfterCopy(ByVal FDRUIDMapping As IDictionary(Of String, String), ByVal TrafficPatternUIDMapping As IDictionary(Of String, String), ByVal SeasonSetUIDMapping As IDictionary(Of String, String), ByVal SeasonUIDMapping As IDictionary(Of String, String))

        Property SYS_ControllingTrafficData As String

        Property engDepthOfFrostPenetration() As Double
        Property uDepthOfFrostPenetration() As Double
        Property DepthOfFrostPenetration() As Double
        Property PavementType() As String
        Property PavementTypeCode() As Integer
        Property SortIndex() As Integer
        ReadOnly Property AnalyzeableLayerNeeded() As Boolean
        ReadOnly Property IsReportable() As Boolean

        ''' <summary>
        ''' Both return a Double. The flexible variant takes layer and drainage coefficients for
        ''' Asphalt, StabBase, Base and Subbase. The rigid variant takes the eng PCC thickness,
        ''' flexural strength and modulus plus the effective k of the layer below.
        ''' </summary>
        Function EstimateAASHTOESALsFlex(ByVal reliability As Double, ByVal standardDeviation As Double, ByVal presentServiceabilityIndexChange As Double, ByVal layerCoeffAsphalt As Double, ByVal layerCoeffStabBase As Double, ByVal layerCoeffBase As Double, ByVal layerCoeffSubbase As Double, ByVal drainageCoeffAsphalt As Double, ByVal drainageCoeffStabBase As Double, ByVal drainageCoeffBase As Double, ByVal draingeCoeffSubbase As Double) As Double
        Function EstimateAASHTOESALsRigid(ByVal reliability As Double, ByVal overallStandardDevication As Double, ByVal designTerminalServiceabilityIndex As Double, ByVal presentServiceabilityIndexChange As Double, ByVal drainageCoeff As Double, ByVal loadTransferCoeff As Double, ByVal layerBelowPCCengEffectiveK As Double, ByVal engEffectivePCCThickness As Double, ByVal topPCCLayerengFlexStrength As Double, ByVal topPCCLayerengModulus As Double) As Double
    End Interface
End Namespace
