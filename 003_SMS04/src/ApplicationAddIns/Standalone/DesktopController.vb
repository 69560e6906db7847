' Shared holder for the standalone desktop's preferences and data manager. Start must run first to
' build both. After that, the read-only properties hand out those shared instances, and calling
' Start again replaces both.
Imports SMS04.ApplicationAddIns.Standalone.DataManagement

Namespace ApplicationAddIns.Standalone

    Public NotInheritable Class DesktopController

        '****************************************
        '**0. Declarations
        '****************************************
        Private Shared mDataManager As IManageUpdatableAddInDataForStandaloneAddIns = Nothing
        Private Shared mPreferences As IManageStandaloneAddInUserPreferences = Nothing

        ''' <summary>
        ''' The private constructor leaves only the shared members usable.
        ''' </summary>
        Private Sub New() 'do not allow class to be instantiated
        End Sub

        '********************************************************************************************
        '*'7. Start procedure to fire up anything these application-wide classes require,
        '           for example the data manager.
        '********************************************************************************************
        Public Shared Sub Start(ByVal DesktopUID As String, ByVal Log As ILogErrors)
            ' Preferences are keyed by the desktop ID given to Start.
            mPreferences = New ModulePreferences(DesktopUID)
            ' Only the log is supplied; both other arguments are passed as Nothing.
            mDataManager = New StandaloneAddInDataManagerDatabase(Log, Nothing, Nothing)

        End Sub


        ''' <summary>
        ''' Returns Nothing until Start has run; DataManager behaves the same way.
        ''' </summary>
        Public Shared ReadOnly Property Preferences() As IManageStandaloneAddInUserPreferences
            Get
                Return mPreferences
            End Get
        End Property


        Public Shared ReadOnly Property DataManager() As IManageUpdatableAddInDataForStandaloneAddIns
            Get
                Return mDataManager
            End Get
        End Property

    End Class
End Namespace
