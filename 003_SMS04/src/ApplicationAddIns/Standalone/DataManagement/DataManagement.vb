' Settings and data access for standalone add-ins. The preferences record the last database, its
' connection string and a dbType taken from the DatabaseType enum nested in the data interface.
' That data interface opens or creates a JET or SQL Server database, raises session changes and
' manages selections.
Namespace ApplicationAddIns.Standalone.DataManagement

    Public Interface IManageStandaloneAddInUserPreferences
        Inherits ApplicationAddIns.DataManagement.IManageAddInUserPreferences
        Property LastOpenDatabase() As String
        Property dbTypeName() As String
        Property dbConnectString() As String
        Property StandalonePath() As String
        Property P71UserDataPath() As String
        Property UserVisibleName() As String
        Property smsAddInDirectory() As String
        Property dbType() As IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType
    End Interface

    Public Interface IManageUpdatableAddInDataForStandaloneAddIns
        Inherits ApplicationAddIns.DataManagement.IManageUpdatableAddInData
        Inherits IHostSessionChanges
        Inherits ApplicationAddIns.IManageSelections

        ReadOnly Property ConnectionString() As String
        Function NewExternalPersistence(ByVal UID_AddIn As String) As StandalonePersistence
        Sub OpenDatabase(ByVal dbType As DatabaseType, ByVal Filename As String, ByVal ConnectString As String, ByVal IsSharedSystemTables As Boolean)
        ''' <summary>
        ''' Filename and ConnectString are ByRef, so the caller receives the file and connection
        ''' string of the new database, ready to pass to OpenDatabase.
        ''' </summary>
        Sub CreateDatabase(ByVal dbType As DatabaseType, ByVal NewDBName As String, ByRef Filename As String, ByRef ConnectString As String)
        Enum DatabaseType
            JET
            SQL_Server
        End Enum
    End Interface

End Namespace
