' Describes the database schema through naming rules. Some classes supply a table name and primary
' key, either from the runtime type name or from explicit strings. A base class for foreign key
' constraints derives its column names from the two tables, and column bases map a column type to
' a type name string. PCASEMetaData builds, on first read, a registry of tables with explicit key
' names and a dictionary from table name to key field. The remaining classes only hold string
' constants for field, table and dataset names.
Namespace pc07.DD
    Public Class SchemaConstants
        'DEFAULT VALUES
        Public Const NameFieldLength = 50

    End Class
End Namespace

Namespace pc07.DD.pcSchema
    ''' <summary>
    ''' Both names come from the runtime type. A subclass named Seasons would give table "Seasons"
    ''' and key "UID_Seasons", so renaming such a class renames its table and key.
    ''' </summary>
    Friend Class TableNameAndPK
        Implements IHaveTableNameAndPK

        Public ReadOnly Property TableName As String Implements IHaveTableNameAndPK.TableName
            Get
                Return Me.GetType().Name
            End Get
        End Property
        Public ReadOnly Property PK As String Implements IHaveTableNameAndPK.PK
            Get
                Return "UID_" + Me.GetType().Name
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Returns the names exactly as given, so the key need not follow the "UID_" plus table name
    ''' pattern; for example, PCProjects uses UID_ProjectUniqueID.
    ''' </summary>
    Friend Class TableNameAndPKSpecial
        Implements IHaveTableNameAndPK

        Private ReadOnly mTableName As String
        Private ReadOnly mPrimaryKeyFieldName As String

        Friend Sub New(tableName As String, primaryKeyFieldName As String)
            mTableName = tableName
            mPrimaryKeyFieldName = primaryKeyFieldName
        End Sub

        Public ReadOnly Property TableName As String Implements IHaveTableNameAndPK.TableName
            Get
                Return mTableName
            End Get
        End Property
        Public ReadOnly Property PK As String Implements IHaveTableNameAndPK.PK
            Get
                Return mPrimaryKeyFieldName
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Links a source table to a foreign table. Subclasses decide only IsOwnerRelationship, which
    ''' by default also decides whether the link is required.
    ''' </summary>
    Friend MustInherit Class ForeignKeyConstraintBase
        Implements IForeignKeyConstraint
        Private sourceTable As IHaveTableNameAndPK
        Private foreignTable As IHaveTableNameAndPK
        Public MustOverride ReadOnly Property IsOwnerRelationship As Boolean Implements IForeignKeyConstraint.IsOwnerRelationship

        Protected Sub New(source As IHaveTableNameAndPK, foreign As IHaveTableNameAndPK)
            sourceTable = source
            foreignTable = foreign
        End Sub
        Public Overridable ReadOnly Property TableName As String Implements IForeignKeyConstraint.TableName
            Get
                Return sourceTable.TableName
            End Get
        End Property
        ''' <summary>
        ''' Built from the foreign table's name, not its key. A link to Evaluation gives the column
        ''' "FK_EvaluationUID", while ForeignColumnName is that table's PK, "UID_Evaluation" in the
        ''' PCASEMetaData entry.
        ''' </summary>
        Public Overridable ReadOnly Property ColumnName As String Implements IForeignKeyConstraint.ColumnName
            Get
                Return "FK_" + ForeignTableName + "UID"
            End Get
        End Property
        Public Overridable ReadOnly Property ForeignTableName As String Implements IForeignKeyConstraint.ForeignTableName
            Get
                Return foreignTable.TableName
            End Get
        End Property
        Public Overridable ReadOnly Property ForeignColumnName As String Implements IForeignKeyConstraint.ForeignColumnName
            Get
                Return foreignTable.PK
            End Get
        End Property
        ''' <summary>
        ''' Owner relationships are required and other links are not, unless a subclass overrides
        ''' this.
        ''' </summary>
        Public Overridable ReadOnly Property IsRequired As Boolean Implements IForeignKeyConstraint.IsRequired
            Get
                Return IsOwnerRelationship
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Both enumerators read the Columns property afresh on each call, so each subclass decides
    ''' whether the sequence is rebuilt every time it is enumerated.
    ''' </summary>
    Public MustInherit Class TableColumnsBase
        Implements IHaveTableColumns
        Protected MustOverride ReadOnly Property Columns As IEnumerable(Of ITableColumn)

        Public Function GetEnumerator() As IEnumerator(Of ITableColumn) Implements IHaveTableColumns.GetEnumerator
            Return Columns.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Columns.GetEnumerator()
        End Function
    End Class

    Friend MustInherit Class TableColumnBase
        Implements ITableColumn
        ''' <summary>
        ''' As in TableNameAndPK, the name comes from the runtime type, so a subclass's class name
        ''' is its column name unless this is overridden.
        ''' </summary>
        Public Overridable ReadOnly Property ColumnName As String Implements ITableColumn.ColumnName
            Get
                Return Me.GetType().Name
            End Get
        End Property
        Public MustOverride ReadOnly Property ColumnType As ITableColumn.SupportedColumnTypes Implements ITableColumn.ColumnType
        ''' <summary>
        ''' Maps each supported type to a name string, with TypeUID mapping to "UIDString". A value
        ''' outside the listed cases throws ArgumentOutOfRangeException naming ColumnType.
        ''' </summary>
        Public ReadOnly Property ColumnTypeName As String Implements ITableColumn.ColumnTypeName
            Get
                Select Case Me.ColumnType
                    Case ITableColumn.SupportedColumnTypes.TypeString : Return "Text"
                    Case ITableColumn.SupportedColumnTypes.TypeMemo : Return "Memo"
                    Case ITableColumn.SupportedColumnTypes.TypeInteger : Return "Integer"
                    Case ITableColumn.SupportedColumnTypes.TypeDouble : Return "Double"
                    Case ITableColumn.SupportedColumnTypes.TypeCurrency : Return "Currency"
                    Case ITableColumn.SupportedColumnTypes.TypeDateTime : Return "DateTime"
                    Case ITableColumn.SupportedColumnTypes.TypeBoolean : Return "Boolean"
                    Case ITableColumn.SupportedColumnTypes.TypeUID : Return "UIDString"
                    Case Else
                        Throw New ArgumentOutOfRangeException("ColumnType")
                End Select
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Several values differ from their constant names; for example, StandardVehicles holds
    ''' "P209StandardVehicles". Stored data therefore carries the value, not the constant name.
    ''' </summary>
    Public Class SpecialDatasetNames
        Public Const TrafficStandardPatterns = "TrafficStandardPatterns"
        Public Const TrafficPatternsFromRemoteDatabase = "TrafficPatternsFromRemoteDatabase"
        Public Const RemoteDatabaseUID = "RemoteDatabaseUID"
        Public Const DrainageData = "DrainageData"
        Public Const WeatherData = "WeatherData"
        Public Const StandardVehicles = "P209StandardVehicles"
        Public Const UserDefinedVehicle = "P7UserDefinedVehicle"
        Public Const UserDefinedVehicleUIDs = "P7UserDefinedVehicleUIDs"
        Public Const VehicleEditorPermissions = "P7VehicleEditorPermissions"
    End Class

    Public NotInheritable Class LoadAndWander
        Public Const LoadTransfer = "LoadTransfer"
        Public Const WanderWidth = "WanderWidth"

        ''' <summary>
        ''' The private constructor means the class cannot be instantiated, leaving only its
        ''' constants usable.
        ''' </summary>
        Private Sub New()
        End Sub
    End Class

    Public Class ESAL
        Public Const AASHTO_ESALs = "AASHTO_ESALs"
        Public Const PCASE_ESALs = "PCASE_ESALs"
    End Class

    Public Class PCASEMetaData
        ''' <summary>
        ''' Stays Nothing until PCASETables is first read; after that, the same list is returned
        ''' each time.
        ''' </summary>
        Private Shared mPCASETables As List(Of IHaveTableNameAndPK) = Nothing
        ''' <summary>
        ''' Returns the shared list itself. Entries a caller adds also reach
        ''' PCASETableNameToUIDFieldName if that dictionary has not yet been built.
        ''' </summary>
        Public Shared ReadOnly Property PCASETables As List(Of IHaveTableNameAndPK)
            Get
                If mPCASETables Is Nothing Then
                    mPCASETables = New List(Of IHaveTableNameAndPK)
                    With mPCASETables
                        .Add(New TableNameAndPKSpecial("PCProjects", "UID_ProjectUniqueID"))
                        .Add(New TableNameAndPKSpecial("FeatureDataRecords", "UID_FDRUniqueID"))

                        .Add(New TableNameAndPKSpecial("Evaluation", "UID_Evaluation"))

                        .Add(New TableNameAndPKSpecial("Evaluation_LayerSet", "UID_LayerSet"))
                        .Add(New TableNameAndPKSpecial("Evaluation_Layer", "UID_Layer"))
                        .Add(New TableNameAndPKSpecial("Evaluation_Results", "UID_EvaluationResults"))
                        .Add(New TableNameAndPKSpecial("SeasonalValues", "UID_SEASNVUniqueID"))
                        .Add(New TableNameAndPKSpecial("LEEP_NDT", "UID_LEEPNDT"))
                        .Add(New TableNameAndPKSpecial("DailyHighLowTemp", "UID_DailyHighLowTemp"))
                        .Add(New TableNameAndPKSpecial("LEEP_BackCalculationLayer", "UID_LEEPBackCalculationLayer"))
                        .Add(New TableNameAndPKSpecial("LEEP_BackCalculationRMSE", "UID_LEEPBackCalculationRMSE"))
                        .Add(New TableNameAndPKSpecial("LEEP_BackCalculationDefl", "UID_LEEPBackCalculationDefl"))

                        .Add(New TableNameAndPKSpecial("DCPTest", "UID_DCPTestID"))
                        .Add(New TableNameAndPKSpecial("DCPReadings", "UID_DCPReadingID"))
                        .Add(New TableNameAndPKSpecial("DCPTestToLayerModelMapping", "UID_DCPTst2LayerModel"))

                        .Add(New TableNameAndPKSpecial("NDTStation", "UID_StationID"))
                        .Add(New TableNameAndPKSpecial("NDTSensor", "UID_SensorID"))
                        .Add(New TableNameAndPKSpecial("NDTDrop", "UID_DropID"))
                        .Add(New TableNameAndPKSpecial("NDTDropDeflection", "UID_DeflectionID"))
                        .Add(New TableNameAndPKSpecial("NDTTestStation", "UID_TestStationID"))

                        .Add(New TableNameAndPKSpecial("SeasonSets", "UID_SEASNSETUniqueID"))
                        .Add(New TableNameAndPKSpecial("Seasons", "UID_SEASNUniqueID"))
                        .Add(New TableNameAndPKSpecial("TrafficPatterns", "UID_PTRNUniqueID"))
                        .Add(New TableNameAndPKSpecial("Traffic", "UID_TRFCUniqueID"))

                    End With
                End If
                Return mPCASETables
            End Get
        End Property

        Private Shared mPCASETableNameToUIDFieldName As Dictionary(Of String, String) = Nothing
        ''' <summary>
        ''' Built from PCASETables on first read; for example, "Traffic" maps to "UID_TRFCUniqueID".
        ''' Dictionary.Add throws ArgumentException on a repeated key, so every table name in that
        ''' list must be distinct. Reading a table that is not in the list through the indexer
        ''' throws KeyNotFoundException.
        ''' </summary>
        Public Shared ReadOnly Property PCASETableNameToUIDFieldName As Dictionary(Of String, String)
            Get
                If (mPCASETableNameToUIDFieldName Is Nothing) Then
                    mPCASETableNameToUIDFieldName = New Dictionary(Of String, String)
                    For Each table In PCASETables
                        mPCASETableNameToUIDFieldName.Add(table.TableName, table.PK)
                    Next
                End If
                Return mPCASETableNameToUIDFieldName
            End Get
        End Property
    End Class

    ''' <summary>
    ''' UniqueIDField equals the key registered for the Evaluation table in PCASEMetaData,
    ''' "UID_Evaluation", so the two must change together.
    ''' </summary>
    Public Class Evaluation
        Public Const ClassUniqueID = "Evaluation"
        Public Const ClassName = "Evaluation"
        Public Const TableName = "Evaluation"
        Public Const UniqueIDField = "UID_Evaluation"
        Public Const NameFieldName = ""
        Public Const OwnerField = "UID_EvaluationProject"
        Public Const UID_EvaluationFDR = "UID_EvaluationFDR"

        Public Const CommentsPropertyName = "Comments"

        Public Const XMLtabularData = "XMLtabularData"

        Public Const UID_Final = "UID_Final"
        ''' <summary>
        ''' This value contains a space, unlike the other field names in this class.
        ''' </summary>
        Public Const EvaluationDate = "Evaluation Date"
        Public Const SYS_EvaluationType = "SYS_EvaluationType"

    End Class

    Public Class IHaveSCICrCb
        Public Const Cb = "Cb"
        Public Const Cr = "Cr"
        ''' <summary>
        ''' The value "SCIEvaluation" differs from the constant's name, so stored data uses
        ''' "SCIEvaluation".
        ''' </summary>
        Public Const EvaluationFailureSCI = "SCIEvaluation"
        Public Const SCIOverlay = "SCIOverlay"


    End Class

    Public Class IHaveAnalysisLoadFrequency
        Public Const AnalysisLoadFrequency = "AnalysisLoadFrequency"
    End Class

    Public Class IHaveEvidenceOffrost
        Public Const EvidenceOfFrostDamage = "EvidenceOfFrostDamage"
    End Class
End Namespace
