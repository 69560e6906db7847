' Collects the string and integer constants that name tables, key columns, owner columns, display
' columns, filter settings and field widths for the system, work-model, finance, measure and
' inventory tables, so data-access code can take these names from one place instead of repeating
' literals. Most classes repeat one set of members (ClassUID, ClassName, TableName,
' UIDPropertyName, OwnerPropertyName, NamePropertyName), which lets callers treat them alike.
' Several classes point at the same physical table and tell their rows apart with a FilterField
' and FilterValue pair. A class that inherits another reaches the base constants through its own
' name, because constants in Visual Basic are shared members. None of these classes declares
' instance fields; they hold only constants, private constructors and nested classes.
Namespace ApplicationAddIns.Schema.System_Tables

    ''' <summary>
    ''' This class references the "Section Rank" system table
    ''' within the SMS04 database.
    ''' </summary>
    Public Class SectionRank
        Inherits DropListItem
        ''' <summary>
        ''' ClassUID, ClassName and TableName are three separate strings. Here ClassName and
        ''' TableName match each other but not ClassUID, so code that matches on one of them cannot
        ''' substitute another.
        ''' </summary>
        Public Const ClassUID As String = "SectionRank"
        Public Const ClassName As String = "Section Rank"
        Public Const TableName As String = "Section Rank"
        Public Const UIDPropertyName As String = "UID_RankUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Rank"
        ''' <summary>
        ''' Stores the width of the Rank column as 10. Sibling classes spell the same idea as
        ''' NamePropertySize or NamePropertyNameFieldSize, so check the member name in each class
        ''' before using it.
        ''' </summary>
        Public Const NamePropertyNameSize As Integer = 10
        Public Const DESCRIBE As String = "DESCRIBE"
        Public Const Priority As String = "Priority"
        Public Const MRPriorityField As String = "MRPriorityField"

    End Class

    ''' <summary>
    ''' This class references the "Surface Type" system table
    ''' within the SMS04 database.
    ''' </summary>
    Public Class SurfaceTypes
        Inherits DropListItem
        ''' <summary>
        ''' ClassUID is plural while ClassName is singular, and TableName contains a space, so SQL
        ''' built from it must bracket the name, as the BudgetTables query does with [Finance
        ''' Tables].
        ''' </summary>
        Public Const ClassUID As String = "SurfaceTypes"
        Public Const ClassName As String = "SurfaceType"
        Public Const TableName As String = "Surface Type"
        Public Const UIDPropertyName As String = "UID_SurfaceUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Surface"
        Public Const NamePropertySize As Integer = 20
        Public Const DescriptionPropertyName As String = "DESCRIBE"
        ''' <summary>
        ''' Both column names contain spaces. Surface Category here differs from
        ''' Section.SurfaceCategory, which has no space, so the two constants cannot be swapped.
        ''' </summary>
        Public Const UsesSlabs As String = "Uses Slabs"
        Public Const SurfaceCategory As String = "Surface Category"

    End Class

    ''' <summary>
    ''' This class references the "Shoulder Type" system table
    ''' within the SMS04 database.
    ''' </summary>
    Public Class ShoulderTypes
        Inherits DropListItem
        ''' <summary>
        ''' Besides the width of the name column, this class records DESCRIBEFieldSize as 30. It is
        ''' the only class in the namespace that gives a width for its description column.
        ''' </summary>
        Public Const ClassUID As String = "ShoulderType"
        Public Const ClassName As String = "ShoulderType"
        Public Const TableName As String = "Shoulder Type"
        Public Const UIDPropertyName As String = "UID_ShoulderUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Shoulder"
        Public Const NamePropertyNameFieldSize As Integer = 10
        Public Const DESCRIBE As String = "DESCRIBE"
        Public Const DESCRIBEFieldSize As Integer = 30

    End Class

    ''' <summary>
    ''' This class references the "Street Type" system table
    ''' within the SMS04 database.
    ''' </summary>
    Public Class StreetTypes
        Inherits DropListItem
        Public Const ClassUID As String = "StreetType"
        Public Const ClassName As String = "StreetType"
        Public Const TableName As String = "Street Type"
        Public Const UIDPropertyName As String = "UID_StreetTypeUniqueID"
        Public Const OwnerPropertyName As String = ""
        ''' <summary>
        ''' The name column is spelled Street_Typ, while Section.UID_SStreet_Type spells out the
        ''' full word. Each string must be copied exactly rather than derived from the other.
        ''' </summary>
        Public Const NamePropertyName As String = "Street_Typ"
        Public Const NamePropertyNameFieldSize As Integer = 10
        Public Const DescriptionPropertyName As String = "DESCRIBE"
    End Class

    ''' <summary>
    ''' This class references the "Section Category" system table
    ''' within the SMS04 database.
    ''' </summary>
    Public Class SectionCategories
        Inherits DropListItem
        ''' <summary>
        ''' The key column UID_SCategoryUniqueID abbreviates the class name, so it cannot be built
        ''' by pattern from TableName. Copy the literal as it stands.
        ''' </summary>
        Public Const ClassUID As String = "SectionCategory"
        Public Const ClassName As String = "SectionCategory"
        Public Const TableName As String = "Section Category"
        Public Const UIDPropertyName As String = "UID_SCategoryUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "CATEGORY"
        Public Const NamePropertyNameSize As Integer = 10
        Public Const DescriptionPropertyName As String = "DESCRIBE"

    End Class

    ''' <summary>
    ''' This class references the "Zones" system table
    ''' within the SMS04 database.
    ''' </summary>
    Public Class Zones
        Inherits DropListItem
        ''' <summary>
        ''' ClassUID, ClassName and TableName all equal Zone, although the class is named Zones.
        ''' Matching has to use the constants, not the type name.
        ''' </summary>
        Public Const ClassUID As String = "Zone"
        Public Const ClassName As String = "Zone"
        Public Const TableName As String = "Zone"
        Public Const UIDPropertyName As String = "UID_ZONEUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const DescriptionPropertyName As String = "DESCRIBE"
        Public Const NamePropertyName As String = "ZONE"
        Public Const NamePropertyNameFieldSize As Integer = 10
    End Class

    '''<summary> This Class reference to the Facility Table </summary>
    Public Class Facility
        ''' <summary>
        ''' Facility neither inherits DropListItem nor declares OwnerPropertyName, unlike the
        ''' drop-list classes above. Code that reads that member by name has nothing to find here.
        ''' </summary>
        Public Const ClassUID As String = "Facility"
        Public Const ClassName As String = "Facility"
        Public Const TableName As String = "Facility"
        Public Const UIDPropertyName As String = "UID_FACILITYUniqueID"
        ''' <summary>
        ''' NamePropertyName points at the Facility ID column, while the readable title is a
        ''' separate column in FacilityName. A list driven by NamePropertyName therefore shows the
        ''' identifier.
        ''' </summary>
        Public Const NamePropertyName As String = "Facility ID"
        Public Const FacilityName As String = "Facility Name"
        Public Const RPUID As String = "RPUID"
        Public Const UID_FACILITYRPSUID As String = "UID_FACILITYRPSUID"
        Public Const UID_FACILITYCATCDUniqueID As String = "UID_FACILITYCATCDUniqueID"

    End Class

    '''<summary> This Class reference to the Site Table </summary>
    Public Class Site
        Public Const ClassUID As String = "Site"
        Public Const ClassName As String = "Site"
        Public Const TableName As String = "Site"
        Public Const UIDPropertyName As String = "UID_RPSUIDUniqueID"
        Public Const OwnerPropertyName As String = ""
        ''' <summary>
        ''' RPSUID and NamePropertyName hold the same column, so the display column for a site is
        ''' that code itself. The readable text is in SiteName.
        ''' </summary>
        Public Const RPSUID As String = "RPSUID"
        Public Const NamePropertyName As String = "RPSUID"
        Public Const SiteName As String = "Site Name"
    End Class

    '''<summary> Reference to the FAC Table </summary>
    Public Class FAC
        ''' <summary>
        ''' Every identifying string in this class is FAC, and the descriptive text sits in
        ''' FACTitle, a column whose name contains a space.
        ''' </summary>
        Public Const ClassUID As String = "FAC"
        Public Const ClassName As String = "FAC"
        Public Const TableName As String = "FAC"
        Public Const UIDPropertyName As String = "UID_FACUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "FAC"
        Public Const FACTitle As String = "FAC Title"
    End Class

    '''<summary> Reference to the CATCD Table </summary>
    Public Class CATCD
        ''' <summary>
        ''' The name column has the same text as the table and the class, CATCD.
        ''' UID_CATCDFACUniqueID and SYS_CATCDType name two more columns of the same table.
        ''' </summary>
        Public Const ClassUID As String = "CATCD"
        Public Const ClassName As String = "CATCD"
        Public Const TableName As String = "CATCD"
        Public Const UIDPropertyName As String = "UID_CATCDUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "CATCD"
        Public Const Longtitle As String = "Long title"
        Public Const UID_CATCDFACUniqueID As String = "UID_CATCDFACUniqueID"
        Public Const SYS_CATCDType As String = "SYS_CATCDType"
    End Class

    '''<summary>The Activity class represents an Activity defined in the
    ''' system tables </summary>
    '''<remarks>This Class represent the Activity Setup Table </remarks>
    Public Class Activity
        Inherits DropListItem

        ''' <summary>
        ''' ClassUID, ClassName and TableName are all Activities. Through inheritance, the four
        ''' work-type subclasses below share this one table and differ only in their filter over
        ''' SYS_Activity Type.
        ''' </summary>
        Public Const ClassUID As String = "Activities"
        Public Const ClassName As String = "Activities"
        Public Const TableName As String = "Activities"
        Public Const UIDPropertyName As String = "UID_ACTUniqueID"
        Public Const OwnerPropertyName As String = ""
        ''' <summary>
        ''' NamePropertyName and Name hold the same column string. Changing one without the other
        ''' would make generic and specific lookups read different columns.
        ''' </summary>
        Public Const NamePropertyName As String = "Name"
        Public Const CommentsPropertyName As String = "Comments"
        Public Const Code As String = "Code"
        Public Const CodeFieldSize As Integer = 10
        Public Const Name As String = "Name"
        Public Const UID_DomainUnits As String = "UID_Domain Units"
        Public Const ApplicationInterval As String = "Application Interval"
        ''' <summary>
        ''' Delta X is the same column that GlobalWorkType exposes as ResultingIncreaseInLIfe.
        ''' Renaming the column means changing both constants.
        ''' </summary>
        Public Const DeltaX As String = "Delta X"
        Public Const SYS_ActivityType As String = "SYS_Activity Type"
        Public Const ChangesSurface As String = "Changes Surface"
        Public Const SYS_BackCalculated As String = "SYS_BackCalculated"

        ''' <summary>
        ''' Holds the four values stored in the SYS_Activity Type column. Each work-type subclass
        ''' below repeats one of them as its FilterValue; for example, LocalWorkTypes uses Localized
        ''' MR, which equals LocalActivityType.
        ''' </summary>
        Public Class Types
            Public Const MajorActivityType As String = "Major MR"
            Public Const GlobalActivityType As String = "Global MR"
            Public Const LocalActivityType As String = "Localized MR"
            Public Const LayerConstructActivityType As String = "Layer Construct"
        End Class
    End Class

    '''<summary>This class reference to the Local Work Types </summary>
    Public Class LocalWorkTypes
        Inherits Activity
        ''' <summary>
        ''' FilterField repeats Activity.SYS_ActivityType and FilterValue repeats
        ''' Activity.Types.LocalActivityType as literals, not as references, so a change to either
        ''' must be made in both places. Through inheritance, LocalWorkTypes.TableName still
        ''' resolves to Activities.
        ''' </summary>
        Public Const FilterField As String = "SYS_Activity Type"
        Public Const FilterValue As String = "Localized MR"
    End Class

    '''<summary>This class reference to the Global Work Types Work Types </summary>
    Public Class GlobalWorkTypes
        Inherits Activity
        ''' <summary>
        ''' Selects the Global MR rows of Activities. The singular GlobalWorkType class further down
        ''' is a separate type and does not inherit from this one.
        ''' </summary>
        Public Const FilterField As String = "SYS_Activity Type"
        Public Const FilterValue As String = "Global MR"
    End Class

    '''<summary>This class reference to the Layer Construct Work Types </summary>
    Public Class LayerConstructWorkTypes
        Inherits Activity
        ''' <summary>
        ''' Layer Construct equals Activity.Types.LayerConstructActivityType. Because the value
        ''' contains a space, a filter expression built from it needs the value quoted.
        ''' </summary>
        Public Const FilterField As String = "SYS_Activity Type"
        Public Const FilterValue As String = "Layer Construct"
    End Class

    '''<summary>This class reference to the Major Work Types </summary>
    Public Class MajorWorkTypes
        Inherits Activity
        ''' <summary>
        ''' Major MR equals MajorActivityType. Global MR and Localized MR end the same way, so only
        ''' an exact comparison on this value singles out the major rows.
        ''' </summary>
        Public Const FilterField As String = "SYS_Activity Type"
        Public Const FilterValue As String = "Major MR"
    End Class

    '''<summary> Reference to the Global Work Types Table </summary>
    '''<remarks>Customized Systems includes the GlobalWorkTypes table but the
    '''standard M & R does not.  This class is to maintain backward compatibility
    ''' with Systems using Global Work TYpes. </remarks>
    Public Class GlobalWorkType
        Inherits DropListItem
        ''' <summary>
        ''' Declares ClassUID and three column names but no TableName. ApplicationInterval and
        ''' ChangesSurface carry the same strings as in Activity, and ResultingIncreaseInLIfe equals
        ''' Activity.DeltaX, so both classes name the same three columns.
        ''' </summary>
        Public Const ClassUID As String = "GlobalWorkType"
        Public Const ApplicationInterval As String = "Application Interval"
        Public Const ResultingIncreaseInLIfe As String = "Delta X"
        Public Const ChangesSurface As String = "Changes Surface"
    End Class

    ''' <summary>
    ''' OwnerPropertyName and UID_SCRActUniqueID hold the same column, which gives two names for the
    ''' owner link. Each row pairs an old-surface column with a new-surface column.
    ''' </summary>
    Public Class SurfaceConsequenceOfRepairItems
        Inherits DropListItem

        Public Const ClassUID As String = "SurfaceTypes"
        Public Const ClassName As String = "SurfaceConsequenceOfRepairItems"
        Public Const TableName As String = "SurfaceConsequenceOfRepair"
        Public Const UIDPropertyName As String = "UID_SCRUniqueID"
        Public Const UID_SCRActUniqueID As String = "UID_SCRActUniqueID"
        Public Const OwnerPropertyName As String = "UID_SCRActUniqueID"
        Public Const NamePropertyName As String = ""
        Public Const UID_OldSurface As String = "UID_Old Surface"
        Public Const UID_NewSurface As String = "UID_New Surface"
    End Class

    ''' <summary>
    ''' Rows are owned through UID_CLMRACTUniqueID. Each row pairs Distress and Severity with New
    ''' Distress and New Severity; the last two names contain spaces and need bracketing in SQL.
    ''' </summary>
    Public Class ConsequenceOfWorkPolicyItems
        Public Const ClassUID As String = "ConsequenceOfWorkPolicyItems"
        Public Const ClassName As String = "ConsequenceOfWorkPolicyItems"
        Public Const TableName As String = "Consequence of Localized Maintenance and Repair"
        Public Const UIDPropertyName As String = "UID_CLMRUniqueID"
        Public Const OwnerPropertyName As String = "UID_CLMRACTUniqueID"
        Public Const NamePropertyName As String = ""
        Public Const Distress As String = "Distress"
        Public Const Severity As String = "Severity"
        Public Const New_Distress As String = "New Distress"
        Public Const New_Severity As String = "New Severity"

    End Class
    ''' <summary>
    ''' NotInheritable with a private constructor, so it can be neither derived from nor
    ''' instantiated. It only groups the nested family type.
    ''' </summary>
    Public NotInheritable Class ConditionFamilyTypes
        Private Sub New()
        End Sub
        Public NotInheritable Class PCIvAge
            Public Const ClassUID As String = "PCIvAge"
            Public Const ClassName As String = "PCIvAge"
            Private Sub New()
            End Sub
        End Class

    End Class

    ''' <summary>
    ''' Owned through UID_FASUniqueID. FamilyUID names a second key column, UID_FAFAMUniqueID, kept
    ''' apart from the Family display column. The class declares no ClassName, unlike most classes
    ''' here.
    ''' </summary>
    Public NotInheritable Class ConditionFamilyAssignment
        Public Const ClassUID As String = "ConditionFamilyAssignments"
        Public Const TableName As String = "Family Assignment"
        Public Const UIDPropertyName As String = "UID_FAUniqueID"
        Public Const OwnerPropertyName As String = "UID_FASUniqueID"
        Public Const NamePropertyName As String = "Family"
        Public Const CommentsPropertyName As String = ""
        Public Const FamilyUID As String = "UID_FAFAMUniqueID"

        Private Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' GlobalWorkModel, MajorWorkModel and PreventiveWorkModel match the names of the classes
    ''' below. The stop-gap value StopGapWorkModel differs from the class name StopgapWorkModel only
    ''' in the case of one letter.
    ''' </summary>
    Public NotInheritable Class MRAssignmentFamilyTypes
        Public Const MajorWorkModel As String = "MajorWorkModel"
        Public Const GlobalWorkModel As String = "GlobalWorkModel"
        Public Const SGWorkModel As String = "StopGapWorkModel"
        Public Const PrevWorkModel As String = "PreventiveWorkModel"
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class StopGapFamilies
        ''' <summary>
        ''' TableName and UIDPropertyName are the same strings as StopgapWorkModel.TableName and
        ''' UNIQUEIDFIELD. Both classes describe one table and must change together.
        ''' </summary>
        Public Const ClassUID As String = "StopGapFamilies"
        Public Const ClassName As String = "StopGapFamilies"
        Public Const TableName As String = "Work Model Stopgap"
        Public Const UIDPropertyName As String = "UID_SWMUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"

        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class PreventiveFamilies
        ''' <summary>
        ''' Work Model Preventive and UID_PWMUniqueID repeat PreventiveWorkModel.TableName and
        ''' UNIQUEIDFIELD. Edits to either class must be mirrored in the other.
        ''' </summary>
        Public Const ClassUID As String = "PreventiveFamilies"
        Public Const ClassName As String = "PreventiveFamilies"
        Public Const TableName As String = "Work Model Preventive"
        Public Const UIDPropertyName As String = "UID_PWMUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"

        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GlobalFamilies
        ''' <summary>
        ''' Work Model Global and UID_WMGUniqueID repeat GlobalWorkModel.TableName and UNIQUEIDFIELD
        ''' exactly.
        ''' </summary>
        Public Const ClassUID As String = "GlobalFamilies"
        Public Const ClassName As String = "GlobalFamilies"
        Public Const TableName As String = "Work Model Global"
        Public Const UIDPropertyName As String = "UID_WMGUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"

    End Class

    Public NotInheritable Class MajorFamilies
        ''' <summary>
        ''' Work Model Major and UID_WMMUniqueID repeat MajorWorkModel.TableName and UNIQUEIDFIELD
        ''' exactly.
        ''' </summary>
        Public Const ClassUID As String = "MajorFamilies"
        Public Const ClassName As String = "MajorFamilies"
        Public Const TableName As String = "Work Model Major"
        Public Const UIDPropertyName As String = "UID_WMMUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"

        Private Sub New()
        End Sub
    End Class

    Public Class WorkModel


        ''' <summary>
        ''' The outer class holds columns that several model kinds share, and the nested classes
        ''' hold the columns specific to one kind. UID_CostByPCITable also appears with the same
        ''' value in each of the four *WorkModel classes below.
        ''' </summary>
        Public Const SYS_IsDefaultModel As String = "SYS_IsDefaultModel"
        Public Const UID_CostByPCITable As String = "UID_CostByPCITable"

        Private Sub New()
        End Sub

        Public Class MajorModel
            Public Const UID_MinimumConditionTable As String = "UID_MinimumConditionTable"
            Private Sub New()
            End Sub
        End Class

        Public Class GlobalModel
            ''' <summary>
            ''' The four constants repeat the GlobalWorkModel members of the same names with
            ''' identical values. A column rename must touch both classes.
            ''' </summary>
            Public Const UID_ClimateWorkTypeID As String = "UID_ClimateWorkTypeID"
            Public Const UID_GlobalCostTableID As String = "UID_GlobalCostTableID"
            Public Const UID_MinWorkTypeID As String = "UID_MinWorkTypeID"
            Public Const UID_SkidWorkTypeID As String = "UID_SkidWorkTypeID"
            Private Sub New()
            End Sub
        End Class

        Public Class LocalizedModel
            ''' <summary>
            ''' UID_Policy and UID_CostTable carry the same strings as UID_LWMPolicyID and
            ''' UID_LWMCostTableID in StopgapWorkModel and PreventiveWorkModel. ApplicationInterval
            ''' here has no space, unlike Activity.ApplicationInterval.
            ''' </summary>
            Public Const ApplicationInterval As String = "ApplicationInterval"
            Public Const ApplicationBaseYear As String = "ApplicationBaseYear"
            Public Const LifespanIncrease As String = "Lifespan Increase"
            Public Const UID_Policy As String = "UID_LWMPolicyID"
            Public Const UID_CostTable As String = "UID_LWMCostTableID"
            Private Sub New()
            End Sub
        End Class

    End Class

    Public Class MajorWorkModel
        ''' <summary>
        ''' Uses upper-case member names (CLASSNAME, NAMEFIELD, OWNERFIELD, UNIQUEIDFIELD) instead
        ''' of the ...PropertyName scheme, so code written against one scheme will not find the
        ''' other's members. UID_MinCondTableID and MINCONDTABLEIDFIELD hold the same string.
        ''' </summary>
        Public Const TableName As String = "Work Model Major"
        Public Const UID_MinCondTableID As String = "UID_MinCondTableID"
        Public Const UID_CostByPCITable As String = "UID_CostByPCITable"
        ''' <summary>
        ''' The CLASSNAME values in the four model classes share one prefix and a hyphen, followed
        ''' by the class's own name.
        ''' </summary>
        Public Const CLASSNAME As String = "Pvr51ERPlanner-MajorWorkModel"
        Public Const NAMEFIELD As String = "Name"
        Public Const OWNERFIELD As String = ""
        Public Const UNIQUEIDFIELD As String = "UID_WMMUniqueID"
        Public Const MINCONDTABLEIDFIELD As String = "UID_MinCondTableID"

        Private Sub New()

        End Sub

    End Class

    Public Class GlobalWorkModel
        Public Const TableName As String = "Work Model Global"
        Public Const UID_MinWorkTypeID As String = "UID_MinWorkTypeID"
        Public Const UID_ClimateWorkTypeID As String = "UID_ClimateWorkTypeID"
        Public Const UID_SkidWorkTypeID As String = "UID_SkidWorkTypeID"
        Public Const UID_GlobalCostTableID As String = "UID_GlobalCostTableID"
        Public Const UID_CostByPCITable As String = "UID_CostByPCITable"
        Public Const CLASSNAME As String = "Pvr51ERPlanner-GlobalWorkModel"
        Public Const NAMEFIELD As String = "Name"
        Public Const OWNERFIELD As String = ""
        Public Const UNIQUEIDFIELD As String = "UID_WMGUniqueID"
        Private Sub New()

        End Sub
    End Class

    Public Class StopgapWorkModel
        ''' <summary>
        ''' StopgapWorkModel and PreventiveWorkModel declare the same column names with identical
        ''' values. Only TableName, CLASSNAME and UNIQUEIDFIELD tell them apart.
        ''' </summary>
        Public Const TableName As String = "Work Model Stopgap"
        Public Const UID_LWMPolicyID As String = "UID_LWMPolicyID"
        Public Const UID_LWMCostTableID As String = "UID_LWMCostTableID"
        Public Const UID_CostByPCITable As String = "UID_CostByPCITable"
        Public Const CLASSNAME As String = "Pvr51ERPlanner-StopgapWorkModel"
        Public Const NAMEFIELD As String = "Name"
        Public Const OWNERFIELD As String = ""
        Public Const UNIQUEIDFIELD As String = "UID_SWMUniqueID"
        Private Sub New()
        End Sub
    End Class

    Public Class PreventiveWorkModel
        Public Const TableName As String = "Work Model Preventive"
        Public Const UID_LWMPolicyID As String = "UID_LWMPolicyID"
        Public Const UID_LWMCostTableID As String = "UID_LWMCostTableID"
        Public Const UID_CostByPCITable As String = "UID_CostByPCITable"
        Public Const CLASSNAME As String = "Pvr51ERPlanner-PreventiveWorkModel"
        Public Const NAMEFIELD As String = "Name"
        Public Const OWNERFIELD As String = ""
        Public Const UNIQUEIDFIELD As String = "UID_PWMUniqueID"
        Private Sub New()
        End Sub
    End Class

    '''<summary> Reference Finance Table </summary>
    Public Class FinanceTables
        ''' <summary>
        ''' CostByWorkTypeTables and CostByConditionTables also point at this table with
        ''' UID_CTUniqueID as key. The BudgetTables query filters on the two SYS_ columns named
        ''' here.
        ''' </summary>
        Public Const TableName As String = "Finance Tables"
        Public Const UID_CTUniqueID As String = "UID_CTUniqueID"
        Public Const NameFieldName As String = "Name"
        Public Const CostOrBudget As String = "SYS_Cost or Budget"
        Public Const SourceSelectClause As String = "SYS_Source Select Clause"
        Public Const SourceConnect As String = "SYS_Source Connect"
    End Class

    '''<summary> Reference Finance Data Table </summary>
    '''<remarks>This table was phased out as of Version 5.00.5000 (10/20/2011)</remarks>
    Public Class FinanceDataTable

        ''' <summary>
        ''' Declares only TableName. BudgetItems, CostByWorkTypeItems and FinanceData inherit it, so
        ''' each of them resolves TableName to Finance Data.
        ''' </summary>
        Public Const TableName As String = "Finance Data"
    End Class

    Public Class Budgets
        Inherits DropListItem
        ''' <summary>
        ''' Derives from DropListItem, not FinanceDataTable, and declares no TableName. Its key
        ''' column is the same UID_FDTupleUniqueID used by the finance-data classes.
        ''' </summary>
        Public Const ClassUID As String = "Budgets"
        Public Const UIDPropertyName As String = "UID_FDTupleUniqueID"
    End Class

    Public Class BudgetItems
        Inherits FinanceDataTable
        ''' <summary>
        ''' Rows are owned through UID_FDTupleCTUniqueID and named by their Year column. The owner
        ''' column is a different string from UID_CTUniqueID, the key of Finance Tables.
        ''' </summary>
        Public Const ClassUID As String = "BudgetItems"
        Public Const ClassName As String = "BudgetItems"
        Public Const UIDPropertyName As String = "UID_FDTupleUniqueID"
        Public Const OwnerPropertyName As String = "UID_FDTupleCTUniqueID"
        Public Const NamePropertyName As String = "Year"
    End Class

    Public Class BudgetTables
        Public Const ClassUID As String = "BudgetTables"
        Public Const ClassName As String = "BudgetTables"
        ''' <summary>
        ''' Because this member is marked Obsolete, any reference to it compiles with a warning. The
        ''' query keeps only Finance Tables rows where both SYS_Source Select Clause and SYS_Cost or
        ''' Budget equal Budget, which are the columns FinanceTables.SourceSelectClause and
        ''' CostOrBudget name.
        ''' </summary>
        <Obsolete()>
        Public Const TableOrViewName As String =
        "SELECT [Finance Tables].* FROM [Finance Tables] WHERE ((([Finance Tables].[SYS_Source Select Clause])='Budget') AND (([Finance Tables].[SYS_Cost or Budget])='Budget'))"
        Public Const UIDPropertyName As String = "UID_CTUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
    End Class

    Public Class CostByWorkTypeTables
        ''' <summary>
        ''' Same table, key and name column as CostByConditionTables; only ClassUID and ClassName
        ''' differ. Nothing in these strings separates the two sets of rows.
        ''' </summary>
        Public Const ClassUID As String = "CostByWorkTypeTables"
        Public Const ClassName As String = "CostByWorkTypeTables"
        Public Const TableName As String = "Finance Tables"
        Public Const UIDPropertyName As String = "UID_CTUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
    End Class
    ''' <summary>This class references a portion of the FINANCE TABLES, using the Tuple 
    ''' structure. This class represents the TABLE valued items.  
    ''' The VALUES of the items are in the MR COST BY WORK TYPE class 
    ''' </summary>
    ''' <remarks>This class references a portion of the FinanceTables, using the Tuple
    ''' structure.  This class represents the TABLE valued items.  The VALUES of the items are
    ''' in the MRCostByWorkType class</remarks>
    Public Class CostByWorkTypeItems
        Inherits FinanceDataTable
        Public Const ClassUID As String = "CostByWorkType"
        Public Const ClassName As String = "CostByWorkType"
        Public Const UIDPropertyName As String = "UID_FDTupleUniqueID"
        Public Const OwnerPropertyName As String = "UID_FDTupleCTUniqueID"
        ''' <summary>
        ''' The display column is a key column, UID_JOINUniqueID, the same string as
        ''' FinanceData.FinanceDataUID. An item's name therefore holds a key, not text.
        ''' </summary>
        Public Const NamePropertyName As String = "UID_JOINUniqueID"
    End Class

    Public Class CostByConditionTables

        Public Const ClassUID As String = "CostByConditionTables"
        Public Const ClassName As String = "CostByConditionTables"
        Public Const TableName As String = "Finance Tables"
        Public Const UIDPropertyName As String = "UID_CTUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
    End Class
    '''<summary>This Class reference to the Finance Data Table, This is a Tuple structure. </summary>
    '''<remarks>This Class item is very Generic and will be right for generic use of Finance Data
    ''' Class, but should be inherited for more specfic or typified uses </remarks>
    Public Class FinanceData
        Inherits FinanceDataTable
        ''' <summary>
        ''' Shares its key and owner columns with BudgetItems and CostByWorkTypeItems. Year and
        ''' Amount are the value columns, and SYS_ReadOnly also appears in MRCostByCondition.
        ''' </summary>
        Public Const UIDPropertyName As String = "UID_FDTupleUniqueID"
        Public Const SYS_ReadOnly As String = "SYS_ReadOnly"
        Public Const ClassUID As String = "FinanceData"
        Public Const OwnerPropertyName As String = "UID_FDTupleCTUniqueID"
        Public Const FinanceDataUID As String = "UID_JOINUniqueID"
        Public Const Year As String = "Year"
        Public Const Amount As String = "Amount"
    End Class

    ''' <summary>This class references a portion of the FINANCE TABLE, 
    ''' using the Tuple structure.  This class represents the VALUES of the items.
    ''' The TABLE VALUED items (for scalar values) are represented in the 
    ''' class MRCostByCondition</summary>
    ''' <remarks>This class references a portion of the FinanceTables, using the Tuple
    ''' structure.  This class represents the VALUES of the items.  The items are
    ''' the structures defined in the table associated with the item.</remarks>
    Public Class MRCostByCondition
        ''' <summary>
        ''' UIDPropertyName and UID_PointUniqueID name the same column. OwnerPropertyName is
        ''' UID_CTUniqueID, the same string as the Finance Tables key. TableName contains spaces and
        ''' an ampersand, so it needs brackets in SQL.
        ''' </summary>
        Public Const SYS_ReadOnly As String = "SYS_ReadOnly"
        Public Const ClassUID As String = "MRCostByCondition"
        Public Const ClassName As String = "CostByCondition"
        Public Const TableName As String = "M&R Cost By Condition"
        Public Const UIDPropertyName As String = "UID_PointUniqueID"
        Public Const OwnerPropertyName As String = "UID_CTUniqueID"
        Public Const NamePropertyName As String = "Condition"
        Public Const UID_PointUniqueID As String = "UID_PointUniqueID"
        Public Const UID_DomainUnit As String = "UID_Domain Unit"
        Public Const Condition As String = "Condition"
        Public Const Cost As String = "Cost"
    End Class

    ''' <summary>This Class reference to the DistressConditionTypes Table </summary>
    Public Class DistressConditionTypes
        ''' <summary>
        ''' Reads the shared Measures table by the IsDistress column rather than IsNumeric. A row
        ''' with IsDistress set therefore also matches NumericConditionTypes or
        ''' TextualConditionTypes, depending on its IsNumeric value.
        ''' </summary>
        Public Const ClassUID As String = "DistressConditionTypes"
        Public Const ClassName As String = "DistressConditionTypes"
        Public Const TableName As String = "Measures"
        Public Const UIDPropertyName As String = "UID_MeasureUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
        Public Const FilterField As String = "IsDistress"
        Public Const FilterValue As Boolean = True ' note: value in MSAccess = -1 -1=True 0 = false
    End Class

    Public Class DeductUse
        ''' <summary>
        ''' Declares no table or key column, only the two class strings and the Distress Code
        ''' column, whose name contains a space.
        ''' </summary>
        Public Const ClassUID As String = "DeductUse"
        Public Const ClassName As String = "Deduct Use"
        Public Const DistressCode As String = "Distress Code"

    End Class


    ''' <summary>This Class reference to the NumericConditionType Table </summary>
    ''' <remarks> Reference to the NumericConditionTypes
    ''' Notice: This class is a SUBSET of the physical NumericConditionType table.</remarks>
    Public Class NumericConditionTypes
        ''' <summary>
        ''' NumericConditionTypes and TextualConditionTypes differ only in ClassUID, ClassName and
        ''' FilterValue. Using the same FilterField, they split the Measures rows by IsNumeric, True
        ''' here and False there.
        ''' </summary>
        Public Const ClassUID As String = "NumericConditionTypes"
        Public Const ClassName As String = "NumericConditionTypes"
        Public Const TableName As String = "Measures"
        Public Const UIDPropertyName As String = "UID_MeasureUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
        Public Const FilterField As String = "IsNumeric"
        Public Const FilterValue As Boolean = True ' note: true in MSAccess = -1, False=0
    End Class

    ''' <summary>This Class reference to the TextualConditionType Table </summary>
    ''' <remarks> Notice: This class is a SUBSET of the physical TextualConditionType table.</remarks>
    Public Class TextualConditionTypes
        Public Const ClassUID As String = "TextualConditionTypes"
        Public Const ClassName As String = "TextualConditionTypes"
        Public Const TableName As String = "Measures"
        Public Const UIDPropertyName As String = "UID_MeasureUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
        Public Const FilterField As String = "IsNumeric"
        Public Const FilterValue As Boolean = False ' note: true in MSAccess = -1, False=0

    End Class


    ''' <summary> This class represents a condition metric category, defined in the 
    ''' PMS Defaults.mdb </summary>
    ''' <remarks> Categories are numeric or text ranges used to describe the collection 
    ''' of data values for a given metric  This class was created to allow
    ''' direct ACCESS to the Condition Metric Categories. 
    ''' </remarks>
    Public Class Categories

        ''' <summary>
        ''' The member names break the pattern used elsewhere: UniqueIDFieldName, OWNERFIELDName and
        ''' ClassUniqueID stand where other classes put UIDPropertyName, OwnerPropertyName and
        ''' ClassUID.
        ''' </summary>
        Public Const TableName As String = "Measure Categories"
        Public Const UniqueIDFieldName As String = "UID_MCUniqueId"
        Public Const OWNERFIELDName As String = "UID_MCMeasureUniqueId"
        Public Const ClassUniqueID As String = "Categories"
        Public Const ClassName As String = "Categories"
        Public Const NameFieldName As String = "Name"

        Public Class Numeric
            ''' <summary>
            ''' A numeric category is a range bounded by the LowValue and HighValue columns and
            ''' carries two color columns. CONTAINERIDFIELD names the owner column.
            ''' </summary>
            Public Const IDField As String = "UID_MCUniqueID"
            Public Const CONTAINERIDFIELD As String = "UID_MCMeasureUniqueID"
            Public Const NAMEFIELD As String = "Name"
            Public Const LowValueField As String = "LowValue"
            Public Const HighValueField As String = "HighValue"
            Public Const SYS_Color As String = "SYS_Color"
            Public Const SYS_GraphColor As String = "SYS_GraphColor"
        End Class

        Public Class Text
            ''' <summary>
            ''' Text categories use a single Color column instead of SYS_Color and SYS_GraphColor,
            ''' and OWNERIDFIELD for the owner. ClassName differs from the outer
            ''' Categories.ClassName.
            ''' </summary>
            Public Const ClassName As String = "Measure Categories by Name"
            Public Const IDField As String = "UID_MCUniqueID"
            Public Const OWNERIDFIELD As String = "UID_MCMeasureUniqueID"
            Public Const ColorField As String = "Color"
            Public Const NAMEFIELD As String = "Name"
        End Class
    End Class


    ''' <summary>This Class reference to the CondtionCategories Table </summary>
    ''' <remarks> Notice: This class is a SUBSET of the physical ConditionCategories table.</remarks>
    Public Class AgeCategories
        ''' <summary>
        ''' Reads Measure Categories like ConditionCategoryItems, but its OwnerPropertyName does not
        ''' name UID_MCMeasureUniqueId.
        ''' </summary>
        Public Const ClassUID As String = "AgeCategories"
        Public Const ClassName As String = "AgeCategories"
        Public Const TableName As String = "Measure Categories"
        Public Const UIDPropertyName As String = "UID_MCUniqueId"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
    End Class

    Public Class ConditionCategoryItems
        Public Const ClassUID As String = "ConditionCategoryItems"
        Public Const ClassName As String = "ConditionCategoryItems"
        Public Const TableName As String = "Measure Categories"
        Public Const UIDPropertyName As String = "UID_MCUniqueID"
        Public Const OwnerPropertyName As String = "UID_MCMeasureUniqueId"
        Public Const NamePropertyName As String = "Name"

    End Class

    Public Class ConditionCategoryTables
        ''' <summary>
        ''' Points at Measures with FilterValue True but declares no FilterField, so this class does
        ''' not say which column the value applies to.
        ''' </summary>
        Public Const ClassUID As String = "ConditionCategoryTables"
        Public Const ClassName As String = "ConditionCategoryTables"
        Public Const TableName As String = "Measures"
        Public Const UIDPropertyName As String = "UID_MeasureUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
        Public Const FilterValue As Boolean = True

    End Class
    '''<summary>Class reference to the Major M&R Priority Item Table </summary>
    '''<remarks>This Class represent the Priority Table </remarks>
    Public Class MajorMandRPriorityItems
        ''' <summary>
        ''' Items are owned through UID_PTItemPTUniqueID and carry three rank columns for low,
        ''' medium and high priority. MajorMandRPriorityTables below uses UID_PTUniqueID as its key.
        ''' </summary>
        Public Const ClassUID As String = "MajorMandRPriorityItems"
        Public Const ClassName As String = "MajorMandRPriorityItems"
        Public Const TableName As String = "M & R Priority Table"
        Public Const UIDPropertyName As String = "UID_PTItemUniqueID"
        Public Const OwnerPropertyName As String = "UID_PTItemPTUniqueID"
        Public Const NamePropertyName As String = "Use Priority"
        Public Const Low As String = "Low Priority Rank"
        Public Const Medium As String = "Medium Priority Rank"
        Public Const High As String = "High Priority Rank"
    End Class

    '''<summary>Class reference to the Major M&R Priority Tables </summary>
    '''<remarks>This Class represent the Priority Table </remarks>
    Public Class MajorMandRPriorityTables
        Public Const ClassUID As String = "MajorMandRPriorityTables"
        Public Const ClassName As String = "MajorMandRPriorityTables"
        Public Const TableName As String = "Priority Tables"
        Public Const UIDPropertyName As String = "UID_PTUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
    End Class

    '''<summary>Class reference to the Distress Maintenance Policy Tables</summary>
    '''<remarks>Used for Local Work Models</remarks>
    Public Class DistressMaintenancePolicyTables
        Public Const ClassUID As String = "DistressMaintenancePolicyTables"
        Public Const ClassName As String = "DistressMaintenancePolicyTables"
        Public Const TableName As String = "Policies"
        Public Const UIDPropertyName As String = "UID_PolUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Policy"
    End Class

    '''<summary>Class reference to the Distress MaintenancePolicyItem</summary>
    '''<remarks>Used for Local Work Models</remarks>
    Public Class DistressMaintenancePolicyItems
        ''' <summary>
        ''' Items are owned through UID_POLITEMPOLUniqueID and named by their Distress column.
        ''' UID_POLITEMACTUniqueID names one more key column in the same row.
        ''' </summary>
        Public Const ClassUID As String = "DistressMaintenancePolicyItems"
        Public Const ClassName As String = "DistressMaintenancePolicyItems"
        Public Const TableName As String = "Policy Items"
        Public Const UIDPropertyName As String = "UID_POLITEMUniqueID"
        Public Const OwnerPropertyName As String = "UID_POLITEMPOLUniqueID"
        Public Const NamePropertyName As String = "Distress"
        Public Const UID_POLITEMACTUniqueID As String = "UID_POLITEMACTUniqueID"
    End Class

    '''<summary>Class reference to the MinimumConditionItems Table </summary>
    Public Class MinimumConditionItems
        ''' <summary>
        ''' MinimumConditionItems and MinimumCondition name the same key, owner and Year columns.
        ''' MinimumCondition.ClassName equals this TableName, and its member d holds the Minimum
        ''' Condition column.
        ''' </summary>
        Public Const ClassUID As String = "MinimumConditionItems"
        Public Const ClassName As String = "MinimumConditionItems"
        Public Const TableName As String = "MinimumConditionTableEntry"
        Public Const UIDPropertyName As String = "UID_MCItemUniqueID"
        Public Const OwnerPropertyName As String = "UID_MCItemMCUniqueID"
        Public Const NamePropertyName As String = "Year"
    End Class

    '''<summary>Class reference to the MinimumConditionTables Table </summary>
    Public Class MinimumConditionTables
        ''' <summary>
        ''' MinimumConditionTable is keyed by UID_MCUniqueID, the same string that
        ''' Categories.Numeric uses as its IDField. The two constants must not be confused when
        ''' building joins.
        ''' </summary>
        Public Const ClassUID As String = "MinimumConditionTables"
        Public Const ClassName As String = "MinimumConditionTables"
        Public Const TableName As String = "MinimumConditionTable"
        Public Const UIDPropertyName As String = "UID_MCUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
    End Class

    '''<summary>Class reference to the MinimumCondition</summary>
    Public Class MinimumCondition
        Public Const ClassUID As String = "MinimumCondition"
        Public Const ClassName As String = "MinimumConditionTableEntry"
        Public Const UID_MCItemUniqueID As String = "UID_MCItemUniqueID"
        Public Const UID_MCItemMCUniqueID As String = "UID_MCItemMCUniqueID"
        Public Const Year As String = "Year"
        Public Const d As String = "Minimum Condition"
    End Class


    Public Class DistressExclusionPattern
        Public Const ClassUID As String = "DistressExclusionPattern"
        Public Const ClassName As String = "DistressExclusionPattern"
        Public Const TableName As String = "DistressExclusionPattern"
        Public Const UIDPropertyName As String = "UID_DEPUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NamePropertyName As String = "Name"
    End Class

    Public Class DistressExclusionItem
        ''' <summary>
        ''' Items are owned through UID_DEIDEPUniqueID. Each row names a distress-code column, a
        ''' severity column and an ExcludeDensityThreshold column.
        ''' </summary>
        Public Const ClassUID As String = "DistressExclusionItem"
        Public Const ClassName As String = "DistressExclusionItem"
        Public Const TableName As String = "DistressExclusionItem"
        Public Const UIDPropertyName As String = "UID_DEIUniqueID"
        Public Const OwnerPropertyName As String = "UID_DEIDEPUniqueID"
        Public Const NamePropertyName As String = ""
        Public Const UID_DEIDistressCode As String = "UID_DEIDistressCode"
        Public Const UID_DEISeverity As String = "UID_DEISeverity"
        Public Const ExcludeDensityThreshold As String = "ExcludeDensityThreshold"


        ''' <summary>
        ''' The five severity strings are Private, so only code inside DEISeverities can read them.
        ''' The combined values join letters with a plus sign; for example, M and H together give
        ''' M+H.
        ''' </summary>
        Public Class DEISeverities
            Private Const L As String = "L"
            Private Const M As String = "M"
            Private Const H As String = "H"
            Private Const MplusH As String = "M+H"
            Private Const LplusMplusH As String = "L+M+H"
        End Class
    End Class

End Namespace

Namespace ApplicationAddIns.Schema.Inventory

    Public Class Network

        ''' <summary>
        ''' UID_NUniqueID and UIDPropertyName hold the same key column. The extension table has its
        ''' own key, UID_NENUniqueID, so reading both tables needs both constants. The widths 10 and
        ''' 61 sit beside the ID and name columns they describe.
        ''' </summary>
        Public Const UID_NUniqueID As String = "UID_NUniqueID"
        Public Const CommentsPropertyName As String = "Comments"
        Public Const TableName As String = "Network"
        Public Const ClassUID As String = "Network"
        Public Const UIDPropertyName As String = "UID_NUniqueID"
        Public Const OwnerPropertyName As String = ""
        Public Const NetworkID As String = "NetworkID"
        Public Const NamePropertyName As String = "Name"
        Public Const NetworkIDFieldWidth As Integer = 10
        Public Const NameFieldWidth As Integer = 61

        Public Const ExtensionTableName As String = "Network-Extension"
        Public Const ExtensionUIDPropertyName As String = "UID_NENUniqueID"

    End Class


    Public Class Branch
        ''' <summary>
        ''' Branch adds an owner column, UID_BNUniqueID, which Network lacks. NamePropertyName and
        ''' Name are the same column, and the MetricAreaAdjustment string matches
        ''' Section.MetricAreaAdjustment.
        ''' </summary>
        Public Const Sections As String = "Sections"
        Public Const MetricArea As String = "SYS_Area"
        Public Const MetricAreaAdjustment As String = "SYS_Area Adjustment"
        Public Const CommentsPropertyName As String = "Comments"
        Public Const TableName As String = "Branch"
        Public Const ClassUID As String = "Branch"
        Public Const UIDPropertyName As String = "UID_BUniqueID"
        Public Const OwnerPropertyName As String = "UID_BNUniqueID"
        Public Const NameFieldWidth As Integer = 35
        Public Const UID_BUse As String = "UID_BUse"
        Public Const BranchiDFieldWidth As Integer = 10
        Public Const ExtensionTableName As String = "Branch-Extension"
        Public Const ExtensionUIDPropertyName As String = "UID_BEBUniqueID"
        Public Const NamePropertyName As String = "Name"
        Public Const Name As String = "Name"
        Public Const BranchID As String = "BranchID"

        ''' <summary>
        ''' Unit keys are written as the class name, a dot, then an underscore-prefixed quantity:
        ''' Branch._Area here, and Section._Area and Section._Linear in Section.Units.
        ''' </summary>
        Public Class Units
            Public Const BranchArea As String = "Branch._Area"
        End Class

    End Class


    Public Class InteractionMode
        Public Const Interactive As String = "Interactive"

    End Class

    Public Class Section
        ''' <summary>
        ''' Owned through UID_SBUniqueID and named by SectionID, which both NamePropertyName and
        ''' SectionID hold. The extension table is keyed by UID_SESUniqueID.
        ''' </summary>
        Public Const TableName As String = "Section"
        Public Const ClassUID As String = "Section"
        Public Const UIDPropertyName As String = "UID_SUniqueID"
        Public Const OwnerPropertyName As String = "UID_SBUniqueID"
        Public Const NamePropertyName As String = "SectionID"
        Public Const ExtensionTableName As String = "Section-Extension"
        Public Const ExtensionUIDPropertyName As String = "UID_SESUniqueID"
        Public Const SectionID As String = "SectionID"
        Public Const SectionIDFieldWidth As Integer = 10
        Public Const SectionFromFieldWidth As Integer = 35
        Public Const SectionToFieldWidth As Integer = 35
        Public Const UID_SSurface As String = "UID_SSurface"
        Public Const SurfaceCategory As String = "SurfaceCategory"
        ''' <summary>
        ''' ConstructionDate maps to the shorter column name Const_Date.
        ''' </summary>
        Public Const ConstructionDate As String = "Const_Date"
        Public Const UID_LastMajorWorkDate As String = "UID_LastMajorWorkDate"
        Public Const UID_LastGlobalWorkDate As String = "UID_LastGlobalWorkDate"
        Public Const UID_LastLocalWorkDate As String = "UID_LastLocalWorkDate"
        Public Const UID_LastDistressInsp As String = "UID_LastDistressInsp"
        ''' <summary>
        ''' From and To are reserved words in SQL, so any statement that uses these column names
        ''' must bracket or quote them.
        ''' </summary>
        Public Const SectionFrom As String = "From"
        Public Const SectionTo As String = "To"
        Public Const CommentsPropertyName As String = "Comments"
        Public Const UID_SZone As String = "UID_SZone"
        Public Const UID_SCategory As String = "UID_SCategory"
        Public Const Grade As String = "Grade"
        Public Const UID_SRank As String = "UID_SRank"
        Public Const UID_SShoulder As String = "UID_SShoulder"
        Public Const UID_SStreet_Type As String = "UID_SStreet_Type"
        Public Const Lanes As String = "Lanes"
        Public Const Slabs As String = "Slabs"
        ''' <summary>
        ''' Each Metric-prefixed member maps to a SYS_-prefixed column. The slab length column is
        ''' spelled SYS_Slab_Leng, so the literal must be used as it stands.
        ''' </summary>
        Public Const MetricJointLength As String = "SYS_Joint_Len"
        Public Const MetricLength As String = "SYS_Length"
        Public Const MetricWidth As String = "SYS_Width"
        Public Const MetricAreaAdjustment As String = "SYS_Area Adjustment"
        Public Const MetricSlabLength As String = "SYS_Slab_Leng"
        Public Const MetricSlabWidth As String = "SYS_Slab_Width"
        Public Const UID_SCATCDUniqueID As String = "UID_SCATCDUniqueID" 'Facility Catcd
        Public Const UID_SFACILITYUniqueID As String = "UID_SFACILITYUniqueID"

        Public Class Units
            Public Const SectionArea As String = "Section._Area"
            Public Const SectionLinear As String = "Section._Linear"
        End Class

    End Class

End Namespace
