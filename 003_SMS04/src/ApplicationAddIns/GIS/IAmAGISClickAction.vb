' Add-in action invoked with the X and Y of a map click.
Namespace ApplicationAddIns.GIS

    Public Interface IAmAGISClickAction
        Inherits Actions.IAmAddInAction
        Sub click(ByVal X As Double, ByVal Y As Double)
    End Interface

End Namespace
