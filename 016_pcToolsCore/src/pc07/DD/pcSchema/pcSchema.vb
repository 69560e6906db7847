' Gathers, as Public Const strings, the table, column and property names that other code uses to
' read and write layer sets, layers, projects, feature data records, evaluation results, climate,
' temperature and NDT data. Nothing here runs: each class is only a named group of constants,
' reached through the class name without an instance. Classes that describe a stored table repeat
' one identity block of ClassUniqueID, ClassName, TableName, UniqueIDField, OwnerField,
' NameFieldName and CommentsPropertyName, followed by their column names. Several names are
' defined once in LEEPAPEDCPcommon and aliased into EvaluationLayerSet and EvaluationLayer. Many
' other names are spelled the same in more than one class, so those classes address the same text.
Namespace pc07.DD.pcSchema
    ''' <summary>
    ''' Holds the names for the layer set table, plus a nested APELayerSet group. A lookup needs
    ''' only the constant, for example EvaluationLayerSet.TableName, because constants are shared by
    ''' the language.
    ''' </summary>
    Public Class EvaluationLayerSet
        ''' <summary>
        ''' ClassUniqueID, ClassName and TableName carry identical text, so code may use any of the
        ''' three to reach the same table. If one is changed and the others are not, lookups through
        ''' different constants would stop agreeing.
        ''' </summary>
        Public Const ClassUniqueID As String = "Evaluation_LayerSet"
        Public Const ClassName As String = "Evaluation_LayerSet"
        Public Const TableName As String = "Evaluation_LayerSet"
        ''' <summary>
        ''' The text of UniqueIDField matches the UID_LayerSet constant below, so both name the one
        ''' key column. A rename has to change both.
        ''' </summary>
        Public Const UniqueIDField As String = "UID_LayerSet"
        Public Const NameFieldName As String = "Name"
        ''' <summary>
        ''' The owner column text differs from the key column text. Code that links a layer set to
        ''' its owner must use OwnerField and not UniqueIDField.
        ''' </summary>
        Public Const OwnerField As String = "UID_LayerSetEvaluation"
        Public Const CommentsPropertyName As String = "Comments"
        '-----------------------------------------------------------
        Public Const UID_LayerSet As String = "UID_LayerSet"
        Public Const UID_LayersetProject As String = "UID_LayersetProject"
        'Numbers are converted from XMLtabularData
        Public Const XMLtabularData As String = "XMLtabularData"
        'Display Only from Thickness/Modulus Grid - cleared if selected changes
        Public Const SYS_ControllingTrafficData As String = "SYS_ControllingTrafficData"
        'SurfaceTypeCategory properties - Surface Type Group
        Public Const UID_SurfaceTypeCategory As String = "UID_SurfaceTypeCategory"
        'SurfaceType properties - Surface Type
        Public Const UID_SurfaceType As String = "UID_SurfaceType"
        ''' <summary>
        ''' UID_TrafficArea here has the same text as FeatureDataRecords.UID_TrafficArea, so code
        ''' working on either class addresses a column spelled identically.
        ''' </summary>
        Public Const UID_TrafficMode As String = "UID_TrafficMode"
        Public Const UID_ControllingVehicle As String = "UID_ControllingVehicle"
        Public Const UID_TrafficArea As String = "UID_TrafficArea"
        Public Const UID_PavementUse As String = "UID_PavementUse"
        Public Const UID_PavementUseCategory As String = "UID_PavementUseCategory"
        ''' <summary>
        ''' The frost state or country and the frost weather station are kept as two separate UID
        ''' columns.
        ''' </summary>
        Public Const UID_FrostStateOrCountry As String = "UID_FrostStateOrCountry"
        Public Const UID_FrostWeatherStation As String = "UID_FrostWeatherStation"
        Public Const UID_RigidCriteria As String = "UID_RigidCriteria"
        Public Const UID_TrafficPattern As String = "UID_TrafficPattern"
        ''' <summary>
        ''' The text matches FeatureDataRecords.LoadDistress, so the same property name appears on
        ''' both the layer set and the feature data record.
        ''' </summary>
        Public Const LoadDistress As String = "LoadDistress"
        Public Const CalculateOverlays As String = "CalculateOverlays"
        Public Const UseAlpha As String = "UseAlpha"
        Public Const PCCOVFlexStrength As String = "PCCOVFlexStrength"
        Public Const PCCOVModulus As String = "PCCOVModulus"
        ''' <summary>
        ''' These two RMSE names are spelled the same in LEEP_LayersetSettings. The History-prefixed
        ''' variants further down are different texts, so they address different values.
        ''' </summary>
        Public Const RMSEDeflectionBasin As String = "RMSEDeflectionBasin"
        Public Const RMSEModulusValues As String = "RMSEModulusValues"
        ''' <summary>
        ''' ThawSeasonStart and ThawSeasonEnd match the names in LEEP_ClimateData. The project-level
        ''' thaw names are spelled differently ("SeasonThawStart"), so they are not the same column.
        ''' </summary>
        Public Const ThawSeasonStart As String = "ThawSeasonStart"
        Public Const ThawSeasonEnd As String = "ThawSeasonEnd"
        ''' <summary>
        ''' Projects.DefaultDepthOfFrost has this exact text too, so one property name serves both
        ''' the project and the layer set.
        ''' </summary>
        Public Const DefaultDepthOfFrost As String = "DefaultDepthOfFrost"
        ''' <summary>
        ''' The controlling layer and the frost controlling layer are stored under two separate
        ''' names.
        ''' </summary>
        Public Const UID_ControllingLayer As String = "UID_ControllingLayer"
        Public Const UID_FrostControllingLayer As String = "UID_FrostControllingLayer"
        'not actually used - calculated on fly in PCCollections.vb
        Public Const SYS_RMSELimits As String = "SYS_RMSELimits"
        ''' <summary>
        ''' UserDefinedDepthOfFrost is a different text from DefaultDepthOfFrost above, so each is
        ''' read and written independently.
        ''' </summary>
        Public Const UserDefinedDepthOfFrost As String = "UserDefinedDepthOfFrost"
        Public Const UserDefinedThawWeakenedSeason As String = "UserDefinedThawWeakenedSeason"
        Public Const LoadPercent As String = "LoadPercent"
        Public Const PavementConditionIndex As String = "PavementConditionIndex"
        Public Const PassesPercent As String = "PassesPercent"
        ''' <summary>
        ''' Both summary names are spelled identically in Projects, so a layer set and a project
        ''' expose the summary under the same property text.
        ''' </summary>
        Public Const SYS_DrainageSummary As String = "SYS_DrainageSummary"
        Public Const SYS_FrostDataSummary As String = "SYS_FrostDataSummary"

        ' Below properties are shared with LEEPAPEDCPcommon.
        Public Const Thickness As String = LEEPAPEDCPcommon.Thickness
        ''' <summary>
        ''' These constants take their values from LEEPAPEDCPcommon, which is declared later in
        ''' another block of the same namespace. The language merges namespace blocks, so the
        ''' unqualified reference resolves. Because constants are fixed at compile time, a change in
        ''' LEEPAPEDCPcommon reaches this class and EvaluationLayer only after recompiling.
        ''' </summary>
        Public Const Modulus As String = LEEPAPEDCPcommon.Modulus
        Public Const AGL As String = LEEPAPEDCPcommon.AGL
        Public Const EvaluationLoad As String = LEEPAPEDCPcommon.EvaluationLoad
        Public Const EvaluationPasses As String = LEEPAPEDCPcommon.EvaluationPasses
        Public Const DryWeight As String = LEEPAPEDCPcommon.DryWeight
        Public Const FlexStrength As String = LEEPAPEDCPcommon.FlexStrength
        Public Const Frost_AGL As String = LEEPAPEDCPcommon.Frost_AGL
        ''' <summary>
        ''' SYS_Dirty is also taken from LEEPAPEDCPcommon, so the layer set and its layers share one
        ''' spelling for this flag.
        ''' </summary>
        Public Const SYS_Dirty As String = LEEPAPEDCPcommon.SYS_Dirty

        ''' <summary>
        ''' ConditionPCI is a separate text from FeatureDataRecords.PCI, so a condition value on the
        ''' layer set and one on a feature record are different properties.
        ''' </summary>
        Public Const ConditionPCI As String = "ConditionPCI"
        Public Const LowVolumeScreens As String = "LowVolumeScreens"
        Public Const FailureSCI As String = "FailureSCI"
        ''' <summary>
        ''' DesignAirTemp and DesignPavTemp are spelled the same here, in Projects and in
        ''' LEEP_ClimateData.
        ''' </summary>
        Public Const DesignAirTemp As String = "DesignAirTemp"
        Public Const DesignPavTemp As String = "DesignPavTemp"
        Public Const UID_NDTBasin As String = "UID_NDTBasin"
        Public Const AverageETemp As String = "AverageETemp"
        ''' <summary>
        ''' Three bedrock depth names (average, minimum, maximum) sit on the layer set.
        ''' LEEP_NDT.DepthOfBedrock is a different text, held per NDT row.
        ''' </summary>
        Public Const AvgDepthOfBedrock As String = "AvgDepthOfBedrock"
        Public Const MinDepthOfBedrock As String = "MinDepthOfBedrock"
        Public Const MaxDepthOfBedrock As String = "MaxDepthOfBedrock"
        Public Const UseNDT As String = "UseNDT"
        Public Const UseAverageETemp As String = "UseAverageETemp"
        Public Const Mean5Day As String = "Mean5Day"
        ''' <summary>
        ''' The text matches LEEP_LayersetSettings.MaxIterationsIn. Projects.MaxIterations has no
        ''' "In" suffix, so it names a different property.
        ''' </summary>
        Public Const MaxIterationsIn As String = "MaxIterationsIn"
        Public Const JointDeflectionRatio As String = "JointDeflectionRatio"
        Public Const BCLoadFrequency As String = "BCLoadFrequency"
        Public Const ACCriteria As String = "ACCriteria"
        ''' <summary>
        ''' These generic names are short and reused. SortIndex has the same text as
        ''' LEEP_NDT.SortIndex, and StartingDepth below matches EvaluationLayer.StartingDepth.
        ''' </summary>
        Public Const Identifier As String = "Identifier"
        Public Const Method As String = "Method"
        Public Const SortIndex As String = "SortIndex"
        Public Const UID_ACCriteriaID As String = "UID_ACCriteriaID"
        Public Const Source As String = "Source"
        Public Const StartingDepth As String = "StartingDepth"

        ''' <summary>
        ''' UID_PredominateTest is used as spelled; the name and its text agree exactly.
        ''' </summary>
        Public Const UID_PredominateTest As String = "UID_PredominateTest"
        Public Const PavementTypeCode As String = "PavementTypeCode"
        Public Const PavementType As String = "PavementType"
        ''' <summary>
        ''' The three mission names carry the same text as Projects.DefaultUseMissionAircraft,
        ''' DefaultUID_MissionVehicle and DefaultMissionLoad. The project defaults and the layer set
        ''' values therefore use one property name each.
        ''' </summary>
        Public Const UseMissionAircraft As String = "UseMissionAircraft"
        Public Const UID_MissionVehicle As String = "UID_MissionVehicle"
        Public Const MissionLoad As String = "MissionLoad"
        Public Const MissionACN As String = "MissionACN"

        'APELayerset
        Public Const UID_CBRCalculationOption As String = "UID_CBRCalculationOption"
        ''' <summary>
        ''' There are four calculation option UIDs. Only the LE option has a History twin further
        ''' down, UID_HistoryLECalculationOption.
        ''' </summary>
        Public Const UID_KCalculationOption As String = "UID_KCalculationOption"
        Public Const UID_LECalculationOption As String = "UID_LECalculationOption"
        Public Const UID_VehicleCalculationOption As String = "UID_VehicleCalculationOption"

        'Evaluation_LayerSet.SYS_CalculationResultInformation
        Public Const SYS_CalculationResultInformation As String = "SYS_CalculationResultInformation"

        ''' <summary>
        ''' This constant has no As clause, so its type comes from the string literal. Its text
        ''' equals Projects.DefaultModulusReductionMethod.
        ''' </summary>
        Public Const UID_ThawModulusReductionMethod = "UID_ThawModulusReductionMethod"

        ''' <summary>
        ''' SYS_UseRMSE also has no As clause and shares its text with Projects.SYS_UseRMSE.
        ''' </summary>
        Public Const SYS_UseRMSE = "SYS_UseRMSE"
        ''' <summary>
        ''' The History names put "History" in front of a plain name (for example "MaxIterationsIn"
        ''' becomes "HistoryMaxIterationsIn"). The SYS_ names insert it after the prefix instead
        ''' ("SYS_UseRMSE" becomes "SYS_HistoryUseRMSE"). A name built by plain prefixing would
        ''' therefore miss the SYS_ ones.
        ''' </summary>
        Public Const HistoryMaxIterationsIn As String = "HistoryMaxIterationsIn"
        Public Const HistoryRMSEDeflectionBasin As String = "HistoryRMSEDeflectionBasin"
        Public Const HistoryRMSEModulusValues As String = "HistoryRMSEModulusValues"
        Public Const SYS_HistoryRMSELimits As String = "SYS_HistoryRMSELimits"
        Public Const SYS_HistoryUseRMSE = "SYS_HistoryUseRMSE"
        Public Const UID_HistoryLECalculationOption As String = "UID_HistoryLECalculationOption"

        ''' <summary>
        ''' Reached as EvaluationLayerSet.APELayerSet.EquivalentPCCThickness. It declares no
        ''' identity constants, only two column names.
        ''' </summary>
        Public Class APELayerSet
            Public Const EquivalentPCCThickness As String = "EquivalentPCCThickness"
            Public Const WeightedPCCFlexStrength As String = "WeightedPCCFlexStrength"
        End Class

    End Class

    ''' <summary>
    ''' Holds the names for a single layer row inside a layer set, including the stored layer
    ''' results.
    ''' </summary>
    Public Class EvaluationLayer
        Public Const ClassUniqueID As String = "Evaluation_Layer"
        Public Const ClassName As String = "Evaluation_Layer"
        Public Const TableName As String = "Evaluation_Layer"
        Public Const UniqueIDField As String = "UID_Layer"
        ''' <summary>
        ''' The name field is the layer number, with the same text as the LayerNumber constant
        ''' below, so layers are labelled by number rather than by a text name.
        ''' </summary>
        Public Const NameFieldName As String = "LayerNumber"
        Public Const OwnerField As String = "UID_LayerLayerset"
        Public Const CommentsPropertyName As String = ""

        'New LayerResults object - shared with APE
        Public Const Strength As String = "Strength"
        ''' <summary>
        ''' CBR is a separate text from LayerResultCBR further down, so an input value and a result
        ''' value stay in different columns.
        ''' </summary>
        Public Const CBR As String = "CBR"
        Public Const KValue As String = "KValue"
        Public Const EffectiveK As String = "EffectiveK"
        Public Const FrostEffectiveK As String = "FrostEffectiveK"
        Public Const BaseEquivalencyFactor As String = "BaseEquivalencyFactor"
        Public Const SubbaseEquivalencyFactor As String = "SubbaseEquivalencyFactor"
        ''' <summary>
        ''' The constant names drop the "Result_" prefix that their text carries. Code using
        ''' UseResult reads the column "Result_UseResult".
        ''' </summary>
        Public Const UseResult As String = "Result_UseResult"
        Public Const Equation As String = "Result_Equation"

        Public Const UID_LayerType As String = "UID_LayerType"
        Public Const UID_MaterialType As String = "UID_MaterialType"
        ''' <summary>
        ''' FrostCode and UID_FrostCode hold the same text, so both constants address one column and
        ''' either may appear in calling code.
        ''' </summary>
        Public Const FrostCode As String = "UID_FrostCode"
        Public Const LayerNumber As String = "LayerNumber"
        ''' <summary>
        ''' MaterialType and LayerType are distinct from UID_MaterialType and UID_LayerType, so a
        ''' display value and its UID are kept as separate properties.
        ''' </summary>
        Public Const MaterialType As String = "MaterialType"
        Public Const LayerType As String = "LayerType"
        Public Const MoistureContent As String = "MoistureContent"
        Public Const PoisRatio As String = "PoisRatio"
        Public Const Bond As String = "Bond"
        Public Const UID_FrostCode As String = "UID_FrostCode"

        ' Below properties are shared with LEEPAPEDCPcommon.
        Public Const Modulus As String = LEEPAPEDCPcommon.Modulus
        ''' <summary>
        ''' The LEEPAPEDCPcommon aliases are listed here in a slightly different order than in
        ''' EvaluationLayerSet, but the values come from the same constants.
        ''' </summary>
        Public Const Thickness As String = LEEPAPEDCPcommon.Thickness
        Public Const AGL As String = LEEPAPEDCPcommon.AGL
        Public Const EvaluationLoad As String = LEEPAPEDCPcommon.EvaluationLoad
        Public Const EvaluationPasses As String = LEEPAPEDCPcommon.EvaluationPasses
        Public Const DryWeight As String = LEEPAPEDCPcommon.DryWeight
        Public Const FlexStrength As String = LEEPAPEDCPcommon.FlexStrength
        Public Const Frost_AGL As String = LEEPAPEDCPcommon.Frost_AGL
        Public Const SYS_Dirty As String = LEEPAPEDCPcommon.SYS_Dirty

        ''' <summary>
        ''' The modulus appears under several names: analysis and back-calculated values, plus the
        ''' short Analysis and BackCalc texts. Each is its own property.
        ''' </summary>
        Public Const AnalysisModulus As String = "AnalysisModulus"
        Public Const BackCalcModulus As String = "BackCalcModulus"
        Public Const Analysis As String = "Analysis"
        Public Const BackCalc As String = "BackCalc"
        ''' <summary>
        ''' Max, min and seed modulus are three separate names on the layer.
        ''' </summary>
        Public Const MaxModulus As String = "MaxModulus"
        Public Const MinModulus As String = "MinModulus"
        Public Const SeedModulus As String = "SeedModulus"
        ''' <summary>
        ''' The text matches LEEP_BackCalculation.ModulusError, so the layer and the
        ''' back-calculation row share this property name.
        ''' </summary>
        Public Const ModulusError As String = "ModulusError"
        Public Const Limit As String = "Limit"

        Public Const Subgrade As String = "Subgrade"
        Public Const Surface As String = "Surface"
        ''' <summary>
        ''' The upper-limit and lower-limit flags are two names, so both can be recorded for one
        ''' layer.
        ''' </summary>
        Public Const LayerModulusHitUpperLimit As String = "LayerModulusHitUpperLimit"
        Public Const LayerModulusHitLowerLimit As String = "LayerModulusHitLowerLimit"

        Public Const BearingCapacity As String = "BearingCapacity"
        ''' <summary>
        ''' StartingDepth has the same text as EvaluationLayerSet.StartingDepth.
        ''' </summary>
        Public Const StartingDepth As String = "StartingDepth"

        ''' <summary>
        ''' The LayerResult names are distinct from the column names in
        ''' LEEP_APE_Results.LayerResultsXML. For example, LayerResultIsControllingLayer here
        ''' corresponds to "IsControllingLayer" there, so mapping between them needs explicit
        ''' pairing.
        ''' </summary>
        Public Const LayerResultPseudothickness As String = "LayerResultPseudothickness"

        Public Const LayerResultCBR As String = "LayerResultCBR"
        Public Const LayerResultAllowableLoad As String = "LayerResultAllowableLoad"
        Public Const LayerResultAllowablePasses As String = "LayerResultAllowablePasses"
        Public Const LayerResultFrostAllowableLoad As String = "LayerResultFrostAllowableLoad"
        Public Const LayerResultFrostAllowablePasses As String = "LayerResultFrostAllowablePasses"
        Public Const LayerResultMinimumThickness As String = "LayerResultMinimumThickness"
        Public Const LayerResultEquivalencyFactor As String = "LayerResultEquivalencyFactor"
        Public Const LayerResultExtraBase As String = "LayerResultExtraBase"
        ''' <summary>
        ''' There are separate controlling flags for the normal and the frost case, matching the two
        ''' controlling columns in LayerResultsXML.
        ''' </summary>
        Public Const LayerResultIsControllingLayer As String = "LayerResultIsControllingLayer"
        Public Const LayerResultIsControllingLayerFrost As String = "LayerResultIsControllingLayerFrost"

    End Class
End Namespace


Namespace pc07.DD.pcSchema.pcProjects
    ''' <summary>
    ''' Holds the names for the project table and its default settings.
    ''' </summary>
    Public Class Projects
        Public Const ClassUniqueID As String = "PCProjects"
        Public Const ClassName As String = "PCProjects"
        Public Const TableName As String = "PCProjects"
        ''' <summary>
        ''' SYS_ProjectExtendedProperties and SYS_ExtendedProperties below have the same text, so
        ''' both constants address one property.
        ''' </summary>
        Public Const SYS_ProjectExtendedProperties As String = "SYS_ProjectExtendedProperties"
        Public Const DefaultDepthOfFrost As String = "DefaultDepthOfFrost"
        Public Const DesignAirTemp As String = "DesignAirTemp"
        Public Const DesignPavTemp As String = "DesignPavTemp"
        Public Const ModulusLimitTolerancePercent As String = "ModulusLimitTolerancePercent"
        ''' <summary>
        ''' The project coordinate names insert "Project" into their text ("SYS_ProjectWGS84_X").
        ''' The feature record versions use "FDR" instead, so the two sets never collide.
        ''' </summary>
        Public Const SYS_WGS84_X As String = "SYS_ProjectWGS84_X"
        Public Const SYS_WGS84_Y As String = "SYS_ProjectWGS84_Y"
        Public Const SYS_ExtendedProperties As String = "SYS_ProjectExtendedProperties"
        ''' <summary>
        ''' UniqueIDField and UID_ProjectUniqueID share the same text.
        ''' </summary>
        Public Const UniqueIDField As String = "UID_ProjectUniqueID"
        Public Const UID_ProjectUniqueID As String = "UID_ProjectUniqueID"
        ''' <summary>
        ''' UID_ProjectLocationUniqueID differs from FeatureDataRecords.UID_LocationUniqueID, so
        ''' project and feature record locations are separate properties.
        ''' </summary>
        Public Const UID_ProjectLocationUniqueID As String = "UID_ProjectLocationUniqueID"

        Public Const OwnerField As String = ""
        ''' <summary>
        ''' NameFieldName equals ProjectName, and CommentsPropertyName below equals ProjectComments,
        ''' so the identity block and the named constants point at the same columns.
        ''' </summary>
        Public Const NameFieldName As String = "ProjectName"
        Public Const ProjectName As String = "ProjectName"
        Public Const CommentsPropertyName As String = "ProjectComments"

        Public Const UID_Service As String = "UID_Service"
        ''' <summary>
        ''' Two separate show flags and a project type are stored per project.
        ''' </summary>
        Public Const SYS_ShowInDesign As String = "SYS_ShowInDesign"
        Public Const SYS_ShowInEvaluation As String = "SYS_ShowInEvaluation"
        Public Const SYS_ProjectType As String = "SYS_ProjectType"
        'Data Entry Properties
        Public Const PreventChanges As String = "PreventChanges"
        ''' <summary>
        ''' DefaultDate sits next to PreventChanges under the data entry heading.
        ''' </summary>
        Public Const DefaultDate As String = "DefaultDate"
        'Information From Frost Screen
        Public Const SYS_SelectedFrostInfo As String = "SYS_SelectedFrostInfo"
        'Information From Drainage Screen
        Public Const SYS_SelectedDrainageInfo As String = "SYS_SelectedDrainageInfo"

        Public Const ProjectLocation As String = "ProjectLocation" 'User Input
        Public Const ProjectComments As String = "ProjectComments" 'User Input
        Public Const ProjectDesigner As String = "ProjectDesigner" 'User Input
        Public Const EvidenceOfFrost As String = "EvidenceOfFrost" 'Display only
        ''' <summary>
        ''' The frost lookup uses a city/county UID, while the drainage lookup uses a state/country
        ''' UID. Each has its own station UID.
        ''' </summary>
        Public Const UID_AnalysisFrostCityCountyUniqueID As String = "UID_AnalysisFrostCityCountyUniqueID" 'Hidden
        Public Const UID_AnalysisFrostStationUniqueID As String = "UID_AnalysisFrostStationUniqueID" 'Hidden
        Public Const AccountForDrainage As String = "AccountForDrainage"
        Public Const UID_AnalysisDrainageStateCountryUniqueID As String = "UID_AnalysisDrainageStateCountryUniqueID"
        Public Const UID_AnalysisDrainageStationUniqueID As String = "UID_AnalysisDrainageStationUniqueID" 'Hidden
        ''' <summary>
        ''' Both summary names have the same text as the EvaluationLayerSet ones.
        ''' </summary>
        Public Const SYS_FrostDataSummary As String = "SYS_FrostDataSummary"
        Public Const SYS_DrainageSummary As String = "SYS_DrainageSummary"

        ''' <summary>
        ''' UnAssigned_FDRUniqueID is used as spelled.
        ''' </summary>
        Public Const UnAssigned_FDRUniqueID As String = "UnAssigned_FDRUniqueID"
        Public Const DesignStormIndex As String = "DesignStormIndex"
        ''' <summary>
        ''' MaxIterations, RMSEBasinPercent and RMSEModulusValuesPercent differ in text from the
        ''' layer set's MaxIterationsIn, RMSEDeflectionBasin and RMSEModulusValues, so project
        ''' values and layer set values are kept apart.
        ''' </summary>
        Public Const MaxIterations As String = "MaxIterations"
        Public Const RMSEBasinPercent As String = "RMSEBasinPercent"
        Public Const RMSEModulusValuesPercent As String = "RMSEModulusValuesPercent"
        ''' <summary>
        ''' Go by the text: FreezingSeasonStartMonth reads and writes "SeasonThawStart", and
        ''' FreezingSeasonEndMonth uses "SeasonThawStop".
        ''' </summary>
        Public Const FreezingSeasonStartMonth As String = "SeasonThawStart"
        Public Const FreezingSeasonEndMonth As String = "SeasonThawStop"
        ''' <summary>
        ''' The normal season texts are "SeasonNormalStart" and "SeasonNormalStop". They differ from
        ''' LEEP_ClimateData's "NormalSeasonStart" and "NormalSeasonEnd".
        ''' </summary>
        Public Const NormalSeasonStartMonth As String = "SeasonNormalStart"
        Public Const NormalSeasonEndMonth As String = "SeasonNormalStop"
        Public Const DefaultFailureSCI As String = "DefaultFailureSCI"
        ''' <summary>
        ''' The UID_Default names are distinct texts from the layer set's UID_PavementUse,
        ''' UID_TrafficPattern and the rest, so project defaults do not overwrite layer set values.
        ''' </summary>
        Public Const UID_DefaultPavementUse As String = "UID_DefaultPavementUse"
        Public Const UID_DefaultTrafficPattern As String = "UID_DefaultTrafficPattern"
        Public Const UID_DefaultTrafficArea As String = "UID_DefaultTrafficArea"
        Public Const UID_DefaultRigidCriteria As String = "UID_DefaultRigidCriteria"
        ''' <summary>
        ''' UID_DefaultCalculateOverlays and DefaultCalculateOverlays are two different texts, so
        ''' they address two separate properties.
        ''' </summary>
        Public Const UID_DefaultCalculateOverlays As String = "UID_DefaultCalculateOverlays"
        Public Const DefaultCalculateOverlays As String = "DefaultCalculateOverlays"
        Public Const DefaultUseAlpha As String = "DefaultUseAlpha"
        ''' <summary>
        ''' The constant name lacks "UID_" and "Thaw", but its text is
        ''' "UID_ThawModulusReductionMethod", the same as the layer set constant.
        ''' </summary>
        Public Const DefaultModulusReductionMethod As String = "UID_ThawModulusReductionMethod"


        Public Const UID_ProjectRPSUID As String = "UID_ProjectRPSUID"

        'not actually used - calculated on fly in PCCollections.vb
        Public Const SYS_RMSELimits As String = "SYS_RMSELimits"
        ''' <summary>
        ''' This has no As clause, so it takes the literal's type; its text matches
        ''' EvaluationLayerSet.SYS_UseRMSE.
        ''' </summary>
        Public Const SYS_UseRMSE = "SYS_UseRMSE"

        ''' <summary>
        ''' These Default constants carry plain texts without a "Default" part, which are the same
        ''' as the layer set's mission names.
        ''' </summary>
        Public Const DefaultUID_MissionVehicle As String = "UID_MissionVehicle"
        Public Const DefaultMissionLoad As String = "MissionLoad"
        Public Const DefaultUseMissionAircraft As String = "UseMissionAircraft"
    End Class
    ''' <summary>
    ''' Holds the names for feature data records, each keyed by its own UID and carrying an owner
    ''' column.
    ''' </summary>
    Public Class FeatureDataRecords
        Public Const ClassUniqueID As String = "FeatureDataRecords"
        Public Const ClassName As String = "FeatureDataRecords"
        Public Const TableName As String = "FeatureDataRecords"

        Public Const UniqueIDField As String = "UID_FDRUniqueID"
        ''' <summary>
        ''' The owner column text is "UID_FDRProjectUniqueID". It differs from the project key text
        ''' "UID_ProjectUniqueID", so any join must pair the two explicitly.
        ''' </summary>
        Public Const OwnerField As String = "UID_FDRProjectUniqueID"
        ''' <summary>
        ''' NameFieldName and LocationName share the text "LocationName".
        ''' FourteenGroupReport.LocationName uses "Location Name" with a space, so the two are not
        ''' interchangeable.
        ''' </summary>
        Public Const NameFieldName As String = "LocationName"
        Public Const LocationName As String = "LocationName"
        Public Const CommentsPropertyName As String = ""

        Public Const AdHoc As String = "AdHoc"
        Public Const SYS_FeatureLevel As String = "SYS_FeatureLevel"
        Public Const UID_LocationUniqueID As String = "UID_LocationUniqueID"
        Public Const SYS_FDRWGS84_X As String = "SYS_FDRWGS84_X"
        Public Const SYS_FDRWGS84_Y As String = "SYS_FDRWGS84_Y"
        ''' <summary>
        ''' There is one SYS selected flag per test kind, each with its own text, so a record can
        ''' carry several at once.
        ''' </summary>
        Public Const SYS_FDRLEEPSelected As String = "SYS_FDRLEEPSelected"
        Public Const SYS_FDRAPESelected As String = "SYS_FDRAPESelected"
        Public Const SYS_FDRCoreLogSelected As String = "SYS_FDRCoreLogSelected"
        Public Const SYS_FDRPPDSelected As String = "SYS_FDRPPDSelected"
        Public Const SYS_FDRDCPTestSelected As String = "SYS_FDRDCPTestSelected"
        Public Const SYS_FDRDCPLayerModelSelected As String = "SYS_FDRDCPLayerModelSelected"
        Public Const SYS_FDRNDTFWDSelected As String = "SYS_FDRNDTFWDSelected"
        Public Const SYS_FDROtherTestsSelected As String = "SYS_FDROtherTestsSelected"
        Public Const SYS_FDRInspectionUID As String = "SYS_FDRInspectionUID"
        Public Const SYS_FDRExtendedProperties As String = "SYS_FDRExtendedProperties"


        ''' <summary>
        ''' SYS_FDRTrueArea is a different text from Area below, so the two are stored separately.
        ''' </summary>
        Public Const SYS_FDRTrueArea As String = "SYS_FDRTrueArea"

        ''' <summary>
        ''' These four SYS category and type UIDs pair with the display names SurfaceTypeName and
        ''' BranchUseName below.
        ''' </summary>
        Public Const SYS_FDRUseCategoryUID As String = "SYS_FDRUseCategoryUID"
        Public Const SYS_FDRSurfaceCategoryUID As String = "SYS_FDRSurfaceCategoryUID"
        Public Const SYS_FDRBranchUseUID As String = "SYS_FDRBranchUseUID"
        Public Const SYS_FDRSurfaceTypeUID As String = "SYS_FDRSurfaceTypeUID"
        Public Const SurfaceTypeName As String = "SurfaceTypeName"
        Public Const BranchUseName As String = "BranchUseName"
        Public Const ConditionValue As String = "ConditionValue"
        Public Const PercentLoad As String = "PercentLoad"
        ''' <summary>
        ''' Area, Length and Width are three independent names. Nothing here ties Area to Length
        ''' times Width.
        ''' </summary>
        Public Const Area As String = "Area"
        Public Const Length As String = "Length"
        Public Const Width As String = "Width"
        'Workflow Steps
        Public Const SYS_WorkFlowStep1 As String = "SYS_WorkFlowStep1"
        ''' <summary>
        ''' The workflow step names are numbered 1 to 6 without zero padding, unlike the two-digit
        ''' group names in FourteenGroupReport.
        ''' </summary>
        Public Const SYS_WorkFlowStep2 As String = "SYS_WorkFlowStep2"
        Public Const SYS_WorkFlowStep3 As String = "SYS_WorkFlowStep3"
        Public Const SYS_WorkFlowStep4 As String = "SYS_WorkFlowStep4"
        Public Const SYS_WorkFlowStep5 As String = "SYS_WorkFlowStep5"
        Public Const SYS_WorkFlowStep6 As String = "SYS_WorkFlowStep6"

        'SYS__PCIConditionData
        Public Const SYS_FDRPCIConditionData As String = "SYS_FDRPCIConditionData"
        'PCICondition - Internal Grid and Display in PCIDetails
        Public Const SYS_FDRStructureCategoryUID As String = "SYS_FDRStructureCategoryUID"
        'don't Show
        Public Const UID_TrafficArea As String = "UID_TrafficArea"
        ''' <summary>
        ''' The UID_ names here, after the "don't Show" comment, include UID_SubgradeCategory, which
        ''' has no counterpart in the other classes.
        ''' </summary>
        Public Const UID_SubgradeCategory As String = "UID_SubgradeCategory"
        ''' <summary>
        ''' PCI and PCICategory are separate names on the feature record.
        ''' </summary>
        Public Const PCI As String = "PCI"
        Public Const PCICategory As String = "PCICategory"
        Public Const LoadDistress As String = "LoadDistress"
        ''' <summary>
        ''' UID_FDRTrafficPattern and UID_FDRTrafficControlling carry an FDR prefix, unlike
        ''' EvaluationLayerSet.UID_TrafficPattern, so each owner has its own column.
        ''' </summary>
        Public Const UID_FDRTrafficPattern As String = "UID_FDRTrafficPattern"
        Public Const UID_FDRTrafficControlling As String = "UID_FDRTrafficControlling"
    End Class
End Namespace

Namespace pc07.DD.pcSchema
    ''' <summary>
    ''' This is the single source for nine names that EvaluationLayerSet and EvaluationLayer alias,
    ''' so a change here reaches both after recompiling. LEEP_APE_Results spells some of the same
    ''' texts as literals and would not follow such a change.
    ''' </summary>
    Public Class LEEPAPEDCPcommon
        Public Const Thickness As String = "Thickness"
        Public Const Modulus As String = "Modulus"
        Public Const AGL As String = "AGL"
        Public Const EvaluationLoad As String = "EvaluationLoad"
        Public Const EvaluationPasses As String = "EvaluationPasses"
        Public Const DryWeight As String = "DryWeight"
        Public Const FlexStrength As String = "FlexStrength"
        Public Const Frost_AGL As String = "Frost_AGL"
        ''' <summary>
        ''' SYS_Dirty is one of the shared names aliased into both the layer set and the layer
        ''' classes.
        ''' </summary>
        Public Const SYS_Dirty As String = "SYS_Dirty"
    End Class
End Namespace

Namespace pc07.DD.pcSchema.APE_Design_Shared
    ''' <summary>
    ''' Holds the table and two column names of a PseudoStructure table. Many column names in this
    ''' namespace start with "u".
    ''' </summary>
    Public Class PseudoStructure
        Public Const TableName As String = "PseudoStructure"
        Public Const LayerTypeFieldName As String = "LayerType"
        Public Const ThicknessAboveFieldName As String = "uThicknessAbove"
    End Class

    ''' <summary>
    ''' Holds the names for the BaseCalculation table; its columns are listed below.
    ''' </summary>
    Public Class BaseCalculation
        Public Const TableName As String = "BaseCalculation"
        Public Const LayerTypeFieldName As String = "LayerType"
        Public Const MinThicknessFieldName As String = "uMinThickness"
        Public Const ThicknessFieldName As String = "uThickness"
        ''' <summary>
        ''' ExtraToBaseFieldName has the same text "uExtra" as
        ''' SubbaseSubgradeCalculation.ExtraFieldName.
        ''' </summary>
        Public Const ExtraToBaseFieldName As String = "uExtra"
        Public Const BaseEFFieldName As String = "BaseEF"
        Public Const BaseProductFieldName As String = "uBaseProd"
        ''' <summary>
        ''' The pseudo base and pseudo subbase thickness constants are separate names.
        ''' </summary>
        Public Const PseudoBaseThicknessFieldName As String = "uPseudoBaseThickness"
        Public Const ExtraToSubbaseFieldName As String = "uExtraSB"
        Public Const SubbaseEFFieldName As String = "SubbaseEF"
        ''' <summary>
        ''' Go by the text: this constant addresses "uSubbaseProd", not a column with "Pseudo" in
        ''' its name.
        ''' </summary>
        Public Const PseudoSubbaseThicknessFieldName As String = "uSubbaseProd"
        ''' <summary>
        ''' "uPseudoThickness" matches SubbaseSubgradeCalculation.PseudoThicknessFieldName.
        ''' </summary>
        Public Const PseudoThicknessFieldName As String = "uPseudoThickness"
    End Class

    ''' <summary>
    ''' Two table names share one set of column constants, so the subbase and subgrade tables use
    ''' identical column texts. Renaming a column here affects both tables.
    ''' </summary>
    Public Class SubbaseSubgradeCalculation
        Public Const SubbaseTableName As String = "SubbaseCalculation"
        Public Const SubgradeTableName As String = "SubgradeCalculation"
        Public Const LayerTypeFieldName As String = "LayerType"
        Public Const MinThicknessFieldName As String = "uMinThickness"
        Public Const ThicknessFieldName As String = "uThickness"
        Public Const ExtraFieldName As String = "uExtra"
        ''' <summary>
        ''' This table uses a single "EF" column, whereas BaseCalculation splits it into BaseEF and
        ''' SubbaseEF.
        ''' </summary>
        Public Const EFFieldName As String = "EF"
        Public Const ProductFieldName As String = "uProd"
        Public Const PseudoThicknessFieldName As String = "uPseudoThickness"
    End Class
End Namespace

Namespace pc07.DD.pcSchema.LEEP_APE
    ''' <summary>
    ''' Holds the names for the evaluation results table, including the nested LayerResultsXML
    ''' column names.
    ''' </summary>
    Public Class LEEP_APE_Results
        Public Const ClassUniqueID As String = "Evaluation_Results"
        Public Const ClassName As String = "Evaluation_Results"
        Public Const TableName As String = "Evaluation_Results"
        Public Const UniqueIDField As String = "UID_EvaluationResults"
        Public Const NameFieldName As String = ""
        Public Const OwnerField As String = "UID_EvaluationResultsLayerset"

        ''' <summary>
        ''' These are written as literals rather than taken from LEEPAPEDCPcommon. Their text is
        ''' currently the same, but a change there would not reach them.
        ''' </summary>
        Public Const AGL As String = "AGL"
        Public Const Frost_AGL As String = "Frost_AGL"
        Public Const EvaluationLoad As String = "EvaluationLoad"
        Public Const EvaluationPasses As String = "EvaluationPasses"
        ''' <summary>
        ''' FrostEvaluationPasses is a separate text from EvaluationPasses, so normal and frost
        ''' passes are stored apart.
        ''' </summary>
        Public Const FrostEvaluationPasses As String = "FrostEvaluationPasses"
        Public Const UID_Traffic As String = "UID_Traffic"
        Public Const UID_Vehicle As String = "UID_Vehicle"
        ''' <summary>
        ''' UID_Season has the same text as LEEP_NDT.UID_Season.
        ''' </summary>
        Public Const UID_Season As String = "UID_Season"

        Public Const AllowablePasses As String = "AllowablePasses"
        ''' <summary>
        ''' XMLtabularData has the same text as EvaluationLayerSet.XMLtabularData.
        ''' </summary>
        Public Const XMLtabularData As String = "XMLtabularData"

        ''' <summary>
        ''' TotalPasses and AllowablePasses each have a Frost_ twin below.
        ''' </summary>
        Public Const TotalPasses As String = "TotalPasses"
        Public Const Frost_AllowablePasses As String = "Frost_AllowablePasses"
        Public Const Frost_TotalPasses As String = "Frost_TotalPasses"
        Public Const LifeUsed As String = "LifeUsed"
        ''' <summary>
        ''' ACN, PCN and PCNString each have a Frost_ counterpart further down.
        ''' </summary>
        Public Const ACN As String = "ACN"
        Public Const PCN As String = "PCN"
        Public Const PCNString As String = "PCNString"
        ''' <summary>
        ''' ACNPCN and the two mission ACN/PCN names are three distinct texts.
        ''' </summary>
        Public Const ACNPCN As String = "ACNPCN"
        Public Const MissionACNPCN As String = "MissionACNPCN"
        Public Const MissionACNPCN_Frost As String = "MissionACNPCN_Frost"
        Public Const Frost_ACN As String = "Frost_ACN"
        Public Const Frost_PCN As String = "Frost_PCN"
        Public Const Frost_PCNString As String = "Frost_PCNString"

        ''' <summary>
        ''' AnalysisLoadForPasses is used as spelled.
        ''' </summary>
        Public Const AnalysisLoadForPasses As String = "AnalysisLoadForPasses"

        ''' <summary>
        ''' There are four overlay names for the normal case; the Frost_ versions follow.
        ''' </summary>
        Public Const AC_Overlay As String = "AC_Overlay"
        Public Const PCC_Unbonded_Overlay As String = "PCC_Unbonded_Overlay"
        Public Const PCC_Partially_Bonded_Overlay As String = "PCC_Partially_Bonded_Overlay"
        Public Const PCC_Fully_Bonded_Overlay As String = "PCC_Fully_Bonded_Overlay"
        Public Const Frost_Damage As String = "Frost_Damage"
        Public Const Frost_AC_Overlay As String = "Frost_AC_Overlay"
        ''' <summary>
        ''' Go by the text: the three Frost_PCC constants end in "_AC" ("Frost_PCC_Unbonded_AC" and
        ''' the others), not "_Overlay". Stored data must use those exact texts.
        ''' </summary>
        Public Const Frost_PCC_Unbonded_Overlay As String = "Frost_PCC_Unbonded_AC"
        Public Const Frost_PCC_Partially_Bonded_Overlay As String = "Frost_PCC_Partially_Bonded_AC"
        Public Const Frost_PCC_Fully_Bonded_Overlay As String = "Frost_PCC_Fully_Bonded_AC"

        ''' <summary>
        ''' These two names start with a lowercase letter in their text, unlike most names in this
        ''' class, and must be matched as written.
        ''' </summary>
        Public Const controllingID As String = "controllingID"
        Public Const frostControllingID As String = "frostControllingID"

        ''' <summary>
        ''' Reached as LEEP_APE_Results.LayerResultsXML, it holds column names for per-layer result
        ''' rows.
        ''' </summary>
        Public Class LayerResultsXML
            Public Const IDColumnName As String = "ID"
            Public Const IsControllingColumnName As String = "IsControllingLayer"
            Public Const IsControllingFrostColumnName As String = "IsControllingLayerFrost"
            Public Const AGLColumnName As String = "AGL"
            Public Const PassesColumnName As String = "Passes"
            Public Const MinThicknessColumnName As String = "MinThickness"
            Public Const PseudoThicknessColumnName As String = "PseudoThickness"
            Public Const ExtraBaseColumnName As String = "ExtraBase"
            ''' <summary>
            ''' Go by the text: the column is "ExtraAsphault", so any stored column must use that
            ''' exact spelling.
            ''' </summary>
            Public Const ExtraAsphaltColumnName As String = "ExtraAsphault"
            Public Const EquivalencyFactorColumnName As String = "EquivalencyFactor"
            ''' <summary>
            ''' There are four pseudo thickness columns, one each for the asphalt, base, subbase and
            ''' subgrade groups.
            ''' </summary>
            Public Const PseudoAsphaltThicknessColumnName As String = "PseudoAsphaltThickness"
            Public Const PseudoBaseThicknessColumnName As String = "PseudoBaseThickness"
            Public Const PseudoSubbaseThicknessColumnName As String = "PseudoSubbaseThickness"
            Public Const PseudoSubgradeThicknessColumnName As String = "PseudoSubgradeThickness"
        End Class
    End Class

    ''' <summary>
    ''' Holds the column names for a report with fourteen numbered groups, each with a capacity and
    ''' a rating.
    ''' </summary>
    Public Class FourteenGroupReport
        Public Const UID_Layerset As String = "UID_Layerset"
        ''' <summary>
        ''' Two of the column texts contain spaces ("Location Name", "Pass Intensity Level"), unlike
        ''' PassOrder and the group columns.
        ''' </summary>
        Public Const LocationName As String = "Location Name"
        Public Const PassIntensityLevel As String = "Pass Intensity Level"
        Public Const PassOrder As String = "PassOrder"

        ''' <summary>
        ''' Group numbers are two-digit and zero-padded. A name built from a group index must pad
        ''' it, so index 7 gives "Group07Capacity" and index 12 gives "Group12Capacity".
        ''' </summary>
        Public Const Group01Capacity As String = "Group01Capacity"
        Public Const Group02Capacity As String = "Group02Capacity"
        Public Const Group03Capacity As String = "Group03Capacity"
        Public Const Group04Capacity As String = "Group04Capacity"
        Public Const Group05Capacity As String = "Group05Capacity"
        Public Const Group06Capacity As String = "Group06Capacity"
        Public Const Group07Capacity As String = "Group07Capacity"
        Public Const Group08Capacity As String = "Group08Capacity"
        Public Const Group09Capacity As String = "Group09Capacity"
        Public Const Group10Capacity As String = "Group10Capacity"
        Public Const Group11Capacity As String = "Group11Capacity"
        Public Const Group12Capacity As String = "Group12Capacity"
        Public Const Group13Capacity As String = "Group13Capacity"
        Public Const Group14Capacity As String = "Group14Capacity"

        ''' <summary>
        ''' The ratings use the same 01 to 14 numbering as the capacities.
        ''' </summary>
        Public Const Group01Rating As String = "Group01Rating"
        Public Const Group02Rating As String = "Group02Rating"
        Public Const Group03Rating As String = "Group03Rating"
        Public Const Group04Rating As String = "Group04Rating"
        Public Const Group05Rating As String = "Group05Rating"
        Public Const Group06Rating As String = "Group06Rating"
        Public Const Group07Rating As String = "Group07Rating"
        Public Const Group08Rating As String = "Group08Rating"
        Public Const Group09Rating As String = "Group09Rating"
        Public Const Group10Rating As String = "Group10Rating"
        Public Const Group11Rating As String = "Group11Rating"
        Public Const Group12Rating As String = "Group12Rating"
        Public Const Group13Rating As String = "Group13Rating"
        Public Const Group14Rating As String = "Group14Rating"

    End Class
End Namespace


Namespace pc07.DD.pcSchema.LEEP
    ''' <summary>
    ''' Holds the names for the daily high/low temperature table.
    ''' </summary>
    Public Class DailyHighLowTemperature
        Public Const ClassUniqueID As String = "DailyHighLowTemp"
        Public Const ClassName As String = "DailyHighLowTemp"
        Public Const TableName As String = "DailyHighLowTemp"
        Public Const UniqueIDField As String = "UID_DailyHighLowTemp"
        Public Const NameFieldName As String = ""
        ''' <summary>
        ''' OwnerField and the UID_Project constant below share the same text.
        ''' </summary>
        Public Const OwnerField As String = "UID_DailyHighLowTempProject"
        Public Const CommentsPropertyName As String = "Comments"

        Public Const UID_Project As String = "UID_DailyHighLowTempProject"
        ''' <summary>
        ''' Identifiers in the language ignore case, so code may write High or high and reach these
        ''' constants. The column texts are "High", "Low" and "DateOfTemp".
        ''' </summary>
        Public Const high As String = "High"
        Public Const low As String = "Low"
        Public Const datevalue As String = "DateOfTemp"

    End Class

    ''' <summary>
    ''' Declares no identity constants, only setting names. MaxIterationsIn, both RMSE names and
    ''' SYS_RMSELimits have the same text as in EvaluationLayerSet.
    ''' </summary>
    Public Class LEEP_LayersetSettings
        ''' <summary>
        ''' PlateRadius has the same text as LEEP_NDT.PlateRadius.
        ''' </summary>
        Public Const FWDForce As String = "FWDForce"
        Public Const PlateRadius As String = "PlateRadius"
        ''' <summary>
        ''' MaxIterationsIn and MaxIterationsOut are two distinct settings.
        ''' </summary>
        Public Const MaxIterationsIn As String = "MaxIterationsIn"
        Public Const MaxIterationsOut As String = "MaxIterationsOut"
        Public Const RMSEDeflectionBasin As String = "RMSEDeflectionBasin"
        Public Const RMSEModulusValues As String = "RMSEModulusValues"
        Public Const SYS_RMSELimits As String = "SYS_RMSELimits"
        ''' <summary>
        ''' Each of these three names appears only in this class.
        ''' </summary>
        Public Const ResetModSeedValues As String = "ResetModSeedValues"
        Public Const UseExpertMode As String = "UseExpertMode"
        Public Const UseNeuralNetworkMode As String = "UseNeuralNetworkMode"
    End Class

    ''' <summary>
    ''' Holds the names for the per-layer-set climate table, which keeps all months in one row.
    ''' </summary>
    Public Class LEEP_ClimateData
        Public Const ClassUniqueID As String = "LEEP_ClimateData"
        Public Const ClassName As String = "LEEP_ClimateData"
        Public Const TableName As String = "LEEP_ClimateData"
        Public Const UniqueIDField As String = "UID_LEEPClimateData"
        Public Const NameFieldName As String = ""
        Public Const OwnerField As String = "UID_LEEPClimateDataLayerset"
        Public Const CommentsPropertyName As String = ""

        ''' <summary>
        ''' There are 36 monthly columns: a three-letter month followed by Max, Mean or Min. For
        ''' example, July's mean is "JulMean" and December's minimum is "DecMin".
        ''' </summary>
        Public Const JanMax As String = "JanMax"
        Public Const JanMean As String = "JanMean"
        Public Const JanMin As String = "JanMin"
        Public Const FebMax As String = "FebMax"
        Public Const FebMean As String = "FebMean"
        Public Const FebMin As String = "FebMin"
        Public Const MarMax As String = "MarMax"
        Public Const MarMean As String = "MarMean"
        Public Const MarMin As String = "MarMin"
        Public Const AprMax As String = "AprMax"
        Public Const AprMean As String = "AprMean"
        Public Const AprMin As String = "AprMin"
        Public Const MayMax As String = "MayMax"
        Public Const MayMean As String = "MayMean"
        Public Const MayMin As String = "MayMin"
        Public Const JunMax As String = "JunMax"
        Public Const JunMean As String = "JunMean"
        Public Const JunMin As String = "JunMin"
        Public Const JulMax As String = "JulMax"
        Public Const JulMean As String = "JulMean"
        Public Const JulMin As String = "JulMin"
        Public Const AugMax As String = "AugMax"
        Public Const AugMean As String = "AugMean"
        Public Const AugMin As String = "AugMin"
        Public Const SepMax As String = "SepMax"
        Public Const SepMean As String = "SepMean"
        Public Const SepMin As String = "SepMin"
        Public Const OctMax As String = "OctMax"
        Public Const OctMean As String = "OctMean"
        Public Const OctMin As String = "OctMin"
        Public Const NovMax As String = "NovMax"
        Public Const NovMean As String = "NovMean"
        Public Const NovMin As String = "NovMin"
        Public Const DecMax As String = "DecMax"
        Public Const DecMean As String = "DecMean"
        Public Const DecMin As String = "DecMin"
        ''' <summary>
        ''' HottestMonth and the two design temperatures follow the monthly columns.
        ''' </summary>
        Public Const HottestMonth As String = "HottestMonth"
        Public Const DesignAirTemp As String = "DesignAirTemp"
        Public Const DesignPavTemp As String = "DesignPavTemp"
        ''' <summary>
        ''' The thaw season names match EvaluationLayerSet. The normal season names differ from the
        ''' project's "SeasonNormalStart" and "SeasonNormalStop".
        ''' </summary>
        Public Const ThawSeasonStart As String = "ThawSeasonStart"
        Public Const ThawSeasonEnd As String = "ThawSeasonEnd"
        Public Const NormalSeasonStart As String = "NormalSeasonStart"
        Public Const NormalSeasonEnd As String = "NormalSeasonEnd"
    End Class

    ''' <summary>
    ''' Holds the names for a project-level climate table that keeps one row per month, rather than
    ''' the wide monthly layout of LEEP_ClimateData.
    ''' </summary>
    Public Class ClimateData
        Public Const ClassUniqueID As String = "ClimateData"
        Public Const ClassName As String = "ClimateData"
        Public Const TableName As String = "ClimateData"
        Public Const UniqueIDField As String = "UID_ClimateData"
        Public Const NameFieldName As String = ""
        Public Const OwnerField As String = "UID_ClimateDataProject"
        Public Const CommentsPropertyName As String = ""

        ''' <summary>
        ''' UID_Project and OwnerField share the same text.
        ''' </summary>
        Public Const UID_Project As String = "UID_ClimateDataProject"
        ''' <summary>
        ''' Month and MonthIndex are separate columns, so a month can be stored both as a label and
        ''' as an index.
        ''' </summary>
        Public Const Month As String = "Month"
        ''' <summary>
        ''' The monthly values use "MinMean", "Mean" and "MaxMean", not the Max/Mean/Min suffixes of
        ''' LEEP_ClimateData.
        ''' </summary>
        Public Const MinMean As String = "MinMean"
        Public Const Mean As String = "Mean"
        Public Const MaxMean As String = "MaxMean"
        Public Const MonthIndex As String = "MonthIndex"

    End Class

    ''' <summary>
    ''' Holds the names for NDT rows attached to a layer set.
    ''' </summary>
    Public Class LEEP_NDT
        Public Const ClassUniqueID As String = "LEEP_NDT"
        Public Const ClassName As String = "LEEP_NDT"
        Public Const TableName As String = "LEEP_NDT"
        Public Const UniqueIDField As String = "UID_LEEPNDT"
        Public Const NameFieldName As String = ""
        Public Const OwnerField As String = "UID_LEEPNDTLayerset"
        Public Const CommentsPropertyName As String = ""

        Public Const UID_Season As String = "UID_Season"
        ''' <summary>
        ''' UID_Season and UID_NDTDrop are stored on each NDT row, and SortIndex has the same text
        ''' as EvaluationLayerSet.SortIndex.
        ''' </summary>
        Public Const UID_NDTDrop As String = "UID_NDTDrop"
        Public Const SortIndex As String = "SortIndex"

        Public Const Load As String = "Load"
        Public Const PlateRadius As String = "PlateRadius"
        ''' <summary>
        ''' The offsets are two separate columns, XOffset and YOffset.
        ''' </summary>
        Public Const XOffset As String = "XOffset"
        Public Const YOffset As String = "YOffset"
        Public Const Deflection As String = "Deflection"
        ''' <summary>
        ''' DepthOfBedrock is stored per NDT row and is distinct from the layer set's Avg, Min and
        ''' MaxDepthOfBedrock.
        ''' </summary>
        Public Const DepthOfBedrock As String = "DepthOfBedrock"
        Public Const StationDMI As String = "StationDMI"

    End Class

    ''' <summary>
    ''' Holds the names for back-calculation rows.
    ''' </summary>
    Public Class LEEP_BackCalculation
        Public Const ClassUniqueID As String = "LEEP_BackCalculation"
        Public Const ClassName As String = "LEEP_BackCalculation"
        Public Const TableName As String = "LEEP_BackCalculation"
        Public Const UniqueIDField As String = "UID_LEEPBackCalculation"
        Public Const NameFieldName As String = ""
        ''' <summary>
        ''' OwnerField and the UID_LEEPNDT constant below have the same text as
        ''' LEEP_NDT.UniqueIDField, so the owner column carries exactly the LEEP_NDT key column's
        ''' name.
        ''' </summary>
        Public Const OwnerField As String = "UID_LEEPNDT"
        Public Const CommentsPropertyName As String = ""

        Public Const UID_LEEPNDT As String = "UID_LEEPNDT"

        ''' <summary>
        ''' RepBasin and ActiveBasin are two separate names.
        ''' </summary>
        Public Const RepBasin As String = "RepBasin"
        Public Const ActiveBasin As String = "ActiveBasin"
        ''' <summary>
        ''' StationName and DropNumber are stored as text and number columns on each
        ''' back-calculation row.
        ''' </summary>
        Public Const StationName As String = "StationName"
        Public Const DropNumber As String = "DropNumber"
        ''' <summary>
        ''' ModulusError has the same text as EvaluationLayer.ModulusError, while BasinError appears
        ''' only here.
        ''' </summary>
        Public Const BasinError As String = "BasinError"
        Public Const ModulusError As String = "ModulusError"
        ''' <summary>
        ''' TotalIterations and HitLimit complete this class's column names.
        ''' </summary>
        Public Const TotalIterations As String = "TotalIterations"
        Public Const HitLimit As String = "HitLimit"
    End Class

End Namespace
