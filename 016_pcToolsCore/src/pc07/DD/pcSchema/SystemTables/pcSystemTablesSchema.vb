' Names the pcSystemTables database, the traffic pattern table with its columns, and the traffic
' content columns shared by several tables. Traffic patterns are owned through
' UID_PTRNProjectUniqueID. A few constants have names that differ from their string values, so
' match database columns by the value rather than by the name.
Namespace pc07.DD.pcSchema.SystemTables

#Region "database"
    Public Class Database
        ''' <summary>
        ''' This is the database name under which these system tables are grouped.
        ''' </summary>
        Public Const Name As String = "pcSystemTables"
    End Class
#End Region

#Region "System Tables"

    Public Class TrafficPatterns
        Public Const ClassUniqueID As String = "TrafficPatterns"
        Public Const ClassName As String = "TrafficPatterns"
        Public Const TableName As String = "TrafficPatterns"

        ''' <summary>
        ''' UniqueIDField and UID_PTRNUniqueID are one key column. OwnerField and
        ''' UID_PTRNProjectUniqueID are one owner column.
        ''' </summary>
        Public Const UniqueIDField As String = "UID_PTRNUniqueID"
        Public Const UID_PTRNUniqueID As String = "UID_PTRNUniqueID"
        Public Const NameFieldName As String = "PatternName"
        Public Const OwnerField As String = "UID_PTRNProjectUniqueID"
        Public Const UID_PTRNProjectUniqueID As String = "UID_PTRNProjectUniqueID"
        Public Const CommentsPropertyName As String = ""

        ''' <summary>
        ''' SYS_UseInDesign and SYS_UseInEvaluation are two independent columns.
        ''' </summary>
        Public Const SYS_UseInDesign As String = "SYS_UseInDesign"
        Public Const SYS_UseInEvaluation As String = "SYS_UseInEvaluation"

        Public Const UID_SRCpattern As String = "UID_SRCpattern"
        Public Const UID_TPPavementUseCategory As String = "UID_TPPavementUseCategory"
        Public Const UID_TPPavementSurfaceCategory As String = "UID_TPPavementSurfaceCategory"
        Public Const UID_TPPatternType As String = "UID_TPPatternType"
        Public Const UID_TPSubgradeCategory As String = "UID_TPSubgradeCategory"
        Public Const UID_TPTrafficArea As String = "UID_TPTrafficArea"

        Public Const EquivalentPasses As String = "EquivalentPasses"

        Public Const Load As String = "Load"
        ''' <summary>
        ''' The constant carries a TP prefix, but its value is "UID_VehicleId", without the prefix.
        ''' </summary>
        Public Const UID_TPVehicleId As String = "UID_VehicleId"
        Public Const VehicleName As String = "VehicleName"
        Public Const AutoDetect As String = "AutoDetect"
        Public Const UID_TPControllingTraffic As String = "UID_TPControllingTraffic"
        Public Const Passes As String = "Passes"

        Public Const DesignPeriods As String = "DesignPeriods"
        Public Const UID_TPDesignPeriodType As String = "UID_TPDesignPeriodType"
        Public Const UID_TPPavementType As String = "UID_TPPavementType"

        ''' <summary>
        ''' SYS_AllowChanges and SYS_AllowHeaderChanges are separate columns.
        ''' </summary>
        Public Const SYS_AllowChanges As String = "SYS_AllowChanges"
        Public Const SYS_AllowHeaderChanges As String = "SYS_AllowHeaderChanges"

    End Class

    ''' <summary>
    ''' Traffic Patterns (or LGF) content fields common across all tables in use by the reports
    ''' </summary>
    Public Class TrafficCommonFields

        ''' <summary>
        ''' ApplyInPeriod, StartInPeriod and StopInPeriod are three separate period columns.
        ''' </summary>
        Public Const ApplyInPeriod As String = "ApplyInPeriod"
        Public Const StartInPeriod As String = "StartInPeriod"
        Public Const StopInPeriod As String = "StopInPeriod"
        Public Const EquivalentPasses As String = "EquivalentPasses"
        Public Const GrowthRate As String = "GrowthRate"
        Public Const TotalPasses As String = "TotalPasses"

        ''' <summary>
        ''' Load and Passes hold the same strings as the TrafficPatterns constants of the same
        ''' names.
        ''' </summary>
        Public Const Load As String = "Load"
        Public Const Passes As String = "Passes"
        ''' <summary>
        ''' UID_Vehicle holds "UID_Vehicle", which differs from TrafficPatterns.UID_TPVehicleId
        ''' ("UID_VehicleId").
        ''' </summary>
        Public Const UID_Vehicle As String = "UID_Vehicle"

        ''' <summary>
        ''' LoadCD and PassesD are distinct from the Load and Passes columns above.
        ''' </summary>
        Public Const LoadCD As String = "LoadCD"
        Public Const PassesD As String = "PassesD"
    End Class

#End Region

End Namespace
