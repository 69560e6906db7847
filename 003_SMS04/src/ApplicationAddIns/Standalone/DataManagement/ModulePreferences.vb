' Stores standalone add-in user preferences as strings under fixed key names, through the
' inherited Preference indexer, and exposes them only via IManageStandaloneAddInUserPreferences.
' Each interface property is a thin get/set over one key. dbTypeName and dbType both read and
' write the same "DatabaseType" key, one as raw text and one as the enum's number, so setting
' either changes what the other returns.
Imports SMS04.ApplicationAddIns.DataManagement

Namespace ApplicationAddIns.Standalone.DataManagement
    Public Class ModulePreferences
        Inherits AddInPreferences
        Implements IManageStandaloneAddInUserPreferences

        ''' <summary>
        ''' These are the key names in the preference store; renaming one makes values saved under
        ''' the old name unreachable through these properties.
        ''' </summary>
        Private Const LastOpenDatabase As String = "LastOpenDatabase"
        Private Const dbType As String = "DatabaseType"
        Private Const dbConnectString As String = "ConnectString"
        Private Const StandalonePath As String = "StandalonePath"
        Private Const P71UserDataPath As String = "P71UserDataPath"
        Private Const UserVisibleName As String = "UserVisibleName"
        Private Const smsAddInDirectory As String = "smsAddInDirectory"

        Sub New(ByVal AddInUID As String)
            ' Passes the add-in ID, a fixed name string and False to AddInPreferences, which
            ' decides how they are used.
            MyBase.New(AddInUID, "DALNEZA_Corp", False)
        End Sub

        ''' <summary>
        ''' These are explicit private implementations, so callers reach them only through the
        ''' interface, for example DesktopController.Preferences.
        ''' </summary>
        Private Property IManageStandaloneAddInUserPreferences_LastOpenDatabase As String Implements IManageStandaloneAddInUserPreferences.LastOpenDatabase
            Get
                Return Preference(ModulePreferences.LastOpenDatabase)
            End Get

            Set(ByVal Value As String)
                Preference(ModulePreferences.LastOpenDatabase) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the raw text of the DatabaseType key. After dbType is set to a member with value
        ''' 2, this returns "2". A name written here reads back through dbType as 0 unless it starts
        ''' with digits.
        ''' </summary>
        Private Property dbTypeName As String Implements IManageStandaloneAddInUserPreferences.dbTypeName
            Get
                Return Preference(ModulePreferences.dbType)
            End Get

            Set(ByVal Value As String)
                Preference(ModulePreferences.dbType) = Value
            End Set
        End Property

        ''' <summary>
        ''' Kept as the enum's number under the same "DatabaseType" key; an unset key reads as JET.
        ''' </summary>
        Private Property IManageStandaloneAddInUserPreferences_dbType As IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType Implements IManageStandaloneAddInUserPreferences.dbType
            Get
                ' Val takes the leading digits and gives 0 for non-numeric text, so "2" gives 2
                ' and "3abc" gives 3; CType does not check that the number is a defined member.
                Return CType(Val(Preference(ModulePreferences.dbType)), IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType)
            End Get

            Set(ByVal Value As IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType)
                ' Saved as the decimal integer, so a member with value 1 becomes "1", which the
                ' getter's Val turns back into 1.
                Preference(ModulePreferences.dbType) = CInt(Value).ToString
            End Set
        End Property

        Private Property IManageStandaloneAddInUserPreferences_dbConnectString As String Implements IManageStandaloneAddInUserPreferences.dbConnectString
            Get
                Return Preference(ModulePreferences.dbConnectString)
            End Get

            Set(ByVal Value As String)
                Preference(ModulePreferences.dbConnectString) = Value
            End Set
        End Property

        Private Property IManageStandaloneAddInUserPreferences_StandalonePath As String Implements IManageStandaloneAddInUserPreferences.StandalonePath
            Get
                Return Preference(ModulePreferences.StandalonePath)
            End Get

            Set(ByVal Value As String)
                Preference(ModulePreferences.StandalonePath) = Value
            End Set
        End Property

        Private Property IManageStandaloneAddInUserPreferences_P71UserDataPath As String Implements IManageStandaloneAddInUserPreferences.P71UserDataPath
            Get
                Return Preference(ModulePreferences.P71UserDataPath)
            End Get

            Set(ByVal Value As String)
                Preference(ModulePreferences.P71UserDataPath) = Value
            End Set
        End Property

        Private Property IManageStandaloneAddInUserPreferences_UserVisibleName As String Implements IManageStandaloneAddInUserPreferences.UserVisibleName
            Get
                Return Preference(ModulePreferences.UserVisibleName)
            End Get

            Set(ByVal Value As String)
                Preference(ModulePreferences.UserVisibleName) = Value
            End Set
        End Property

        Private Property IManageStandaloneAddInUserPreferences_smsAddInDirectory As String Implements IManageStandaloneAddInUserPreferences.smsAddInDirectory
            Get
                Return Preference(ModulePreferences.smsAddInDirectory)
            End Get

            Set(ByVal Value As String)
                Preference(ModulePreferences.smsAddInDirectory) = Value
            End Set
        End Property
    End Class
End Namespace
