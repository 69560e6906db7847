' Abstract PAVER add-in base whose subclasses supply only a unique ID, a menu name and a menu
' flag; this constructor fixes every other base argument.
Namespace ApplicationAddIns
    '''<summary>Base class with defaults populated for PAVER addins.</summary>
    Public MustInherit Class AddInBaseClassForPAVER
        Inherits AddInBase

        Public Sub New(ByVal AddInUniqueID As String, _
                       ByVal MenuItemName As String, _
                       Optional ByVal AddToMenu As Boolean = True)

            ' AddToMenu defaults to True, so a subclass appears in the menu unless it passes
            ' False.
            MyBase.New(AddInBase.RespondToTheseApplications.PAVER, _
                        AddInUniqueID, MenuItemName, AddToMenu, Nothing, "", _
                        False, False, False, False, False, Actions.IAmAddInAction.GUICompatibilityModes.WindowsOnly, _
                        False, Nothing, "P7x AddIn Preferences", "", Nothing)

        End Sub

    End Class
End Namespace
