''' <summary>
''' Reads from the open database.
''' </summary>
Public Interface XMLorSQLData
    Function OpenDataSet(ByVal SQL As String) As DataSet
End Interface

''' <summary>
''' Writes to the open database and logs what failed.
''' </summary>
Public Interface IUpdateDestinationdata
    Inherits XMLorSQLData
    ''' <summary>
    ''' Saves the added and changed rows of DS's first table into TableName.
    ''' </summary>
    Sub UpdateDestinationData(ByVal DS As DataSet, ByVal TableName As String, ByVal UIDFieldName As String)
    Sub logerror(ByVal message As String, ByVal ex As Exception)
End Interface

''' <summary>
''' The database the 2.09 data is imported into: its projects, feature data records and
''' evaluations, and the unit conversions and choice values of the current program.
''' </summary>
Public Interface IManageDestinationDatabaseData
    Inherits IUpdateDestinationdata
    Function OpenPAVERDataset(ByVal SQL As String) As DataSet
    Sub GetLayerInfo(ByVal UID_LayerType As String, ByRef DefPercentMoistureContent As Double, ByRef DefDryWeight As Double)
    Function InchesToMillimeters(ByVal srcValue As Double) As Double
    Function FarenheightToCelsius(ByVal srcValue As Double) As Double
    Function mil2MicroM(ByVal srcValue As Double) As Double
    Function PoundForcePerSquareInch2MegaPascal(ByVal srcValue As Double) As Double
    Function PoundsPerCubicFoot2KilogramsPerCubicMeter(ByVal srcValue As Double) As Double
    Function PoundsPerCubicInch2KiloPascalsPerMillimeter(ByVal srcValue As Double) As Double
    Function KiloPascalsPerMillimeter2PoundsPerCubicInch(ByVal srcValue As Double) As Double
    Function PoundForce2KiloNewton(ByVal srcValue As Double) As Double
    Function PoundAvoirdupois2Kilogram(ByVal srcValue As Double) As Double
    Function P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(ByVal LoadTransfer As Double) As Double
    ReadOnly Property DCPHammer_Large() As String
    ReadOnly Property DCPHammer_Small() As String
    ReadOnly Property DCPSoilCorrelation_AllSoils() As String
    ReadOnly Property DCPSoilCorrelation_HeavyClay() As String
    ReadOnly Property DCPSoilCorrelation_LeanClay() As String
    ''' <summary>
    ''' Saves a new feature data record for the section and inspection in the project and returns
    ''' its UID.
    ''' </summary>
    Function FDR_Create(ByVal ProjectUID As String, ByVal SUniqueID As String, ByVal PID As String, ByVal INSPUniqueID As String) As String
    ''' <summary>
    ''' Adds a feature data record row to tblExisting only; the caller saves the table.
    ''' </summary>
    Function AddFeatureDataRecord(ByVal tblExisting As DataTable, ByVal BaseEvaluationUID As String, ByVal SectionUID As String, ByVal PID As String, ByVal INSPUniqueID As String) As String
    Sub FeatureDataRecordSetUsage(ByVal ProjectUID As String, ByVal FDRUid As String, ByVal WhichType As Evaluation_Test_Types, Optional ByVal EvalFrequ As Integer = 0, Optional ByVal RigidOrFlex As String = "", Optional ByVal PavementUse As Integer = 0, Optional ByVal TrafficArea As Integer = 0, Optional ByVal Condition As Integer = 0, Optional ByVal FailureSCI As Double = 0.0, Optional ByVal SCI As Double = 0.0, Optional ByVal Cb As Double = 0.0, Optional ByVal Cr As Double = 0.0, Optional ByVal DesignAirTemp As Double = 0.0, Optional ByVal EvidenceOfFrost As Boolean = False)
    ''' <summary>
    ''' The first evaluation of the type for the section in the project; made when missing and
    ''' CreateIfMissing is set.
    ''' </summary>
    Function EvaluationUIDfromSectionUID(ByVal WhichType As Evaluation_Test_Types, ByVal SectionUniqueID As String, ByVal EvaluationProjectUID As String, Optional ByVal CreateIfMissing As Boolean = True) As String
End Interface
