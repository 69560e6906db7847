Imports System.Collections.Generic
Imports SMS04.ApplicationAddIns.DataManagement
Imports SMS04.ApplicationAddIns
Namespace ApplicationAddIns.Standalone.DataManagement

#If CONFIG = "Debug" Then
''' <summary>
''' Base data provider for stand-alone add-ins. The members in the fixed-schema region query named
''' tables directly. Every member that calls ThrowException fails until a subclass overrides it.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute()> 
Public Class StandalonePersistence
#Else
Public Class StandalonePersistence
#End If
    Inherits StandaloneAddInDataManager
    Implements IHaveSMSData, IHaveSMSData(Of IProvideSystemTableData, IProvidePavementData, IProvideTimeSeriesData), IProvidePavementData, IProvideSystemTableData, IProvideTimeSeriesData

    Private mSelections As IManageSelections
    Private mBuildInAddInData As IHaveSMSData
    Private mDB As IManageUpdatableAddInDataForStandaloneAddIns

    ''' <summary>
    ''' The same object serves as both the selection manager and the data manager.
    ''' </summary>
    Public Sub New(ByVal UID_AddIn As String, ByVal DB As IManageUpdatableAddInDataForStandaloneAddIns)
        MyBase.New(UID_AddIn, DB)
        mSelections = DB
        mDB = DB
    End Sub

    Protected Overridable ReadOnly Property ConnectionString() As String Implements IHaveSMSData.ConnectionString
        Get
            Return mDB.ConnectionString
        End Get
    End Property
#Region "Control Sources and shapefile support- must override"


    Protected Overridable Function shapefile(ByVal ShapeFileName As String) As Byte() Implements IManageShapeFiles.shapefile
        ThrowException()
        Return Nothing
    End Function

    Protected Overridable Sub CreateShapeFile(ByVal ShapeFileName As String, ByVal shapefile() As Byte) Implements IManageShapeFiles.CreateShapeFile
        ThrowException()
    End Sub

    Protected Overridable Sub DeleteShapeFile(ByVal ShapeFileName As String) Implements IManageShapeFiles.DeleteShapeFile
        ThrowException()
    End Sub

    Protected Overridable Function AvailableShapeFiles() As System.Collections.Generic.IList(Of String) Implements IManageShapeFiles.AvailableShapeFiles
        ThrowException()
        Return Nothing
    End Function
#End Region

    Public Enum TablurImportDataTypes
        Inventory
        Inspection
        WorkHistory
        WorkRequired
    End Enum
    Public Enum TabularImportTypes
        ValidateOnly = 0
        ValidateAndImportIfAllOK = 1
        ValidateAndImportOnlyValid = 2
    End Enum

    ''' <summary>
    ''' Enum values are passed on as their names, e.g. Inspection becomes "Inspection". Overriding
    ''' the string overload therefore covers both entry points, provided the names match.
    ''' </summary>
    Protected Function ValidateAndImportTabularData(ByVal TablurImportDataType As IHaveSMSData.TablurImportDataTypes, ByVal TabularImportType As IHaveSMSData.TabularImportTypes, ByVal ExternalData As System.Data.DataSet) As System.Data.DataSet Implements IHaveSMSData.ValidateAndImportTabularData
        Return ValidateAndImportTabularData(TablurImportDataType.ToString, TabularImportType.ToString, ExternalData)
    End Function

    Protected Overridable Function ValidateAndImportTabularData(ByVal TablurImportDataType As String, ByVal TabularImportType As String, ByVal ExternalData As System.Data.DataSet) As System.Data.DataSet Implements IHaveSMSData.ValidateAndImportTabularData
        ThrowException()
        Return Nothing
    End Function


    Protected ReadOnly Property Selections() As IManageSelections Implements IHaveSMSData.Selections
        Get
            Return mSelections
        End Get
    End Property


    Protected Overridable Function GetEmptyInspectionDataset() As System.Data.DataSet Implements IProvideTimeSeriesData.GetEmptyInspectionDataset
        ThrowException()
        Return Nothing
    End Function

#Region "Additional methods not part of interfaces"

    Protected Overridable Function DecodeAddInData(ByVal stringToDecode As String) As String Implements IHaveSMSData.DecodeAddInData
        ThrowException()
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' DSPortalClient, Presentation and Strings return Nothing rather than throwing, so callers
    ''' receive Nothing here.
    ''' </summary>
    Protected Overridable ReadOnly Property DSPortalClient() As Object
        Get

            Return Nothing
        End Get
    End Property

    Protected Overridable ReadOnly Property Presentation() As IPresentData
        Get
            Return Nothing
        End Get
    End Property
    Protected Overridable ReadOnly Property Reports() As IComputeReportData
        Get
            ThrowException()
            Return Nothing
        End Get
    End Property
    Protected Overridable ReadOnly Property Strings() As Object
        Get

            Return Nothing
        End Get
    End Property



    ''' <summary>
    ''' This object serves as its own pavement, system-table and time-series provider.
    ''' </summary>
    Protected Overridable ReadOnly Property InventoryData() As IProvidePavementData
        Get
            Return Me
        End Get
    End Property

    '' Added from IProvidePavement data
    Protected Overridable ReadOnly Property Component(ByVal UID_Owner As String, ByVal WhichOne As IProvideInventoryData.ComponentTypes.ComponentType) As System.Data.DataTable
        Get
            ThrowException()
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' The databases on the SQL Server of the open database, each by its name, which is also its unique ID.
    ''' </summary>
    Public Overrides Function AvailableInventoryDatasets() As ListItemMembers
        Dim Result As New ListItemMembers
        For Each Row As DataRow In mDB.OpenDataset("SELECT name FROM sys.databases WHERE name NOT IN ('master', 'tempdb', 'model', 'msdb') ORDER BY name", "", "").Tables(0).Rows
            Result.Add(Row(0).ToString, Row(0).ToString)
        Next
        Return Result
    End Function

    Public Overrides Function CurrentInventoryUID() As String
        Return New SqlClient.SqlConnectionStringBuilder(ConnectionString).InitialCatalog
    End Function

    Protected Overrides ReadOnly Property CurrentUserVisibleDatasetName As String
        Get
            Return CurrentInventoryUID()
        End Get
    End Property

#Region "these use fixed schema"

    ''' <summary>
    ''' An empty FieldValue adds no WHERE and selects every row. Single quotes are doubled, e.g.
    ''' O'Brien becomes 'O''Brien'. FieldName is bracketed but not altered.
    ''' </summary>
    Protected Overridable Function SQLWithOptionalWhere(ByVal SQL As String, ByVal FieldName As String, ByVal FieldValue As String) As String
        If FieldValue <> "" Then
            SQL = SQL & " WHERE [" & FieldName & "] = '" & Replace(FieldValue, "'", "''") & "'"
        End If
        Return SQL
    End Function

    Protected Overridable ReadOnly Property Root() As DataTable
        Get
            Return Networks
        End Get
    End Property

    ''' <summary>
    ''' Count always returns exactly one row, 0 for an empty table, so Rows(0) exists. Rows with a
    ''' NULL UID_BUniqueID are not counted.
    ''' </summary>
    Public ReadOnly Property BranchCount() As Long Implements IProvidePavementData.BranchCount
        Get
            Return CLng(OpenDataset("SELECT Count(UID_BUniqueID) as BranchCount FROM [Branch]").Tables(0).Rows(0).Item(0))
        End Get
    End Property

    ''' <summary>
    ''' An empty UID_Network returns the branches of every network.
    ''' </summary>
    Protected Overridable ReadOnly Property Branches(ByVal UID_Network As String) As DataTable
        Get
            Dim SQL As String = "SELECT * FROM [Branch]"
            If UID_Network <> "" Then
                SQL = SQL & " WHERE UID_BNUniqueID = '" & Replace(UID_Network, "'", "''") & "'"
            End If
            Return OpenDataset(SQL).Tables(0)
        End Get
    End Property

    Protected Overridable ReadOnly Property BranchesALL() As DataTable
        Get
            Return Branches("")
        End Get
    End Property

    Protected Overridable ReadOnly Property Networks() As DataTable
        Get
            Return OpenDataset("SELECT * FROM [Network]").Tables(0)
        End Get
    End Property

    Protected Overridable ReadOnly Property SectionCount() As Long
        Get
            Return CLng(OpenDataset("SELECT Count(UID_SUniqueID) as SectionCount FROM [Section]").Tables(0).Rows(0).Item(0))
        End Get
    End Property

    ''' <summary>
    ''' Example: "B1" gives "SELECT * FROM [Section]  WHERE [UID_SBUniqueID] = 'B1'".
    ''' </summary>
    Protected Overridable ReadOnly Property Sections(ByVal UID_Branch As String) As DataTable
        Get
            Dim SQL As String = "SELECT * FROM [Section] "

            Return OpenDataset(SQLWithOptionalWhere(SQL, "UID_SBUniqueID", UID_Branch)).Tables(0)

        End Get
    End Property

    Protected Overridable ReadOnly Property SectionsALL() As System.Data.DataTable
        Get
            Return Sections("")
        End Get
    End Property


    Private ReadOnly Property SystemTables() As IProvideSystemTableData Implements IHaveSMSData(Of IProvideSystemTableData, IProvidePavementData, IProvideTimeSeriesData).SystemTables
        Get
            Return Me
        End Get
    End Property

    Protected Overridable ReadOnly Property SystemTable(ByVal WhichTable As IProvideSystemTableData.SystemTableTypes.SystemTableType) As DataTable
        Get
            Return SystemTable(WhichTable, "")
        End Get
    End Property

    ''' <summary>
    ''' Only branch uses, surface types and work types are mapped to tables. UID_Owner does not
    ''' affect the query.
    ''' </summary>
    Protected Overridable ReadOnly Property SystemTable(ByVal WhichTable As IProvideSystemTableData.SystemTableTypes.SystemTableType, ByVal UID_Owner As String) As DataTable
        Get
            Dim SQL As String = " SELECT * FROM ["
            ' Types are matched by EnumIdentity, not by object reference.
            Select Case WhichTable.EnumIdentity
                Case IProvideSystemTableData.PavementSystemTableTypes.BranchUses.EnumIdentity
                    SQL = SQL & "Branch Use] "
                Case IProvideSystemTableData.PavementSystemTableTypes.SurfaceTypes.EnumIdentity
                    SQL = SQL & "Surface Type] "
                Case IProvideSystemTableData.PavementSystemTableTypes.WorkTypes.EnumIdentity
                    SQL = SQL & "Activities] "
            End Select
            Return OpenDataset(SQL).Tables(0)
        End Get

    End Property

    Protected Overridable ReadOnly Property SeriesData() As IProvideTimeSeriesData Implements IHaveSMSData(Of IProvideSystemTableData, IProvidePavementData, IProvideTimeSeriesData).TimeSeriesData
        Get

            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The WHERE is always added, so an empty UID matches only rows whose ID is "". Inspections("")
    ''' instead returns every inspection.
    ''' </summary>
    Protected Overridable ReadOnly Property InspectionDetails(ByVal UID_InventoryItem As String) As DataTable
        Get
            Dim SQL As String = "SELECT * FROM [Inspections] WHERE UID_INSPSUniqueID = '" & Replace(UID_InventoryItem, "'", "''") & "'"

            Return OpenDataset(SQL).Tables(0)
        End Get
    End Property


    Protected Overridable ReadOnly Property Inspections(ByVal UID_InventoryItem As String) As System.Data.DataTable
        Get
            Dim SQL As String = "SELECT * FROM [Inspections] "

            Return OpenDataset(SQLWithOptionalWhere(SQL, "UID_INSPSUniqueID", UID_InventoryItem)).Tables(0)

        End Get
    End Property


    Protected Overridable ReadOnly Property InspectionsALL() As System.Data.DataTable
        Get
            Return Inspections("")
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The section ID filters on UID_WTSUNIQUEID. An empty value returns all work history.
    ''' </summary>
    Protected Overridable ReadOnly Property WorkHistory(ByVal UID_Section As String) As System.Data.DataTable
        Get
            Dim SQL As String = "SELECT * FROM [Work History] "

            Return OpenDataset(SQLWithOptionalWhere(SQL, "UID_WTSUNIQUEID", UID_Section)).Tables(0)

        End Get

    End Property


    Protected Overridable ReadOnly Property WorkHistoryALL() As DataTable
        Get
            Return WorkHistory("")
        End Get
    End Property

    Protected Overridable ReadOnly Property WorkRequiredALL() As DataTable
        Get
            ThrowException()
            Return New DataTable
        End Get

    End Property


    Protected Overridable Function PerformDatasetAction(ByVal WhichOne As String, ByVal Inputs As ListItemMembers, ByVal InputData As DataSet, ByRef Outputs As ListItemMembers) As DataSet Implements IHaveSMSData.PerformDatasetAction
        ThrowException()
        Return Nothing
    End Function

    Protected Overridable Sub PerformSimpleAction(ByVal WhichOne As String, ByVal Inputs As ListItemMembers, ByRef Outputs As ListItemMembers) Implements IHaveSMSData.PerformSimpleAction
        ThrowException()
    End Sub

    Protected Overridable Function TemporaryTableExists(ByVal Whichone As String) As Boolean Implements IHaveSMSData.TemporaryAddInTableExists
        ThrowException()
        Return False
    End Function

    Protected Overridable Sub TemporaryAddInTableCreate(ByVal Whichone As String, ByVal DS As DataSet, Optional ByVal overwrite As Boolean = True) Implements IHaveSMSData.TemporaryAddInTableCreate
        ThrowException()
    End Sub

    Protected Overridable Sub TemporaryAddInTableDelete(ByVal Whichone As String) Implements IHaveSMSData.TemporaryAddInTableDelete
        ThrowException()
    End Sub

    Protected Overridable Function TemporaryAddInTableGet(ByVal Whichone As String) As DataSet Implements IHaveSMSData.TemporaryAddInTableGet
        ThrowException()
        Return Nothing
    End Function

    ''' <summary>
    ''' Every call throws, so the return statements that follow it in callers never run.
    ''' </summary>
    Private Sub ThrowException()
        Throw New System.Exception("Override and Implement this if needed")
    End Sub

    ''' <summary>
    ''' Both get and set throw until overridden.
    ''' </summary>
    Public Overridable Property ConfigurationPreferences(ByVal Name As String) As String Implements IHaveSMSData.ConfigurationPreferences
        Get
            ThrowException()
            Return "" 'should never get here
        End Get

        Set(ByVal value As String)
            ThrowException()
        End Set
    End Property

End Class
End Namespace
