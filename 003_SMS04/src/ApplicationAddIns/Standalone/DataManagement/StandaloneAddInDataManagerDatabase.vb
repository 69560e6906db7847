Imports SMS04.ApplicationAddIns.DataManagement
Imports System.Data.OleDb
Imports System.IO
Imports System.Data.SqlClient
Imports SMS04.ApplicationAddIns
Imports BRADALIX.DD.Common

Namespace ApplicationAddIns.Standalone.DataManagement
#If CONFIG = "Debug" Then
''' <summary>
''' Gives stand-alone add-ins database access and selection tracking without the host application.
''' OpenDatabase must run before ConnectionString or any data call, because mDB stays Nothing until
''' then. In the Debug configuration the debugger steps over this class.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute()> 
Public NotInheritable Class StandaloneAddInDataManagerDatabase
#Else
Public NotInheritable Class StandaloneAddInDataManagerDatabase
#End If
    Implements IManageUpdatableAddInDataForStandaloneAddIns
    Implements IManageSelections
    Implements IHelpProcessExportData, IHelpProcessImportData
    Implements IGetSpecializedDatasets

    Private mDB As StandaloneDatabase
    Private mlog As ILogErrors
    Private mSelectionManager As IManageSelections
    Private mAddInsLoaded As IManageAddInsLoaded

    ''' <summary>
    ''' Selection keys compare case-insensitively, so "network" and "Network" name the same entry.
    ''' </summary>
    Private mSelections As New Dictionary(Of String, String)(StringComparer.CurrentCultureIgnoreCase)

    Private mIsSharedSystemTables As Boolean = False

    ''' <summary>
    ''' Subclasses supply the provider-specific query and save for one connection string. That
    ''' string is fixed at construction.
    ''' </summary>
    Public MustInherit Class StandaloneDatabase
        Private mConnectString As String = ""
        Public MustOverride Function OpenDataset(ByVal SelectSQL As String) As DataSet

        Public MustOverride Sub Update(ByVal SelectSQL As String, ByVal DS As DataSet)
        Public Sub New(ByVal ConnectString As String)
            MyBase.New()
            mConnectString = ConnectString
        End Sub

        Public ReadOnly Property connectionString() As String
            Get
                Return mConnectString
            End Get
        End Property
    End Class

    Friend Class Database_SQL_Server
        Inherits StandaloneDatabase


        Public Sub New(ByVal ConnectString As String)
            MyBase.New(ConnectString)
        End Sub


        ''' <summary>
        ''' Any failure, including a bad connection string or bad SQL, returns Nothing rather than
        ''' throwing. The caller has to test for Nothing.
        ''' </summary>
        Public Overrides Function OpenDataset(ByVal SelectSQL As String) As DataSet
            Using connection As New SqlConnection(Me.connectionString)
                Try
                    connection.Open()
                    Dim command As New SqlCommand(SelectSQL, connection)
                    Dim adapter As New SqlDataAdapter(command)
                    ' AddWithKey loads primary key information with the rows, so a later Update
                    ' can find each changed row by its key.
                    adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                    Dim ds As New DataSet
                    ''argh. For some reason constraints can get violated 
                    ''resulting in SMS crashing because VB doesn't seem to like
                    ''handling dataset errors with try catch
                    ds.EnforceConstraints = False
                    adapter.Fill(ds)
                    Return ds
                Catch ex As Exception
                    System.Diagnostics.Trace.TraceError("OpenDataset failed: " & ex.ToString())
                    Return Nothing
                Finally
                    connection.Close()
                End Try
            End Using
        End Function

        Public Overrides Sub Update(ByVal SelectSQL As String, ByVal DS As DataSet)
            Using connection As New SqlConnection(Me.connectionString)
                Using adaptor As New SqlDataAdapter()
                    ' The command builder generates the insert, update and delete commands from
                    ' SelectSQL. That query must return the key or a unique column of one table,
                    ' or the save fails.
                    Dim myBuilder As New SqlCommandBuilder(adaptor)
                    adaptor.MissingSchemaAction = MissingSchemaAction.AddWithKey

                    ' Brackets let table and column names that contain spaces, such as "Work
                    ' History", appear in the generated SQL.
                    myBuilder.QuotePrefix = "["
                    myBuilder.QuoteSuffix = "]"
                    myBuilder.ConflictOption = ConflictOption.CompareRowVersion
                    adaptor.SelectCommand = New SqlCommand(SelectSQL, connection)
                    ' Only the first table of the dataset is saved. The adapter opens and closes
                    ' the connection itself when it finds it closed.
                    adaptor.Update(DS.Tables(0))
                    ' Marks every row unchanged, so calling Update again sends nothing until the
                    ' rows are edited.
                    DS.Tables(0).AcceptChanges()
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Runs SQL with its values handed in as parameters, named @0, @1 and so on in the order given, and
        ''' fills what it selects into DS as the table TableName. Unlike OpenDataset, a failure throws.
        ''' </summary>
        Public Function Execute(ByVal DS As DataSet, ByVal TableName As String, ByVal SQL As String, ByVal ParamArray Values() As Object) As DataSet
            Using connection As New SqlConnection(Me.connectionString)
                Dim command As New SqlCommand(SQL, connection)
                For i As Integer = 0 To Values.Length - 1
                    command.Parameters.AddWithValue("@" & i, Values(i))
                Next
                Call New SqlDataAdapter(command).Fill(DS, TableName)
                Return DS
            End Using
        End Function
    End Class

    Public Class DatabaseJET
        Inherits StandaloneDatabase

        Public Const JET_extension As String = "mdb"

        Public Sub New(ByVal strConnect As String)
            MyBase.New(strConnect)
        End Sub


        Public Overrides Function OpenDataset(ByVal SelectSQL As String) As System.Data.DataSet
            Using connection As New OleDbConnection(Me.connectionString)
                Try
                    connection.Open()
                    Dim command As New OleDbCommand(SelectSQL, connection)
                    Dim adapter As New OleDbDataAdapter(command)
                    adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                    Dim ds As New DataSet
                    ''argh. For some reason constraints can get violated 
                    ''resulting in SMS crashing because VB doesn't seem to like
                    ''handling dataset errors with try catch
                    ds.EnforceConstraints = False
                    adapter.Fill(ds)
                    Return ds
                Catch ex As Exception
                    System.Diagnostics.Trace.TraceError("OpenDataset failed: " & ex.ToString())
                    Return Nothing
                Finally
                    connection.Close()
                End Try
            End Using
        End Function

        Public Overrides Sub Update(ByVal SelectSQL As String, ByVal DS As DataSet)
            Using connection As New OleDbConnection(Me.connectionString)
                Using adaptor As New OleDbDataAdapter()
                    Dim myBuilder As New OleDbCommandBuilder(adaptor)
                    adaptor.MissingSchemaAction = MissingSchemaAction.AddWithKey

                    myBuilder.QuotePrefix = "["
                    myBuilder.QuoteSuffix = "]"
                    myBuilder.ConflictOption = ConflictOption.CompareRowVersion
                    adaptor.SelectCommand = New OleDbCommand(SelectSQL, connection)
                    adaptor.Update(DS.Tables(0))
                    DS.Tables(0).AcceptChanges()
                End Using
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' With no selection manager given, this instance tracks selections itself. With no
    ''' AddInsLoaded given, a new empty AddInsLoaded is created.
    ''' </summary>
    Public Sub New(ByVal log As ILogErrors, Optional ByVal SelectionManager As IManageSelections = Nothing, Optional ByVal AddInsLoaded As IManageAddInsLoaded = Nothing)
        MyBase.New()
        mlog = log
        If SelectionManager Is Nothing Then
            SelectionManager = Me
        End If
        mSelectionManager = SelectionManager

        If AddInsLoaded Is Nothing Then
            AddInsLoaded = New AddInsLoaded
        End If
        mAddInsLoaded = AddInsLoaded

    End Sub

    Public ReadOnly Property ConnectionString() As String Implements IManageUpdatableAddInDataForStandaloneAddIns.ConnectionString
        Get
            Return mDB.connectionString
        End Get
    End Property

    Protected ReadOnly Property AddInsLoaded() As IManageAddInsLoaded
        Get
            Return mAddInsLoaded
        End Get
    End Property


    Public Event SessionChange As IHostSessionChanges.SessionChangeEventHandler Implements IHostSessionChanges.SessionChange

    ''' <summary>
    ''' A key that was never set reads as "". Every set raises SessionChange, even when the value is
    ''' unchanged.
    ''' </summary>
    Public Property CurrentSelection(ByVal ClassUID As String) As String Implements IManageSelections.CurrentSelection
        Get
            If mSelections.ContainsKey(ClassUID) Then
                Return mSelections(ClassUID)
            Else
                Return ""
            End If

        End Get
        Set(ByVal value As String)
            mSelections(ClassUID) = value
            RaiseEvent SessionChange("", IHostDesktopAddIns.Action.UserFocusChange.ToString, ClassUID, value, "", "", "")
        End Set
    End Property

    Protected Property CurrentNetworkUniqueID() As String Implements IManageSelections.CurrentNetworkUniqueID
        Get
            Return mSelectionManager.CurrentSelection("Network")
        End Get
        Set(ByVal value As String)
            mSelectionManager.CurrentSelection("Network") = value
        End Set
    End Property

    Protected Property CurrentBranchUniqueID() As String Implements IManageSelections.CurrentBranchUniqueID
        Get
            Return mSelectionManager.CurrentSelection("Branch")
        End Get
        Set(ByVal value As String)
            mSelectionManager.CurrentSelection("Branch") = value
        End Set
    End Property

    Protected Property CurrentSectionUniqueID() As String Implements IManageSelections.CurrentSectionUniqueID
        Get
            Return mSelectionManager.CurrentSelection("Section")
        End Get
        Set(ByVal value As String)
            mSelectionManager.CurrentSelection("Section") = value
        End Set
    End Property

    Protected Function NewExternalPersistence(ByVal UID_AddIn As String) As StandalonePersistence Implements IManageUpdatableAddInDataForStandaloneAddIns.NewExternalPersistence
        Return New StandalonePersistence(UID_AddIn, Me)
    End Function

    ''' <summary>
    ''' Keeps the dataset and the SQL that filled it, so edits made through Datasource are saved
    ''' with the same query. If the query fails, OpenDataset returns Nothing and construction
    ''' throws.
    ''' </summary>
    Private Class UpdatableDataView
        Implements IAmAnUpdatableAddInDataView
        Private mDataview As DataView
        Private mDB As StandaloneDatabase
        Private mDataset As DataSet
        Private mSQL As String
        Private mTableName As String
        Public Sub New(ByVal DB As StandaloneDatabase, ByVal SQL As String, ByVal TableName As String)
            mDB = DB
            mSQL = SQL
            mTableName = TableName
            mDataset = mDB.OpenDataset(SQL)
            mDataview = mDataset.Tables(0).DefaultView
        End Sub

        Public ReadOnly Property Datasource() As DataView Implements IAmAnUpdatableAddInDataView.Datasource
            Get
                Return mDataview
            End Get
        End Property

        Public Sub Update() Implements IAmAnUpdatableAddInDataView.Update
            mDB.Update(mSQL, mDataset)
        End Sub

    End Class

    ''' <summary>
    ''' An empty Section table still gives True, because the probe returns an empty dataset and not
    ''' Nothing. Only a failed query gives False.
    ''' </summary>
    Protected ReadOnly Property HasNBSData() As Boolean
        Get
            Try
                Return mDB.OpenDataset("SELECT TOP 1 [Section].* From [Section]") IsNot Nothing
            Catch ex As Exception
                Return False
            End Try

        End Get
    End Property

    Private ReadOnly Property IsSharedSystemTables() As Boolean Implements IDescribeSystemTableData.IsSharedSystemTables
        Get
            Return mIsSharedSystemTables
        End Get
    End Property

    ''' <summary>
    ''' For JET, an empty Filename gives an empty connection string and ignores ConnectString. Every
    ''' later query then fails to open and returns Nothing.
    ''' </summary>
    Private Sub OpenDatabase(ByVal dbType As IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType, ByVal Filename As String, ByVal ConnectString As String, ByVal IsSharedSystemTables As Boolean) Implements IManageUpdatableAddInDataForStandaloneAddIns.OpenDatabase
        mIsSharedSystemTables = IsSharedSystemTables
        If dbType = IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType.JET Then
            If Filename = "" Then 'memory?
                mDB = New DatabaseJET("")
            Else
                mDB = New DatabaseJET(GetJETConnectString(Filename, ConnectString))
            End If
        Else
            mDB = New Database_SQL_Server(ConnectString)
        End If
    End Sub

    ''' <summary>
    ''' A non-empty ConnectString wins over the file. Otherwise the file must exist. Example:
    ''' "C:\db\x.mdb" gives "Provider=Microsoft.Jet.OLEDB.4.0;Data Source= C:\db\x.mdb;".
    ''' </summary>
    Public Shared Function GetJETConnectString(ByVal FullName As String, ByVal ConnectString As String) As String
        If ConnectString <> "" Then
            Return ConnectString
        ElseIf File.Exists(FullName) Then
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source= " & FullName & ";"
        Else
            Throw New Exception("File not found: " & FullName)
        End If
    End Function


    ''' <summary>
    ''' SQL Server only: creates NewDBName on the server that ConnectString names, runs the embedded
    ''' Schema.sql in it batch by batch (split at GO lines), and hands back the new database's
    ''' connection string. Jet databases can't be created here.
    ''' </summary>
    Private Sub CreateDatabase(ByVal dbType As IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType, ByVal NewDBName As String, ByRef Filename As String, ByRef ConnectString As String) Implements IManageUpdatableAddInDataForStandaloneAddIns.CreateDatabase
        If dbType <> IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType.SQL_Server Then Exit Sub
        Dim Builder As New SqlConnectionStringBuilder(ConnectString) With {.InitialCatalog = "master"}
        Using connection As New SqlConnection(Builder.ConnectionString)
            connection.Open()
            Call New SqlCommand("CREATE DATABASE [" & NewDBName.Replace("]", "]]") & "]", connection).ExecuteNonQuery()
        End Using
        Builder.InitialCatalog = NewDBName
        Dim Script As String = SchemaScript()
        Using connection As New SqlConnection(Builder.ConnectionString)
            connection.Open()
            For Each Batch In System.Text.RegularExpressions.Regex.Split(Script, "^\s*GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If Batch.Trim <> "" Then Call New SqlCommand(Batch, connection).ExecuteNonQuery()
            Next
        End Using
        ConnectString = Builder.ConnectionString
        Filename = NewDBName
    End Sub

    Private Sub logError(ByVal Text As String, ByVal ex As System.Exception) Implements IManageUpdatableAddInData.logError
        mlog.LogError(Text, ex)
    End Sub

    ''' <summary>
    ''' The add-in and row arguments do not change the query. Every add-in reads the same database.
    ''' </summary>
    Private Function OpenDataset(ByVal SQL As String, ByVal UID_Addin As String, ByVal RowUID As String) As DataSet Implements IManageUpdatableAddInData.OpenDataset
        Return mDB.OpenDataset(SQL)
    End Function

    Private Function OpenDataset(ByVal SQL As String, ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String) As DataSet Implements IManageUpdatableAddInData.OpenDataset
        Return mDB.OpenDataset(SQL)
    End Function

    ''' <summary>
    ''' TableName and the add-in and owner arguments do not affect what is read or saved.
    ''' </summary>
    Private Function UpdatableDatasource(ByVal SQL As String, ByVal TableName As String, ByVal UID_Addin As String, ByVal RowUID As String) As IAmAnUpdatableAddInDataView Implements IManageUpdatableAddInData.UpdatableDatasource
        Return New UpdatableDataView(mDB, SQL, TableName)
    End Function

    Private Function UpdatableDatasource(ByVal SQL As String, ByVal TableName As String, ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String) As IAmAnUpdatableAddInDataView Implements IManageUpdatableAddInData.UpdatableDatasource
        Return New UpdatableDataView(mDB, SQL, TableName)
    End Function

#Region "The open database's tables in and out of .e70 exchange files (BRADALIX.DD.vdb4E70)"
    Private Shared Function SchemaScript() As String
        Using Reader As New StreamReader(GetType(StandaloneAddInDataManagerDatabase).Assembly.GetManifestResourceStream("Schema.sql"))
            Return Reader.ReadToEnd
        End Using
    End Function

    ''' <summary>
    ''' One application and one database, the open one, with every table of the schema that has a key:
    ''' the export pages through each table by that key.
    ''' </summary>
    Private Sub AddManifestItems(ByVal E70Processor As IExportE70Tables) Implements IHelpProcessExportData.AddManifestItems
        Dim Name As String = New SqlConnectionStringBuilder(ConnectionString).InitialCatalog
        Dim Application As New ApplicationManifestItem("SMS04", "SMS04", 1)
        Dim Database As New DatabaseManifestItem(Name, Name, Application.ApplicationUniqueID, Name)
        For Each Table As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(SchemaScript, "CREATE TABLE \[([^\]]+)\] \(([\s\S]*?)\n\);")
            Dim Key = System.Text.RegularExpressions.Regex.Match(Table.Groups(2).Value, "\[([^\]]+)\][^,\n]*PRIMARY KEY")
            If Key.Success Then Database.Tables.Add(New TableManifestItem(Table.Groups(1).Value, Table.Groups(1).Value, Key.Groups(1).Value, Name, Database.Tables.Count + 1))
        Next
        Application.Databases.Add(Database)
        E70Processor.Manifest.Add(Application)
    End Sub

    Private Function OpenDataset(ByVal ApplicationUniqueID As String, ByVal DatabaseUniqueID As String, ByVal SelectSQL As String, ByVal TableName As String) As DataSet Implements IHelpProcessExportData.OpenDataset
        Dim Result As DataSet = mDB.OpenDataset(String.Format(SelectSQL, "SELECT * FROM [" & TableName & "]"))
        Result.Tables(0).TableName = TableName
        Return Result
    End Function

    ''' <summary>
    ''' Adds the rows of a page of an .e70 table to the table of the same name, column by column name. A row
    ''' without its key gets a new one.
    ''' </summary>
    Private Sub PostDataToMainFile(ByVal ApplicationUniqueID As String, ByVal DatabaseName As String, ByVal srcTableName As String, ByVal SYS_srcUIDFieldName As String, ByVal Data As DataTable) Implements IHelpProcessImportData.PostDataToMainFile
        Dim SQL As String = "SELECT * FROM [" & srcTableName & "]"
        Dim DS As DataSet = mDB.OpenDataset(SQL)
        For Each Source As DataRow In Data.Rows
            ' A row whose key the table holds already (such as a row that every new database starts with) is updated.
            Dim Row As DataRow = If(Data.Columns.Contains(SYS_srcUIDFieldName), DS.Tables(0).Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r(SYS_srcUIDFieldName).ToString = Source(SYS_srcUIDFieldName).ToString), Nothing)
            If Row Is Nothing Then Row = DS.Tables(0).NewRow
            For Each Column As DataColumn In Data.Columns
                If DS.Tables(0).Columns.Contains(Column.ColumnName) Then Row(Column.ColumnName) = Source(Column)
            Next
            For Each Key As DataColumn In DS.Tables(0).PrimaryKey
                If Row.IsNull(Key) Then Row(Key) = Guid.NewGuid.ToString("N")
            Next
            If Row.RowState = DataRowState.Detached Then DS.Tables(0).Rows.Add(Row)
        Next
        mDB.Update(SQL, DS)
    End Sub

    Private Sub PreProcessExportData(ByVal Manifest As Manifest, ByVal E70Database As IManageE70Datasets) Implements IHelpProcessExportData.PreProcessExportData, IHelpProcessExportData.PostProcessExportData, IHelpProcessImportData.PreProcessE70File, IHelpProcessImportData.PostProcessE70File
    End Sub

    Private Sub ExportAdditionalInventoryFiles(ByVal AdditionalInventoryDataDirector As String, ByVal TemporaryDataDirectory As String) Implements IHelpProcessExportData.ExportAdditionalInventoryFiles
    End Sub

    Private Sub ImportAdditionalInventoryFiles(ByVal TemporaryDirectoryPath As String) Implements IHelpProcessImportData.ImportAdditionalInventoryFiles
    End Sub

    Private Sub ReleaseResources() Implements IHelpProcessExportData.ReleaseResources, IHelpProcessImportData.ReleaseResources
    End Sub
#End Region

#Region "The add-in's special datasets over the open database's tables"
    ''' <summary>
    ''' The tables of a vehicle, each tied to it by VehicleId. Vehicles comes first: the add-in takes the
    ''' first table of a vehicle dataset as its Vehicles table.
    ''' </summary>
    Private Shared ReadOnly VehicleTables As String() = {"Vehicles", "Characteristics", "EvaluationPoints", "SlopeIntercepts", "GearTires", "Pictures"}

    ''' <summary>
    ''' Standard vehicles are those not marked Custom; user-defined ones are marked Custom.
    ''' </summary>
    Private Const StandardVehicles As String = "[VehicleId] IN (SELECT [VehicleId] FROM [Vehicles] WHERE [Custom] = 0 OR [Custom] IS NULL)"

    ''' <summary>
    ''' Standard traffic patterns are those that belong to no project.
    ''' </summary>
    Private Const StandardPatterns As String = "(SELECT [UID_PTRNUniqueID] FROM [TrafficPatterns] WHERE [UID_PTRNProjectUniqueID] IS NULL OR [UID_PTRNProjectUniqueID] = '')"

    ''' <summary>
    ''' The standard vehicles as last handed out. The add-in edits them in place; deleting, reverting and
    ''' saving a standard vehicle work on these rows.
    ''' </summary>
    Private mStandardVehicles As DataSet = Nothing

    Private ReadOnly Property SQLServer() As Database_SQL_Server
        Get
            Return CType(mDB, Database_SQL_Server)
        End Get
    End Property

    ''' <summary>
    ''' Each of the vehicle tables, with the rows that Where picks.
    ''' </summary>
    Private Function VehicleRows(ByVal Where As String, ByVal ParamArray Values() As Object) As DataSet
        Dim Result As New DataSet
        For Each Table In VehicleTables
            SQLServer.Execute(Result, Table, "SELECT * FROM [" & Table & "] WHERE " & Where, Values)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' The rows of the vehicle tables that Where picks are replaced by the current rows of DS. Vehicles is
    ''' emptied last, so that its rows still tell standard from user-defined while the others go.
    ''' </summary>
    Private Sub ReplaceVehicleRows(ByVal DS As DataSet, ByVal Where As String, ByVal ParamArray Values() As Object)
        For i As Integer = VehicleTables.Length - 1 To 0 Step -1
            SQLServer.Execute(New DataSet, VehicleTables(i), "DELETE FROM [" & VehicleTables(i) & "] WHERE " & Where, Values)
        Next
        For Each Table As DataTable In DS.Tables
            If VehicleTables.Contains(Table.TableName) Then PostDataToMainFile("", "", Table.TableName, "", New DataView(Table, "", "", DataViewRowState.CurrentRows).ToTable)
        Next
    End Sub

    ''' <summary>
    ''' One vehicle's rows in every table of DS, deleted rows included.
    ''' </summary>
    Private Shared Function RowsOfVehicle(ByVal DS As DataSet, ByVal VehicleId As String) As List(Of DataRow)
        Return (From Table As DataTable In DS.Tables From Row As DataRow In Table.Rows
                Where Row("VehicleId", If(Row.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Default)).ToString = VehicleId Select Row).ToList
    End Function

    ''' <summary>
    ''' Tables named by WhichType, or for the vehicles: Vehicles and the tables tied to it. Options name the
    ''' user-defined vehicle (UniqueID) and the other database on this server (RemoteDatabaseUID). An unknown
    ''' WhichType gives Nothing.
    ''' </summary>
    Private Function GetSpecialDataset(ByVal WhichType As String, ByVal WhichOne As String, ByVal Options As ListItemMembers) As DataSet Implements IGetSpecializedDatasets.GetSpecialDataset
        Dim Result As New DataSet
        Select Case WhichType
            Case "WeatherData", "DrainageData", "P7VehicleEditorPermissions"
                Return SQLServer.Execute(Result, WhichType, "SELECT * FROM [" & WhichType & "]")
            Case "P209StandardVehicles"
                mStandardVehicles = VehicleRows(StandardVehicles)
                Return mStandardVehicles
            Case "P7UserDefinedVehicleUIDs"
                Return SQLServer.Execute(Result, WhichType, "SELECT [VehicleId] AS [VehicleUID] FROM [Vehicles] WHERE [Custom] = 1")
            Case "P7UserDefinedVehicle"
                Return VehicleRows("[VehicleId] = @0", Options.Find(Function(O) O.UniqueID = "UniqueID").Name)
            Case "TrafficStandardPatterns"
                SQLServer.Execute(Result, "TrafficPatterns", "SELECT * FROM [TrafficPatterns] WHERE [UID_PTRNUniqueID] IN " & StandardPatterns)
                Return SQLServer.Execute(Result, "Traffic", "SELECT * FROM [Traffic] WHERE [UID_TRFCPTRNUniqueID] IN " & StandardPatterns)
            Case "TrafficPatternsFromRemoteDatabase"
                Dim Builder As New SqlConnectionStringBuilder(ConnectionString) With {.InitialCatalog = Options.Find(Function(O) O.UniqueID = "RemoteDatabaseUID").Name}
                For Each Table In {"PCProjects", "TrafficPatterns", "Traffic"}
                    Call New Database_SQL_Server(Builder.ConnectionString).Execute(Result, Table, "SELECT * FROM [" & Table & "]")
                Next
                Return Result
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' P7UserDefinedVehicle: the current rows of ds replace those stored for the vehicle WhichOne.
    ''' P209StandardVehicles (no ds): WhichOne's rows in the standard vehicles handed out go back to what
    ''' was read or last saved; with no WhichOne, those standard vehicles as they stand replace the stored ones.
    ''' </summary>
    Private Sub SetSpecialDataset(ByVal WhichOne As String, ByVal ds As DataSet, ByVal WhichType As String) Implements IGetSpecializedDatasets.SetSpecialDataset
        If WhichType = "P7UserDefinedVehicle" Then
            ReplaceVehicleRows(ds, "[VehicleId] = @0", WhichOne)
        ElseIf WhichType = "P209StandardVehicles" AndAlso mStandardVehicles IsNot Nothing Then
            If WhichOne <> "" Then
                RowsOfVehicle(mStandardVehicles, WhichOne).ForEach(Sub(Row) Row.RejectChanges())
            Else
                ReplaceVehicleRows(mStandardVehicles, StandardVehicles)
                mStandardVehicles.AcceptChanges()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A user-defined vehicle goes from the database at once; a standard one from the standard vehicles
    ''' handed out, and from the database when they are saved.
    ''' </summary>
    Private Sub DeleteSpecialDataset(ByVal WhichType As String, ByVal WhichOne As String) Implements IGetSpecializedDatasets.DeleteSpecialDataset
        If WhichType = "P7UserDefinedVehicle" Then
            ReplaceVehicleRows(New DataSet, "[VehicleId] = @0", WhichOne)
        ElseIf WhichType = "P209StandardVehicles" AndAlso mStandardVehicles IsNot Nothing Then
            RowsOfVehicle(mStandardVehicles, WhichOne).ForEach(Sub(Row) Row.Delete())
        End If
    End Sub
#End Region

End Class
End Namespace
