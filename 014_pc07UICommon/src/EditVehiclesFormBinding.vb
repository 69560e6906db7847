' Top-level binding for the Edit Vehicles form. It creates the vehicle selection binding and the
' standard-vehicles group, then fills the vehicle list. When the user closes the form while edits
' are allowed but invalid, it asks for confirmation. The answer either cancels the close or sets
' RevertChanges.
Imports SMS04AddIn.UI

Friend Class EditVehiclesFormBinding
    Inherits BindingHelperForm(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

    ''' <summary>
    ''' Kept so the standard-vehicles group receives the same VehicleSelection instance.
    ''' </summary>
    Dim vehicles As VehicleSelection

    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController, ByVal Form As EditVehiclesForm)
        MyBase.New(Controller, Form, "Manage vehicles", "VehicleEditor", Form.cmdClose)

        vehicles = New VehicleSelection(Controller, Form, Me)
        Controller.AddBinding(vehicles)
        ' Registered after VehicleSelection because the group takes that instance.
        Controller.AddBinding(New EditStandardVehiclesGroup(Controller, Form, Me, vehicles))

        ' The list is filled only after every binding is registered, so the resulting notification
        ' reaches them all.
        Controller.GetBinding(Of VehicleSelection).RefreshVehiclesList()
    End Sub

    Protected Overrides Sub OnUnitSystemChanged(ByVal NewSystemIsEnglish As Boolean)
        MyBase.OnUnitSystemChanged(NewSystemIsEnglish)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' Only user-initiated closes are checked, and only when edits are allowed and validation
        ' fails.
        If e.CloseReason = CloseReason.UserClosing AndAlso controller.AllowChanges AndAlso Not controller.AllValid Then
            If MessageBox.Show("This vehicle has errors, and your changes will not be saved if you close the form. Close anyway?",
                               "Are you sure?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                e.Cancel = True
            Else
                ' Closing anyway flags the controller to discard the invalid changes.
                controller.RevertChanges = True
            End If
        End If
    End Sub
End Class
