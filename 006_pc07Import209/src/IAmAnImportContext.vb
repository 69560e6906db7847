''' <summary>
''' What every mapping is handed while it converts the source data set: the source tables, the
''' destination, the settings passed in, and the lookups from a source inspection to the project,
''' feature data record and evaluation it lands in.
''' </summary>
Public Interface IAmAnImportContext
    Sub logerror(message As String, ex As Exception)
    ''' <summary>
    ''' The project that holds every imported design; made in the destination on first use.
    ''' </summary>
    ReadOnly Property HistoricalDesignProjectUID As String
    Function ProjectUIDByDate(ByVal thisDate As Date) As String
    Function EvaluationUIDFromInspection(WhichType As Evaluation_Test_Types, INSPUniqueID As String) As String
    Function ProjectUIDFromInspection(InspUniqueID As String) As String
    ''' <summary>
    ''' The projects this import made, which are the only ones whose defaults it changes.
    ''' </summary>
    Function ProjectUIDsCreated() As HashSet(Of String)
    Function FeatureDataRecordUIDFromINSPUniqueID(INSPUniqueID As String, ByRef ProjectUID As String, EvalType As Evaluation_Test_Types, Optional EvalFrequ As Integer = 0, Optional RigidOrFlex As String = "", Optional PavementUse As Integer = 0, Optional TrafficArea As Integer = 0, Optional Condition As Integer = 0, Optional FailureSCI As Double = 0, Optional SCI As Double = 0, Optional Cb As Double = 0, Optional Cr As Double = 0, Optional DesignAirTemp As Double = 0, Optional EvidenceOfFrost As Boolean = False) As String
    Function AddFeatureDataRecordWithNoInspection(ProjectUID As String, EvalType As Evaluation_Test_Types, PavementUse As Integer) As String
    Function IsValidReference(INSPUniqueID As String) As Boolean
    Function ProjectUID(INSPUniqueID As String) As String
    ReadOnly Property Destination() As IManageDestinationDatabaseData
    ReadOnly Property srcImportData() As DataSet
    ''' <summary>
    ''' Every mapping that names both tables, keyed by its old table name.
    ''' </summary>
    ReadOnly Property tabledefsOLD() As Dictionary(Of String, OldToNewMapping)
    ''' <summary>
    ''' A setting handed to the import, such as "RMSELimits"; "" when it was not given.
    ''' </summary>
    Default ReadOnly Property DefaultValue(WhichOne As String) As String
End Interface

''' <summary>
''' The import as its caller runs it: the source tables are prepared first, then the data is
''' mapped into the destination.
''' </summary>
Public Interface IAmAnImportContextProcessor
    Inherits IAmAnImportContext
    Sub PreProcessTables()
    Sub ImportData(Optional ByVal Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
End Interface
