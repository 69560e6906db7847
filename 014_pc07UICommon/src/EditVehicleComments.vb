' A button binding that edits the selected vehicle's comments in a modal text dialog. The edited
' text is written back only when the user confirms with OK.
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI
Imports SMS04
Imports SMS04AddIn

Class EditVehicleComments
	Inherits VehicleButtonBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, ctl As Button, parent As SMS04AddIn.UI.BindingBase)
		MyBase.New(Controller, ctl, "Descriptive information about the vehicle", parent)
	End Sub

	Protected Overrides Sub OnClick(sender As Object, e As EventArgs)
		Dim out As String = ""
		' The dialog returns the edited text through out. On any result other than OK, the vehicle
		' keeps its current comments. A vehicle must be selected.
		If GeneralTextEditDialog.ShowEditTextModalDialog("Edit Vehicle Comments", (controller.SelectedVehicle.CommentsValue), out) = DialogResult.OK Then
			controller.SelectedVehicle.CommentsValue = out
		End If
	End Sub

End Class
