' Gathers the table, class and column names of the series data schema as constants, so other code
' can name database fields by symbol instead of by literal. Each nested class groups the names for
' one table. Several classes carry two naming sets for the same column, and the string values are
' what must match the stored schema. Changing a value in one constant therefore means changing its
' duplicates too. Condition is the only class here with a constructor or a property.
Imports AppFramework30

Namespace ApplicationAddIns.Schema.SeriesData
    Public Class Inspection

        ''' <summary>
        ''' ClassUID is lower case while ClassName and TableName are capitalised plurals, so lookups
        ''' by class ID and lookups by table name use different strings.
        ''' </summary>
        Public Const ClassUID As String = "inspection"
        Public Const ClassName As String = "Inspections"

        Public Const TableName As String = "Inspections"
        Public Const UIDPropertyName As String = "UID_InspUniqueID"
        ''' <summary>
        ''' Column linking an inspection to its owner; OWNERIDFIELD below repeats the same value.
        ''' </summary>
        Public Const OwnerPropertyName As String = "UID_INSPSUniqueID"
        ''' <summary>
        ''' NamePropertyName and InspDATE are "DATE", while DATEFIELD and NAMEFIELD are "Date". The
        ''' two spellings match the same column only where name matching ignores case.
        ''' </summary>
        Public Const NamePropertyName As String = "DATE"
        Public Const CommentsPropertyName As String = "Comments"

        Public Const InspDATE As String = "DATE"
        Public Const SAMPLES As String = "SAMPLES"
        Public Const SURVEYED As String = "SYS_SURVEYED"
        Public Const Dirty As String = "SYS_Dirty"
        Public Const Source As String = "Source"
        Public Const Inspector As String = "Inspector"
        Public Const Details As String = "Details"
        Public Const ConstructionInspection As String = "SYS_ConstructionInspection"
        Public Const DistressInspection As String = "SYS_DistressInspection"
        Public Const OtherCondInspection As String = "SYS_OtherCondInspection"
        Public Const DataIsMissing As String = "SYS_DataIsMissing"
        Public Const Flag1 As String = "SYS_Flag1"
        Public Const Flag2 As String = "SYS_Flag2"
        Public Const Flag3 As String = "SYS_Flag3"
        Public Const Flag4 As String = "SYS_Flag4"
        Public Const SYS_HasLoadDefect = "SYS_HasLoadDefect"

        ''' <summary>
        ''' This second set repeats several values above. IDFIELD equals UIDPropertyName, DIRTYFIELD
        ''' equals Dirty, DATAMISSINGFIELD equals DataIsMissing, and the construction and distress
        ''' inspection fields equal their counterparts, so keep each pair in step.
        ''' </summary>
        Public Const IDFIELD As String = "UID_InspUniqueID"
        Public Const OWNERIDFIELD As String = "UID_INSPSUniqueID"
        Public Const DATEFIELD As String = "Date"
        Public Const NAMEFIELD As String = "Date"
        Public Const NumSAMPLES As String = "SAMPLES"
        Public Const UID_HistoryUniqueID As String = "UID_HistoryUniqueID"
        ''' <summary>
        ''' Several column names from here on contain spaces, so SQL text that uses them must quote
        ''' the identifier.
        ''' </summary>
        Public Const SYS_InspectedArea As String = "SYS_Inspected Area"
        Public Const InspectedSlabs As String = "Inspected Slabs"
        Public Const InspectedConstDate As String = "Inspected Const Date"
        Public Const UID_InspectedSurface As String = "UID_Inspected Surface"
        Public Const UID_InspectedUse As String = "UID_Inspected Use"
        Public Const SurfaceCategory As String = "UID_Surface Category"
        Public Const UseCategory As String = "UID_Use Category"
        Public Const COMMENTS As String = "Comments"
        Public Const PAVEMENTTYPE As String = "Pavement Type"
        Public Const DISTRESSCOUNT As String = "Distress Count"
        Public Const DIRTYFIELD As String = "SYS_Dirty"
        Public Const DATAMISSINGFIELD As String = "SYS_DataIsMissing"
        Public Const CONSTRUCTIONINSPECTIONFIELD As String = "SYS_ConstructionInspection"
        Public Const DISTRESSINSPECTIONFIELD As String = "SYS_DistressInspection"

        Public Const InventoryHistory As String = "InventoryHistory"
    End Class

    Public Class Sample
        ''' <summary>
        ''' Class ID, class name and table name are all "Samples".
        ''' </summary>
        Public Const ClassUID As String = "Samples"
        Public Const ClassName As String = "Samples"

        Public Const TableName As String = "Samples"
        Public Const UIDPropertyName As String = "UID_SMPUniqueID"
        Public Const OwnerPropertyName As String = "UID_SMPINSPUniqueID"


        Public Const SAMPLETYPE As String = "SAMPLETYPE"
        Public Const SampleNumber As String = "SAMPLENR"
        Public Const NoDistresses As String = "NoDistresses"
        Public Const SYS_LogicalX As String = "SYS_LogicalX"
        Public Const SYS_LogicalY As String = "SYS_LogicalY"
        Public Const SYS_IsRollup As String = "SYS_IsRollup"
        Public Const SampleMap As String = "SampleMap"
        Public Const UID_SMPInvSmpUniqueID As String = "UID_SMPInvSmpUniqueID"

#Region "Units"
        ''' <summary>
        ''' Unit keys for samples measured by area or by slabs.
        ''' </summary>
        Public Class Units
            Public Const Area As String = "Sample_Area"
            Public Const Slabs As String = "Sample_Slabs"
        End Class
#End Region
    End Class

    Public Class Condition
        Public Const ClassUID As String = "condition"
        Public Const ClassName As String = "Conditions"

        Public Const TableName As String = "Conditions"
        Public Const UIDPropertyName As String = "UID_CUniqueID"
        Public Const OwnerPropertyName As String = "UID_CINSPUniqueID"
        Public Const NamePropertyName As String = ""
        Public Const Source As String = "Source"
        ''' <summary>
        ''' The constant named UID_SUniqueID holds "UID_CSUniqueID", a condition-table column. It is
        ''' not the "UID_SUniqueID" name that GISReportData uses as its default key field.
        ''' </summary>
        Public Const UID_SUniqueID As String = "UID_CSUniqueID"
        Public Const Other As String = "Other"
        Public Const ClimateDurability As String = "Climate/Durability"
        Public Const PctLoad As String = "Pct Load"
        Public Const UID_CMeasureUniqueID As String = "UID_CMeasureUniqueID"
        ''' <summary>
        ''' Same value as OwnerPropertyName.
        ''' </summary>
        Public Const UID_CINSPUniqueID As String = "UID_CINSPUniqueID"
        Public Const TextValue As String = "TextValue"
        Public Const Latest As String = "SYS_Latest"
        Public Const Condition As String = "Condition"

        ''' <summary>
        ''' Protected Friend, so only code in this assembly or a derived class can create an
        ''' instance. The constants need no instance.
        ''' </summary>
        Protected Friend Sub New()
            MyBase.New()
        End Sub

        Public ReadOnly Property Distresses() As IList(Of Distress)
            Get
                Return Nothing
            End Get
        End Property
    End Class


    Public Class ExtrapolatedDistress
        Public Const ClassUID As String = "Extrapolated Distress"
        Public Const ClassName As String = "Extrapolated Distress"
        Public Const Tablename = "Extrapolated Distress"
        Public Const Distress = "Distress"
        Public Const Severity = "Severity"
        Public Const UniqueIDFieldName = "UID_EDUniqueID"
        ''' <summary>
        ''' OwnerPropertyName and UID_EDINSPUniqueID hold the same column name.
        ''' </summary>
        Public Const OwnerPropertyName = "UID_EDINSPUniqueID"
        Public Const UID_EDINSPUniqueID = "UID_EDINSPUniqueID"
        Public Const UID_EDMeasureUniqueID = "UID_EDMeasureUniqueID"
        Public Const SYS_Quantity = "SYS_Quantity"
        Public Const SYS_QuantityUnits = "SYS_QuantityUnits"
        Public Const AuxReal1 = "AuxReal1"
        Public Const AuxReal2 = "AuxReal2"
        Public Const AuxReal3 = "AuxReal3"
        Public Const AuxReal4 = "AuxReal4"
        Public Const AuxInt1 = "AuxInt1"
        Public Const AuxInt2 = "AuxInt2"
        Public Const AuxStr = "AuxStr"

    End Class

    Public Class Distress


        Public Const ClassUID As String = "Distresses"
        Public Const ClassName As String = "Distresses"
        Public Const TableName As String = "Distresses"
        Public Const UIDPropertyName As String = "UID_DUniqueID"
        ''' <summary>
        ''' OWNER_ID_FIELD repeats this value, while FrameOwnerUIDField names a different owner
        ''' column.
        ''' </summary>
        Public Const OwnerPropertyName As String = "UID_DSMPUNIQUEID"
        Public Const NamePropertyName As String = "Description"
        Public Const CommentsPropertyName As String = "Comments"

        Public Const Distress As String = "Distress"
        Public Const Severity As String = "SEVERITY"
        Public Const Deduct As String = "Deduct"
        Public Const Density As String = "Density"
        Public Const SYS_Quantity As String = "SYS_QUANTITY"
        Public Const SYS_QuantityUnits As String = "SYS_QuantityUnits"
        Public Const Description As String = "Description"
        Public Const Comments As String = "Comments"

        Public Const UniqueIDFieldName As String = "UID_DUniqueID"

        ''' <summary>
        ''' Second naming set. UNIQUE_ID_FIELD, OWNER_ID_FIELD, DESCRIPTION_FIELD and COMMENTS_FIELD
        ''' repeat values above, but others differ. CLASS_NAME has a leading underscore, NAME_FIELD
        ''' is "Distress" rather than "Description", and QUANTITY_UNITS_FIELD is "Units" rather than
        ''' "SYS_QuantityUnits".
        ''' </summary>
        Public Const CLASS_NAME As String = "_Distresses"
        Public Const UNIQUE_ID_FIELD As String = "UID_DUniqueID"
        Public Const OWNER_ID_FIELD As String = "UID_DSMPUNIQUEID"
        Public Const FrameOwnerUIDField As String = "UID_DFRMUniqueID"
        Public Const NAME_FIELD As String = "Distress"
        Public Const DESCRIPTION_FIELD As String = "Description"
        Public Const SEVERITY_FIELD As String = "Severity"
        Public Const QUANTITY_UNITS_FIELD As String = "Units"
        Public Const COMMENTS_FIELD As String = "Comments"
        ''' <summary>
        ''' Same name as SYS_Quantity above, but spelled "SYS_Quantity" instead of "SYS_QUANTITY".
        ''' Severity and SEVERITY_FIELD differ in case the same way.
        ''' </summary>
        Public Const UQUANTITY_FIELD As String = "SYS_Quantity"
        Public Const UQUANTITY_UNITS_FIELD As String = "SYS_QuantityUnits"

        ''' <summary>
        ''' Unit keys for distress quantities by area, length, count or slabs.
        ''' </summary>
        Public Class Units
            Public Const DistressArea As String = "Distress_Area"
            Public Const DistressLinear As String = "Distress_Linear"
            Public Const DistressCount As String = "Distress_Count"
            Public Const DistressSlabs As String = "Distress_Slabs"
        End Class
    End Class

    Public Class SampleDeducts
        Public Const ClassUID As String = "Sample Deducts"
        ''' <summary>
        ''' ClassName is a public instance field rather than a constant. It is read from an instance
        ''' and can be reassigned, unlike ClassUID.
        ''' </summary>
        Public ClassName As String = "Sample Deducts"

        Public Const Tablename = "Sample Deducts"
        Public Const UIDPropertyName As String = "UID_SDUniqueID"
        Public Const OwnerPropertyName As String = "UID_SDInspUniqueId"
        Public Const SampleNr As String = "SampleNr"
        Public Const Distress = "Distress"
        Public Const Description As String = "Description"
        Public Const Severity As String = "Severity"
        Public Const SYS_Quantity As String = "SYS_Quantity"
        Public Const SYS_QuantityUnits As String = "SYS_QuantityUnits"
        Public Const Density As String = "Density"
        Public Const Deduct As String = "Deduct"
        Public Const UID_SDMeasureUniqueID As String = "UID_SDMeasureUniqueID"
    End Class

    Public Class SampleConditions
        Public Const ClassUID As String = "SampleConditions"
        ''' <summary>
        ''' Instance field like SampleDeducts.ClassName, so it needs an instance to read.
        ''' </summary>
        Public ClassName As String = "SampleConditions"
        Public Const Tablename = "SampleConditions"
        Public Const UniqueIDFieldName = "UID_SCUniqueID"
        Public Const OwnerIDField = "UID_SCSMPUniqueID"
        Public Const strMEASUREIDFIELD = "UID_SCCMUniqueID"
        Public Const Condition As String = "Condition"

    End Class

    Public Class FrameInspection
        Public Const TableName As String = "FrameInspections"
        Public Const UIDPropertyName As String = "UID_FINSPUniqueID"
        Public Const OwnerPropertyName As String = "UID_INSPFINSPUniqueID"
        Public Const NamePropertyName As String = ""

        Public Const FrameSize As String = "FrameSize"
        Public Const IsFrameInspection As String = "IsFrameInspection"
        Public Const FramePrefix As String = "FramePrefix"
        ''' <summary>
        ''' One of only two Integer constants in this file, the other being
        ''' Frame.FrameNumberMaxSize; every other constant is a string.
        ''' </summary>
        Public Const FramePrefixFieldSize As Integer = 10
    End Class

    Public Class Frame
        Public Const TableName As String = "Frames"
        Public Const UIDPropertyName As String = "UID_FRMUniqueID"
        Public Const OwnerPropertyName As String = "UID_FRMINSPUniqueID"
        Public Const NamePropertyName As String = "FrameNumber"

        Public Const ClassUID As String = "Frame"
        Public Const ClassName As String = "Frame"
        ''' <summary>
        ''' Same value as UIDPropertyName.
        ''' </summary>
        Public Const UniqueIDField As String = "UID_FRMUniqueID"
        ''' <summary>
        ''' A second link column, separate from OwnerPropertyName.
        ''' </summary>
        Public Const UID_FRMSMPUniqueID As String = "UID_FRMSMPUniqueID"
        Public Const FrameNumber As String = "FrameNumber"
        Public Const FrameNumberMaxSize As Integer = 15
        Public Const SYS_Size As String = "SYS_Size"
        Public Const SYS_SizeUnits As String = "SYS_SizeUnits"
        Public Const Source As String = "Source"
        Public Const NoDistresses As String = "NoDistresses"
        Public Const Comments As String = "Comments"
        Public Const SYS_StartDistance As String = "SYS_StartDistance"
        Public Const SYS_EndDistance As String = "SYS_EndDistance"
        Public Const SYS_DistanceUnits As String = "SYS_DistanceUnits"
    End Class

    Public Class FrameDistress
        ''' <summary>
        ''' ClassUID and ClassName are singular here, while TableName is plural.
        ''' </summary>
        Public Const ClassUID = "FrameDistress"
        Public Const ClassName = "FrameDistress"
        Public Const TableName As String = "FrameDistresses"
        Public Const UNIQUE_ID_FIELD As String = "UID_FDUniqueID"
        Public Const UIDPropertyName As String = "UID_FDUniqueID"
        Public Const OWNER_ID_FIELD As String = "UID_FDFRMUniqueID"
        Public Const Distress As String = "Distress"
        Public Const Description As String = "Description"
        Public Const SEVERITY As String = "SEVERITY"
        Public Const uQuantity As String = "SYS_QUANTITY"
        Public Const uQuantityUnits As String = "SYS_QuantityUnits"
        ''' <summary>
        ''' Coordinate columns stored on each frame distress row.
        ''' </summary>
        Public Const SYS_UTM_X As String = "SYS_UTM_X"
        Public Const SYS_UTM_Y As String = "SYS_UTM_Y"
        Public Const Comments As String = "Comments"
    End Class


#Region "Work Items"
    Public Class WorkItems
        ''' <summary>
        ''' The table name and several column names contain spaces. UID_WIDomain_Units maps to
        ''' "UID_WIDomain Units", with a space where the identifier has an underscore.
        ''' </summary>
        Public Const TableName As String = "Work Items"
        Public Const WorkItemUID As String = "UID_WIUniqueID"
        Public Const ActivityType As String = "Activity Type"
        Public Const ActivitySubtype As String = "Activity Subtype"
        Public Const WorkCost As String = "Work Cost"
        Public Const UID_CostTabUniqueID As String = "UID_CostTabUniqueID"
        Public Const UID_WIDomain_Units As String = "UID_WIDomain Units"
        Public Const UID_WIACTUniqueID As String = "UID_WIACTUniqueID"
        Public Const Comments As String = "Comments"
        Public Const Phase As String = "Phase"
        Public Const SYS_Thickness As String = "SYS_Thickness"
        Public Const SYS_WorkItemType As String = "SYS_WorkItemType"
        Public Const SYS_ItemToCalculate As String = "SYS_ItemToCalculate"
        Public Const UID_WIMatUniqueID As String = "UID_WIMatUniqueID"
        Public Const SYS_WorkAreaScaleFactor As String = "SYS_WorkAreaScaleFactor"
        Public Const SYS_CostTableScaleFactor As String = "SYS_CostTableScaleFactor"
        Public Const UID_DistressPolicy As String = "UID_DistressPolicy"
    End Class
#End Region

    Public Class WorkHistoryItem
        Public Const ClassUID As String = "Work History"
        Public Const ClassName As String = "Work History"

        Public Const TableName As String = "Work History"
        ''' <summary>
        ''' flduniqueID repeats this value, and UID_WTSUNIQUEID repeats OwnerPropertyName.
        ''' </summary>
        Public Const UIDPropertyName As String = "UID_WHUniqueID"
        Public Const OwnerPropertyName As String = "UID_WTSUNIQUEID"
        Public Const NamePropertyName As String = "Work"
        Public Const CommentsPropertyName As String = "Comments"
        Public Const flduniqueID As String = "UID_WHUniqueID"

        ''' <summary>
        ''' "DATE" in upper case, the same spelling as Inspection.InspDATE.
        ''' </summary>
        Public Const WorkDATE As String = "DATE"
        Public Const PROJECT As String = "PROJECT"
        Public Const PHASE As String = "PHASE"
        Public Const UID_WTActUniqueID As String = "UID_WTActUniqueID"

        Public Const UID_WHINSPUniqueID As String = "UID_WHINSPUniqueID"

        Public Const SYS_QUANTITY As String = "SYS_QUANTITY"

        Public Const COST As String = "COST"

        Public Const UID_WTMATUniqueID As String = "UID_WTMATUniqueID"

        Public Const SYS_THICKNESS As String = "SYS_THICKNESS"

        Public Const Comments As String = "Comments"

        Public Const UID_WTSUNIQUEID As String = "UID_WTSUNIQUEID"

        Public Const MajorMR As String = "Major MR"
        Public Const SYS_BackCalculated As String = "SYS_BackCalculated"

        Public Class Units
            ''' <summary>
            ''' These unit keys use a "Work._" prefix with a dot, unlike the "Sample_" and
            ''' "Distress_" keys.
            ''' </summary>
            Public Const WorkArea As String = "Work._Area"
            Public Const WorkLinear As String = "Work._Linear"
            Public Const WorkThickness As String = "Work._Thickness"
        End Class
    End Class
End Namespace
