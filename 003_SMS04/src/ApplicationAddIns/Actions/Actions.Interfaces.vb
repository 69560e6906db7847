' Contracts for add-in actions: each action reports the capabilities it requires and its owning
' add-in, and a menu-item action adds a click request.
Imports SMS04.DW.User
Namespace ApplicationAddIns.Actions
    Public Interface IAmAddInAction
        Inherits ApplicationAddIns.IHaveIdentity
        Enum GUICompatibilityModes
            WindowsOnly
            WebOnly
            WebAndWindows
        End Enum
        ReadOnly Property RequiresNetwork() As Boolean
        ReadOnly Property RequiresNBS() As Boolean
        ReadOnly Property RequiresFullVersion() As Boolean
        ReadOnly Property RequiresGeoSpatialData() As Boolean
        ReadOnly Property RequiresGeoSpatialSampleData() As Boolean
        ''' <summary>
        ''' Typed Object and write-only, so any GUI toolkit's menu control can be handed to the
        ''' action.
        ''' </summary>
        WriteOnly Property GUIMenuItem() As Object
        ReadOnly Property AddIn() As IAmAnAddin
    End Interface

    Public Interface IAmAnAddInMenuItem
        Inherits IAmAddInAction
        Sub RequestMenuItemClick()
    End Interface

End Namespace
