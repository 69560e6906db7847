' Binds the aircraft and ground radio buttons to the selected vehicle's IsAircraft flag, and
' creates the two thickness combo bindings as its children. A change notification copies the flag
' onto the buttons. A button becoming checked writes the flag back and notifies the other
' bindings. Both buttons are disabled when changes are not allowed.
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI
Imports SMS04
Imports SMS04AddIn

Class VehicleTypeSelection
	Inherits NominalValueRadioButtons(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

	Dim Form As EditVehiclesForm

	Friend Sub New(controller As EditVehicles.EditVehiclesController,
				   frm As EditVehiclesForm,
				   ctls() As RadioButton,
				   parent As BindingBase)
		MyBase.New(controller, ctls, "select vehicle type", "Edit Vehicles", True, parent)
		' Form must be assigned before the child bindings are built, because it is passed to them.
		Form = frm
		controller.AddBinding(New BaseThicknessGroups(controller, Form, Me))
		controller.AddBinding(New SurfaceThicknessGroups(controller, Form, Me))
	End Sub

	Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
		MyBase.OnNotificationOfChange(ItemChanged)
		If controller.SelectedVehicle Is Nothing Then Exit Sub

		If controller.SelectedVehicle.IsAircraft Then
			' Both buttons are set explicitly so the pair always matches the vehicle's flag.
			Form.optVehicleTypeAircraft.Checked = True
			Form.optVehicleTypeGround.Checked = False
		Else
			Form.optVehicleTypeAircraft.Checked = False
			Form.optVehicleTypeGround.Checked = True
		End If
	End Sub

	Protected Overrides Sub OnRadioButtonClick(sender As Object, e As EventArgs)

	End Sub

	Protected Overrides Sub OnRadioButtonCheckChanged(sender As Object, e As EventArgs)
		' The buttons are told apart by Name, so each needs a distinct name on the form.
		Dim n As String = CType(sender, RadioButton).Name
		Select Case n

			Case Form.optVehicleTypeAircraft.Name
				' Only the button that became checked writes the flag. The button losing its check
				' does nothing, so each switch writes once and notifies once.
				If Form.optVehicleTypeAircraft.Checked = True Then
					controller.SelectedVehicle.IsAircraft = True
					NotifyInterestedParties()
				End If

			Case Form.optVehicleTypeGround.Name

				If Form.optVehicleTypeGround.Checked = True Then
					controller.SelectedVehicle.IsAircraft = False
					NotifyInterestedParties()
				End If

		End Select
	End Sub

	Protected Overrides Sub OnEnableAndVisibleCheck()
		MyBase.OnEnableAndVisibleCheck()
		' Both buttons follow AllowChanges, so a read-only editor shows the vehicle type but
		' cannot change it.
		Form.optVehicleTypeAircraft.Enabled = controller.AllowChanges
		Form.optVehicleTypeGround.Enabled = controller.AllowChanges
	End Sub

End Class
