' Two combo bindings that choose the selected vehicle's base and surface thickness groups. Each
' combo is filled from a controller list, using Name as both display text and value. Each
' constructor also registers the matching help button binding, with the combo as its parent. A
' change notification pushes the vehicle's stored value into the combo, and a user selection
' writes it back.
Imports SMS04
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI

Class BaseThicknessGroups
	Inherits VehiclesComboBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, Form As EditVehiclesForm, parent As BindingBase)
		MyBase.New(Controller, Form.cboBaseThickness, "", parent, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
		' The help button binding is created together with the combo, so the two always appear as
		' a pair.
		Controller.AddBinding(New BaseThicknessHelp(Controller, Form, Me))
	End Sub

	Protected Overrides Sub LoadStaticMembers()
		LoadComboBox("Name", "Name", controller.BaseThicknessTypes)
	End Sub

	Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
		MyBase.OnNotificationOfChange(ItemChanged)
		' With no vehicle selected, the combo keeps whatever it last showed.
		If controller.SelectedVehicle IsNot Nothing Then SelectedValue = controller.SelectedVehicle.BaseThicknessNumber
	End Sub

	Protected Overrides Sub OnSelectedIndexChanged()
		' The selected name is stored directly as the vehicle's thickness number, which requires a
		' selected vehicle.
		controller.SelectedVehicle.BaseThicknessNumber = SelectedStringValue
	End Sub

End Class

Class SurfaceThicknessGroups
	Inherits VehiclesComboBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, Form As EditVehiclesForm, parent As BindingBase)
		MyBase.New(Controller, Form.cboSurfaceThickness, "", parent, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
		' Same pairing as the base combo: the surface help button is registered with this combo as
		' its parent.
		Controller.AddBinding(New SurfaceThicknessHelp(Controller, Form, Me))
	End Sub

	Protected Overrides Sub LoadStaticMembers()
		LoadComboBox("Name", "Name", controller.SurfaceThicknessTypes)
	End Sub

	Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
		MyBase.OnNotificationOfChange(ItemChanged)
		' With no vehicle selected, the combo keeps its previous selection.
		If controller.SelectedVehicle IsNot Nothing Then SelectedValue = controller.SelectedVehicle.SurfaceThicknessNumber
	End Sub

	Protected Overrides Sub OnSelectedIndexChanged()
		controller.SelectedVehicle.SurfaceThicknessNumber = SelectedStringValue
	End Sub

End Class
