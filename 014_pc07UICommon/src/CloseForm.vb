' Binding for the Edit Vehicles Close button. On each enable check it disables Close and shows the
' controller's errors while edits are allowed but invalid. It then pushes the resulting enabled
' state into VehicleSelection as the vehicle-validity flag.
Imports SMS04AddIn.UI

Friend Class CloseForm
    Inherits BindingHelperBase(Of EditVehicles.EditVehiclesController, System.Windows.Forms.Button, EditVehiclesForm)

    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController, ByVal frm As EditVehiclesForm, ByVal parent As BindingBase)
        MyBase.New(Controller, frm.cmdClose, "", "Edit Vehicles", True, parent)
        ' The click is not handled here; closing is left to the form binding, which also receives
        ' cmdClose.
        RespondToClick = False
    End Sub

    Public Overrides ReadOnly Property IsValid As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()

        ' In read-only mode Close stays enabled whatever the validity.
        If Not controller.AllowChanges Then
            ctl.Enabled = True
        ElseIf Not controller.AllValid Then
            ctl.Enabled = False
            ErrorTextSet(controller.ErrorMessages(Me))
        Else
            ctl.Enabled = True
        End If

        ' ctl.Enabled doubles as the validity flag; the Nothing check covers the case where no
        ' VehicleSelection is registered.
        Dim vehicleSel = controller.GetBinding(Of VehicleSelection)()
        If vehicleSel IsNot Nothing Then vehicleSel.SetVehicleValid(ctl.Enabled)

    End Sub

    Protected Overrides Sub ClearUIData()
        'does nothing by design
    End Sub

End Class
