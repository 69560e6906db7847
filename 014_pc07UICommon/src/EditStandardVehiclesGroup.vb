' Binding for the panel holding the edit-standard-vehicles check box. The panel is visible only
' when the user may edit standard vehicles. Its constructor registers the check box binding and
' passes it the shared VehicleSelection.
Imports SMS04.ApplicationAddIns
Imports ApplicationAddIns = SMS04.ApplicationAddIns
Imports SMS04AddIn.UI

Friend Class EditStandardVehiclesGroup
    Inherits FlowLayoutPanelHelper(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

    Friend Sub New(ByVal controller As EditVehicles.EditVehiclesController, ByVal form As EditVehiclesForm, ByVal parent As BindingBase, ByVal vehicleListHelper As VehicleSelection)
        MyBase.New(controller, form.flpEditStandard, "", "Edit Vehicles", True, parent)

        ' The check box gets the vehicle list helper so toggling the mode can refresh the vehicle
        ' list.
        controller.AddBinding(New EditStandardVehicles(controller, form, parent, vehicleListHelper))
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()
        ctl.Visible = controller.UserCanEditStandardVehicles
    End Sub

End Class
