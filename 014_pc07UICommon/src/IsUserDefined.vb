' Check box showing whether the selected vehicle is custom. It is enabled, and its value is
' written back, only when the user both may and wants to edit standard vehicles.
Imports SMS04AddIn.UI

Friend Class IsUserDefined
    Inherits VehicleCheckBoxBase

    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController,
                   frm As EditVehiclesForm, parent As BindingBase)

        MyBase.New(Controller, frm.chkUserDefined, "", parent)
    End Sub

    Protected Overrides Property BooleanValue() As Boolean
        Get
            ' With no selected vehicle the box reads as unchecked.
            Return controller.SelectedVehicle IsNot Nothing AndAlso controller.SelectedVehicle.IsCustom
        End Get
        Set(value As Boolean)
            ' Same condition as the enable rule, so a set outside that mode is ignored.
            If controller.UserCanEditStandardVehicles AndAlso controller.UserWantsToEditStandardVehicles Then
                controller.SelectedVehicle.IsCustom = value
            End If
        End Set
    End Property

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()

        ' Replaces the base AllowChanges rule with the standard-vehicle editing condition.
        ctl.Enabled = controller.UserCanEditStandardVehicles AndAlso controller.UserWantsToEditStandardVehicles
    End Sub

End Class
