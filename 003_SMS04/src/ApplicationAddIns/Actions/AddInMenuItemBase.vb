' Adds click handling to add-in actions. The host calls RequestMenuItemClick through
' IAmAnAddInMenuItem, which runs the derived class's OnRequestMenuItemClick. Any exception is
' logged through the owning add-in and does not reach the host. AddInMenuWithSubMenu is a sealed
' menu item that passes no owner and has an empty click handler.
Imports AppFramework30
Imports AppFramework30.Forms
Imports System.Drawing

Namespace ApplicationAddIns.Actions
Public MustInherit Class AddInMenuItemBase
    Inherits AddInClickITemBase
    Implements IAmAnAddInMenuItem

#Region "New"

    ''' <summary>
    ''' All requirement flags default to False and the mode defaults to WindowsOnly, so a plain menu
    ''' item needs only an ID, its text and its owner.
    ''' </summary>
    Public Sub New(ByVal UniqueID As String, _
                   ByVal MenuItemText As String, _
                   ByVal AddIn As IAmAnAddin, _
        Optional ByVal RequiresNetwork As Boolean = False, _
        Optional ByVal RequiresNBS As Boolean = False, _
        Optional ByVal RequiresFullVersion As Boolean = False, _
        Optional ByVal RequiresGeoSpatialData As Boolean = False, _
        Optional ByVal RequiresGeoSpatialSampleData As Boolean = False, _
        Optional ByVal GUICompatibilityMode As IAmAddInAction.GUICompatibilityModes = IAmAddInAction.GUICompatibilityModes.WindowsOnly, _
        Optional ByVal ToolTipText As String = "", _
        Optional ByVal Icon As System.Drawing.Bitmap = Nothing)

        MyBase.New(UniqueID, MenuItemText, AddIn, RequiresNetwork, RequiresNBS, RequiresFullVersion, RequiresGeoSpatialData, RequiresGeoSpatialSampleData, _
                   GUICompatibilityMode, ToolTipText, Icon)

    End Sub
#End Region



#Region "IAmAnAddInMenuItem Interface Implementation"

    Protected MustOverride Overloads Sub OnRequestMenuItemClick()

    Private Sub RequestMenuItemClick() Implements IAmAnAddInMenuItem.RequestMenuItemClick
        ' Exceptions from the derived handler are logged with the menu text appended; for example,
        ' text "Export" is logged as "RequestMenuItemClick: Export". MenuItemText is overridable,
        ' so an override's text is what appears in the log.
        Try
            OnRequestMenuItemClick()
        Catch ex As Exception
            mAddIn.LogError("RequestMenuItemClick: " & MenuItemText, ex)
        End Try
    End Sub

#End Region

End Class

Public NotInheritable Class AddInMenuWithSubMenu
    Inherits AddInMenuItemBase

    Public Sub New(ByVal UniqueID As String, _
                   ByVal MenuItemText As String, _
        Optional ByVal RequiresNetwork As Boolean = False, _
        Optional ByVal RequiresNBS As Boolean = False, _
        Optional ByVal RequiresFullVersion As Boolean = False, _
        Optional ByVal RequiresGeoSpatialData As Boolean = False, _
        Optional ByVal RequiresGeoSpatialSampleData As Boolean = False, _
        Optional ByVal GUICompatibilityMode As IAmAddInAction.GUICompatibilityModes = IAmAddInAction.GUICompatibilityModes.WindowsOnly, _
        Optional ByVal ToolTipText As String = "", _
        Optional ByVal Icon As System.Drawing.Bitmap = Nothing)

        ' Passes Nothing as the owner, so the base constructor sets mAddIn to this object only if
        ' it is itself an IAmAnAddin.
        MyBase.New(UniqueID, MenuItemText, Nothing, RequiresNetwork, RequiresNBS, RequiresFullVersion, RequiresGeoSpatialData, RequiresGeoSpatialSampleData, _
                   GUICompatibilityMode, ToolTipText, Icon)

    End Sub

    ''' <summary>
    ''' Empty, so clicking this item runs no action and nothing here can throw to be logged.
    ''' </summary>
    Protected Overrides Sub OnRequestMenuItemClick()
    End Sub

End Class

End Namespace
