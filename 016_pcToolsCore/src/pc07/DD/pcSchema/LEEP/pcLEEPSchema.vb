' Names the three LEEP back-calculation tables: per-deflection rows, per-layer rows and RMSE rows.
' Each one uses UID_LEEPNDT as its owner column, so all three hang off the same parent record.
' Each also has an Iteration column, so one parent can hold rows for several iterations. The layer
' and RMSE tables add a Final column.
Imports SMS04AddIns.Database.ORM
Namespace pc07.DD.pcSchema.LEEP
    ''' <summary>
    ''' Besides the owner, each deflection row also carries UID_NDTDefl, a second reference column.
    ''' </summary>
    Public Class LEEP_BackCalculationDefl
        Public Const ClassUniqueID As String = "LEEP_BackCalculationDefl"
        Public Const ClassName As String = "LEEP_BackCalculationDefl"
        Public Const TableName As String = "LEEP_BackCalculationDefl"
        Public Const UniqueIDField As String = "UID_LEEPBackCalculationDefl"
        Public Const NameFieldName As String = ""

        ''' <summary>
        ''' OwnerField has no As clause, so its type is taken from the literal. It equals
        ''' UID_LEEPNDT.
        ''' </summary>
        Public Const OwnerField = "UID_LEEPNDT"
        Public Const CommentsPropertyName As String = ""


        Public Const UID_LEEPNDT = "UID_LEEPNDT"
        Public Const UID_NDTDefl = "UID_NDTDefl"

        ''' <summary>
        ''' Iteration, ComputedDeflection, MeasuredDeflection, Difference and PercentError are five
        ''' separate columns of each deflection row.
        ''' </summary>
        Public Const Iteration = "Iteration"
        Public Const ComputedDeflection = "ComputedDeflection"
        Public Const MeasuredDeflection = "MeasuredDeflection"
        Public Const Difference = "Difference"
        Public Const PercentError = "PercentError"
    End Class
    ''' <summary>
    ''' Among the three classes, this is the one that inherits LEEPAPEDCPcommon.
    ''' </summary>
    Public Class LEEP_BackCalculationLayer
        Inherits LEEPAPEDCPcommon
        Public Const ClassUniqueID As String = "LEEP_BackCalculationLayer"
        Public Const ClassName As String = "LEEP_BackCalculationLayer"
        Public Const TableName As String = "LEEP_BackCalculationLayer"
        Public Const UniqueIDField As String = "UID_LEEPBackCalculationLayer"
        Public Const NameFieldName As String = ""
        Public Const OwnerField = "UID_LEEPNDT"
        Public Const CommentsPropertyName As String = ""

        Public Const UID_LEEPNDT = "UID_LEEPNDT"

        Public Const LayerNumber = "LayerNumber"
        Public Const LayerName = "LayerName"
        Public Const Iteration = "Iteration"
        Public Const Final = "Final"
        ''' <summary>
        ''' HitLimit is its own column, separate from the lower-limit and upper-limit columns below.
        ''' </summary>
        Public Const HitLimit = "HitLimit"
        Public Const LayerModulusHitLowerLimit = "LayerModulusHitLowerLimit"
        Public Const LayerModulusHitUpperLimit = "LayerModulusHitUpperLimit"
    End Class
    Public Class LEEP_BackCalculationRMSE
        Public Const ClassUniqueID As String = "LEEP_BackCalculationRMSE"
        Public Const ClassName As String = "LEEP_BackCalculationRMSE"
        Public Const TableName As String = "LEEP_BackCalculationRMSE"
        Public Const UniqueIDField As String = "UID_LEEPBackCalculationRMSE"
        Public Const NameFieldName As String = ""
        Public Const OwnerField = "UID_LEEPNDT"
        Public Const CommentsPropertyName As String = ""


        Public Const UID_LEEPNDT = "UID_LEEPNDT"

        ''' <summary>
        ''' BasinRMSE and ModulusRMSE are two separate error columns on each row.
        ''' </summary>
        Public Const BasinRMSE = "BasinRMSE"
        Public Const ModulusRMSE = "ModulusRMSE"
        Public Const Iteration = "Iteration"
        Public Const Final = "Final"
    End Class
End Namespace
