' Supplies the table and column name strings for season sets, seasons, design layer sets, design
' layers, seasonal values and designs. Data code uses these to name columns through constants.
' Records chain through owner columns: a season set is owned through UID_SEASNSETProject, and a
' season points at its set through UID_SEASNSETUniqueID, which is the set's own key. Design refers
' to a season set through that same column name. Several strings appear in more than one class
' with the same value, so renaming one database column means changing every class that names it.
Namespace pc07.DD.pcSchema.Designs

    ''' <summary>
    ''' Season sets
    ''' </summary>
    Public Class SeasonSets

        ''' <summary>
        ''' All three identifiers carry the same string and should stay equal.
        ''' </summary>
        Public Const ClassUniqueID As String = "SeasonSets"
        Public Const ClassName As String = "SeasonSets"
        Public Const TableName As String = "SeasonSets"

        ''' <summary>
        ''' The key column is exposed both as UniqueIDField and as UID_SEASNSETUniqueID. Seasons and
        ''' Design reuse this exact string to point at a set.
        ''' </summary>
        Public Const UniqueIDField As String = "UID_SEASNSETUniqueID"
        Public Const UID_SEASNSETUniqueID As String = "UID_SEASNSETUniqueID"
        Public Const NameFieldName As String = "SeasonSetName"
        Public Const SeasonSetName As String = "SeasonSetName"
        ''' <summary>
        ''' OwnerField and UID_SEASNSETProject are one column, linking each set to its owning
        ''' record.
        ''' </summary>
        Public Const OwnerField As String = "UID_SEASNSETProject"
        Public Const UID_SEASNSETProject As String = "UID_SEASNSETProject"
        Public Const CommentsPropertyName As String = ""


        ''' <summary>
        ''' These constants have no As clause, so their type is taken from the string literal.
        ''' </summary>
        Public Const UID_VerifyId = "UID_VerifyId"
        Public Const Deleteable = "Deleteable"
        Public Const SYS_IsAllYear = "SYS_IsAllYear"
    End Class

    ''' <summary>
    ''' Seasons 
    ''' </summary>
    Public Class Seasons

        Public Const ClassUniqueID As String = "Seasons"
        Public Const ClassName As String = "Seasons"
        Public Const TableName As String = "Seasons"

        Public Const UniqueIDField As String = "UID_SEASNUniqueID"
        Public Const UID_SEASNUniqueID As String = "UID_SEASNUniqueID"
        Public Const NameFieldName As String = ""
        ''' <summary>
        ''' OwnerField holds the SeasonSets key column name, so each season row belongs to one
        ''' season set.
        ''' </summary>
        Public Const OwnerField As String = "UID_SEASNSETUniqueID"
        Public Const UID_SEASNSETUniqueID As String = "UID_SEASNSETUniqueID"
        Public Const CommentsPropertyName As String = ""
        ''' <summary>
        ''' StartingPoint/EndingPoint and StartingDay/EndingDay are two separate column pairs.
        ''' </summary>
        Public Const SeasonNumber = "SeasonNumber"
        Public Const StartingPoint = "StartingPoint"
        Public Const EndingPoint = "EndingPoint"
        Public Const StartingDay = "StartingDay"
        Public Const EndingDay = "EndingDay"
    End Class

    ''' <summary>
    ''' Design layer sets
    ''' </summary>
    Public Class DesignLayersets

        ''' <summary>
        ''' This class declares no table name, key or owner constants, only the column names of
        ''' layer set rows.
        ''' </summary>
        Public Const SYS_Dirty As String = "SYS_Dirty"

        Public Const NameFieldName As String = "Name"
        Public Const StartingDepth As String = "StartingDepth"
        Public Const Source As String = "Source"
        Public Const Method As String = "Method"
        Public Const PavementType As String = "PavementType"
        Public Const ACCriteria As String = "ACCriteria"
        ''' <summary>
        ''' ACCriteria and ACCriteriaString are separate columns, and so are PavementType and
        ''' PavementTypeCode.
        ''' </summary>
        Public Const ACCriteriaString As String = "ACCriteriaString"
        Public Const PavementTypeCode As String = "PavementTypeCode"
        Public Const DepthOfFrostPenetration As String = "DepthOfFrostPenetration"
        Public Const SortIndex As String = "SortIndex"
        Public Const SYS_ControllingTrafficData As String = "SYS_ControllingTrafficData"
        Public Const FrostLimitedSubgradePrep As String = "FrostLimitedSubgradePrep"
        Public Const FrostReducedSubgradePrep As String = "FrostReducedSubgradePrep"
        Public Const SYS_DepthOfCompactionClass As String = "SYS_DepthOfCompactionClass"
        Public Const SYS_SurfaceDamageResults As String = "SYS_SurfaceDamageResults"
        Public Const SYS_SubgradeDamageResults As String = "SYS_SubgradeDamageResults"

        Public Const UID_DSGNTPUniqueId As String = "UID_DSGNTPUniqueId"
        ''' <summary>
        ''' The constant is named UID_SeasonSetUniqueID, but its value is "UID_SeasonSet". That is
        ''' not the "UID_SEASNSETUniqueID" string used by Seasons and Design, so the layer set link
        ''' to a season set lives in a differently named column.
        ''' </summary>
        Public Const UID_SeasonSetUniqueID As String = "UID_SeasonSet"
        ''' <summary>
        ''' These carry the same strings as Design.CalcFactRigidOverlayCb and
        ''' CalcFactRigidOverlayCr.
        ''' </summary>
        Public Const CalcFactRigidOverlayCb As String = "CalcFactRigidOverlayCb"
        Public Const CalcFactRigidOverlayCr As String = "CalcFactRigidOverlayCr"

        Public Const UseDrainage As String = "UseDrainage"
    End Class

    ''' <summary>
    ''' Design layers
    ''' </summary>
    Public Class DesignLayers

        ''' <summary>
        ''' Only column names are declared for layer rows, with no table or key constants.
        ''' </summary>
        Public Const FlexuralStrength As String = "FlexuralStrength"

        Public Const UID_LYFrostType As String = "UID_LYFrostType"
        ''' <summary>
        ''' Constants without an As clause take their type from the string literal.
        ''' </summary>
        Public Const MinimumThickness = "MinimumThickness"
        Public Const Analyze = "Analyze"
        Public Const Depth = "Depth"
        Public Const BaseEFactor = "BaseEFactor"
        Public Const SubbaseEFactor = "SubbaseEFactor"
        Public Const CanBeDeleted = "CanBeDeleted"
        Public Const PercentSteel = "PercentSteel"

        ''' <summary>
        ''' RequiredThickness, EquivalentThickness and the two subgrade thickness columns are four
        ''' distinct fields.
        ''' </summary>
        Public Const RequiredThickness As String = "RequiredThickness"
        Public Const EquivalentThickness As String = "EquivalentThickness"
        Public Const ReducedSubgradeStrengthThickness As String = "ReducedSubgradeStrengthThickness"
        Public Const LimitedSubgradePenetrationThickness As String = "LimitedSubgradePenetrationThickness"
        Public Const CrCb = "CrCb"
        Public Const Temp = "Temp"
        ''' <summary>
        ''' Bond resolves to "Slip", the same string as SeasonalValues.Bond.
        ''' </summary>
        Public Const Bond As String = "Slip" 'as defined in SMS.pst layers table
        Public Const DepthOfCompactionPercent As String = "DepthOfCompactionPercent"
        Public Const DepthOfCompaction As String = "DepthOfCompaction"
        Public Const CompactionString As String = "CompactionString"

    End Class


    ''' <summary>
    ''' Besides the key, rows carry two reference columns: UID_SEASNVSEANSUniqueID and
    ''' UID_SEASNVLYRUniqueID.
    ''' </summary>
    Public Class SeasonalValues
        Inherits LEEPAPEDCPcommon
        Public Const ClassUniqueID As String = "SeasonalValues"
        Public Const ClassName As String = "SeasonalValues"
        Public Const TableName As String = "SeasonalValues"

        ''' <summary>
        ''' UniqueIDField and UID_SEASNVUniqueID are the same key column.
        ''' </summary>
        Public Const UniqueIDField As String = "UID_SEASNVUniqueID"
        Public Const UID_SEASNVUniqueID As String = "UID_SEASNVUniqueID"
        Public Const UID_SEASNVSEANSUniqueID As String = "UID_SEASNVSEANSUniqueID"
        Public Const NameFieldName As String = ""
        Public Const UID_SEASNVLYRUniqueID As String = "UID_SEASNVLYRUniqueID"

        ''' <summary>
        ''' CBR, KValue and EffectiveK reuse the same strings as DCP_Readings and Design, so a
        ''' change to one of them affects all classes that name it.
        ''' </summary>
        Public Const CBR As String = "CBR"
        Public Const KValue As String = "KValue"
        Public Const EffectiveK As String = "EffectiveK"
        Public Const PoissonsRatio As String = "PoissonsRatio"
        Public Const Bond As String = "Slip"        'as defined in SMS.pst SeasonalValue table
        Public Const BondDouble As String = "Slip_Double" 'the real field in the DB 
        Public Const Modulus As String = "Modulus"



    End Class

    ''' <summary>
    ''' Design declares no table name or key constants here. Name and NameFieldName both hold
    ''' "Name".
    ''' </summary>
    Public Class Design

        Public Const NameFieldName As String = "Name"
        ''' <summary>
        ''' This is a length of 50 characters, paired with the "Name" column that NameFieldName
        ''' refers to.
        ''' </summary>
        Public Const NameFieldNameLength As Integer = 50
        Public Const CommentsPropertyName As String = ""

        ''' <summary>
        ''' UID_SeasonSet holds "UID_SEASNSETUniqueID", the same string as SeasonSets.UniqueIDField.
        ''' It has no As clause, so its type comes from the literal.
        ''' </summary>
        Public Const UID_SeasonSet = "UID_SEASNSETUniqueID"
        Public Const UID_DSGNSSVUniqueID = "UID_DSGNSSVUniqueID"
        Public Const UID_DSGNTPUniqueId = "UID_DSGNTPUniqueId"

        Public Const UID_DSPavementUse As String = "UID_DSPavementUse"
        Public Const UID_DSPavementUseCategory As String = "UID_DSPavementUseCategory"

        Public Const UID_TrafficArea = "UID_TrafficArea"

        Public Const Name As String = "Name"
        Public Const Information As String = "Information"
        ''' <summary>
        ''' EffectiveK, FrostEffectiveK and ReducedSubgradeEffectiveK are three separate columns.
        ''' </summary>
        Public Const EffectiveK As String = "EffectiveK"
        Public Const FrostEffectiveK As String = "FrostEffectiveK"
        Public Const LengthOfSlope As String = "LengthOfSlope"

        Public Const SYS_FailureCriteria = "SYS_FailureCriteria"

        'this is "Effective k on Reduced Subgrade" in the define s/g window
        Public Const ReducedSubgradeEffectiveK As String = "ReducedSubgradeEffectiveK"

        Public Const StructuralConditionIndex As String = "StructuralConditionIndex"

        Public Const Recalculate As String = "Recalculate"

        Public Const CalcFactRigidOverlayCb As String = "CalcFactRigidOverlayCb"
        Public Const CalcFactRigidOverlayCr As String = "CalcFactRigidOverlayCr"

        Public Const UID_DesignOverlayType As String = "UID_DesignOverlayType"

        ''' <summary>
        ''' These columns hold the drainage path inputs stored with a design.
        ''' </summary>
        Public Const DesignStormIndex As String = "DesignStormIndex"
        Public Const LengthOfDrainagePath As String = "LengthOfDrainagePath"
        Public Const PermeabilityOfDrainageMaterial As String = "PermeabilityOfDrainageMaterial"
        Public Const EffectivePorosity As String = "EffectivePorosity"
        Public Const PercentSlopeOfDrainagePath As String = "PercentSlopeOfDrainagePath"
        Public Const InfiltrationCoefficient As String = "InfiltrationCoefficient"

        ''' <summary>
        ''' This is the column that stores whether drainage path calculations are enabled for the
        ''' design.
        ''' </summary>
        Public Const EnableDrainagePathCalculations As String = "EnableDrainagePathCalculations"

        Public Const PercentTransverseSlope As String = "PercentTransverseSlope"
        Public Const LengthofTransverseSlope As String = "LengthofTransverseSlope"
        Public Const PercentLongitudinalSlope As String = "PercentLongitudinalSlope"
        Public Const DrainageLayerThickness As String = "DrainageLayerThickness"
        Public Const TimeFor85PercentDrainage As String = "TimeFor85PercentDrainage"

        ''' <summary>
        ''' DrainageCalculatedLayerThickness, DrainageMinimumThickness and DrainageLayerThickness
        ''' are three distinct columns.
        ''' </summary>
        Public Const DrainageCalculatedLayerThickness As String = "DrainageCalculatedLayerThickness"
        Public Const DrainageMinimumThickness As String = "DrainageMinimumThickness"

        Public Const SYS_AirfieldDesignType = "SYS_AirfieldDesignType"

    End Class

End Namespace
