' Groups child add-ins under one host add-in and passes the host's events on to them. A derived
' class registers children through AddComponentAddIn, and they are kept in a private list. The
' overridden file-opened, unit-system and focus handlers each loop over that list in registration
' order and call the matching method on every child. Through ICompositeAddIn, children can reach
' the host, the data portal and an English-units flag, all read from the base add-in state.
Namespace ApplicationAddIns
''' <summary>
''' adds functionality for teh addin to manage sub addins
''' </summary>
Public MustInherit Class AddInCompositeBase
    Inherits AddInBase
    Implements ICompositeAddIn
    ''' <summary>
    ''' Events reach children in the order they were added. Nothing stops duplicates, so an add-in
    ''' registered twice gets every event twice.
    ''' </summary>
    Private mComponentAddIns As New List(Of IAmAnAddInExtension)

    ''' <summary>
    ''' create a new compositr addin framework 
    ''' </summary>
    Protected Sub New(ByVal RespondToTheseApplications As AddInBase.RespondToTheseApplications, ByVal AddInUniqueID As String, ByVal MenuItemName As String, Optional ByVal AddToMenu As Boolean = True, Optional ByVal OptionValues As IDictionary(Of String, String) = Nothing, Optional ByVal OtherApplicationUID As String = "", Optional ByVal RequiresNetwork As Boolean = False, Optional ByVal RequiresNBS As Boolean = False, Optional ByVal RequiresFullVersion As Boolean = False, Optional ByVal RequiresGeoSpatialData As Boolean = False, Optional ByVal RequiresGeoSpatialSampleData As Boolean = False, Optional GUICompatibilityMode As Actions.IAmAddInAction.GUICompatibilityModes = Actions.IAmAddInAction.GUICompatibilityModes.WindowsOnly, Optional AutomaticallySelectMe As Boolean = False, Optional PreferenceManager As DataManagement.IManageAddInUserPreferences = Nothing, Optional AddInPreferencesSubDirectory As String = "P7x AddIn Preferences", Optional ToolTipText As String = "", Optional Icon As System.Drawing.Bitmap = Nothing)
        MyBase.New(RespondToTheseApplications, AddInUniqueID, MenuItemName, AddToMenu, OptionValues, OtherApplicationUID, RequiresNetwork, RequiresNBS, RequiresFullVersion, RequiresGeoSpatialData, RequiresGeoSpatialSampleData, GUICompatibilityMode, AutomaticallySelectMe, PreferenceManager, AddInPreferencesSubDirectory, ToolTipText, Icon)
    End Sub

    ''' <summary>
    ''' adds an addin to the composite
    ''' </summary>
    Protected Sub AddComponentAddIn(ByVal ComponentAddIn As IAmAnAddInExtension)
        ' There is no null check. A Nothing entry is stored and throws a NullReferenceException
        ' the next time any event is forwarded.
        mComponentAddIns.Add(ComponentAddIn)
    End Sub

#Region "Event Handing"
    Protected Overrides Sub OnFileOpened()
        ' Forwarding is sequential. If one child throws, the children after it in the list do not
        ' get the event.
        For Each MyAddIn In mComponentAddIns
            MyAddIn.OnFileOpened()
        Next
    End Sub

    Protected Overrides Sub OnUnitSystemChange(ByVal NewSystemName As String)
        For Each MyAddIn In mComponentAddIns
            MyAddIn.OnUnitSystemChange(NewSystemName)
        Next
    End Sub

    Protected Overrides Sub OnUserFocusChanged(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal UserText As String)
        For Each MyAddIn In mComponentAddIns
            MyAddIn.OnUserFocusChanged(ClassUniqueID, ItemUniqueID, UserText)
        Next
    End Sub

#End Region


    ''' <summary>
    ''' These members are private and exist only to satisfy ICompositeAddIn. Children see the host,
    ''' data portal and units flag only through the interface.
    ''' </summary>
    Private ReadOnly Property Host1() As IHostDesktopAddIns Implements ICompositeAddIn.Host
        Get
            Return Me.Host
        End Get
    End Property

    Private ReadOnly Property DataPortal1() As IHaveSMSData Implements ICompositeAddIn.DataPortal
        Get
            Return DataPortal
        End Get
    End Property

    Private ReadOnly Property IsEnglishUnits() As Boolean Implements ICompositeAddIn.IsEnglishUnits
        Get
            ' True only for a unit system named exactly "English". Any other name gives False.
            Return Me.CurrentUnitSystem = "English"
        End Get
    End Property


End Class
End Namespace
