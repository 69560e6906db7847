' Sealed menu item that shows its text, tooltip and icon but does nothing when clicked; it
' forwards all its settings to AddInMenuItemBase and overrides only the click handler.
Namespace ApplicationAddIns
    Public NotInheritable Class AddInMenuItemWithNoAction
        Inherits Actions.AddInMenuItemBase


        Public Sub New(ByVal uniqueID As String, _
                       ByVal ItemText As String, _
                       Optional ByVal RequiresNetwork As Boolean = False, _
                       Optional ByVal RequiresNBS As Boolean = False, _
                       Optional ByVal RequiresFullVersion As Boolean = False, _
                       Optional ByVal RequiresGeoSpatialData As Boolean = False, _
                       Optional ByVal RequiresGeoSpatialSampleData As Boolean = False, _
                       Optional ByVal GUICompatibilityMode As Actions.IAmAddInAction.GUICompatibilityModes = Actions.IAmAddInAction.GUICompatibilityModes.WindowsOnly, _
                       Optional ByVal ToolTipText As String = "", _
                       Optional ByVal Icon As Bitmap = Nothing)


            ' Nothing is passed for the third base argument; the requirement flags all default to
            ' False and the mode to WindowsOnly.
            MyBase.New(uniqueID, ItemText, Nothing, _
                       RequiresNetwork, RequiresNBS, RequiresFullVersion, RequiresGeoSpatialData, RequiresGeoSpatialSampleData, _
                       GUICompatibilityMode, ToolTipText, Icon)

        End Sub

        ''' <summary>
        ''' An empty override means a click on this item has no effect.
        ''' </summary>
        Protected Overrides Sub OnRequestMenuItemClick()
            'Do nothing by design
        End Sub
    End Class
End Namespace
