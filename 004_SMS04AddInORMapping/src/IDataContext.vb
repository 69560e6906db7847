''' <summary>
''' Extends the add-in controller contract with the data context that the add-in's views share. Each
''' change event is paired with a RaiseEvent method that takes the same arguments, so a change can
''' be announced through the context itself. The context also opens PAVER data from SQL text, maps
''' section unique IDs to PIDs and selects sections. It exposes the contingency and error-blink
''' modes, whose preference keys are nested in Preferences.
''' </summary>
Public Interface IDataContext
    Inherits SMS04.DW.User.IAmAnAddInController

    Sub RaiseEventOnUserFocusChanged(classUniqueID As String, itemUniqueID As String, userText As String)

    Event LocationDataChanged(Locations As Dictionary(Of String, String))
    Sub RaiseEventLocationDataChanged(Locations As Dictionary(Of String, String))

    ''' <summary>
    ''' Two flags travel with each change: whether the list must be reloaded, and whether projects
    ''' were modified.
    ''' </summary>
    Event ProjectsListChanged(reloadList As Boolean, projectsModified As Boolean)
    Sub RaiseEventProjectsListChanged(reloadList As Boolean, projectsModified As Boolean)

    Event LayerModelListChanged(projectUID As String, evaluationUID As String)
    Sub RaiseEventLayerModelListChanged(projectUID As String, evaluationUID As String)

    Event ProjectFrostStationChanged(projectUniqueID As String)
    Sub RaiseEventProjectFrostStationChanged(projectUniqueID As String)

    Event ProjectThawMonthsChanged(projectUniqueID As String)
    Sub RaiseEventProjectThawMonthsChanged(projectUniqueID As String)

    Event ProjectIncludeFrostChanged(projectUniqueID As String)
    Sub RaiseEventProjectIncludeFrostChanged(projectUniqueID As String)

    Event TrafficPatternsListChanged(projectUniqueID As String)
    Sub RaiseEventTrafficPatternsListChanged(projectUniqueID As String)

    ''' <summary>
    ''' changedTrafficPatternUIDs lists the patterns within the project whose details changed;
    ''' because it is a HashSet, each UID appears in it at most once.
    ''' </summary>
    Event TrafficPatternDetailsChanged(projectUniqueID As String, changedTrafficPatternUIDs As HashSet(Of String))
    Sub RaiseEventTrafficPatternDetailsChanged(projectUniqueID As String, changedTrafficPatternUIDs As HashSet(Of String))

    Function OpenPAVERDataset(SQL As String) As DataSet

    ReadOnly Property SelectedSectionPID() As String
    Function PID(SectionUniqueID As String) As String
    Sub SelectSection(SectionUniqueID As String)

    Property ContingencyMode() As ContingencyModes
    Property ErrorBlinkMode() As ErrorBlinkModes

    ReadOnly Property DatabaseName() As String
    ''' <summary>
    ''' The inventory datasets that can be opened besides the current one.
    ''' </summary>
    ReadOnly Property AvailableDatasetsWithoutCurrentDatabase() As ListItemMembers
    ReadOnly Property UnitsText() As IManageUIUnitText
    ReadOnly Property SMS() As IHaveSharedTools
    ReadOnly Property Vehicles() As IManageVehicles
    ReadOnly Property Inventory() As SMS04.DW.User.ILightWeightPavementInventory

    ''' <summary>
    ''' Preferences.UIDs holds the string keys for the two modes, and each key is spelled the same
    ''' as its property.
    ''' </summary>
    Class Preferences
        Class UIDs
            Public Const ContingencyMode As String = "ContingencyMode"
            Public Const ErrorBlinkMode As String = "ErrorBlinkMode"
        End Class
    End Class

    ''' <summary>
    ''' The members carry explicit values 0 to 2, so a stored number keeps mapping to the same mode.
    ''' </summary>
    Enum ContingencyModes
        NoInventory = 0
        ConditionalInventory = 1
        AlwaysInventory = 2
    End Enum

    Enum ErrorBlinkModes
        NoBlink = 0
        Blink = 1
    End Enum

End Interface
