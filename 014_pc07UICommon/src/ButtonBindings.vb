' Two button bindings that each open a modal help dialog for one thickness choice on the vehicle
' edit form. Each is created by the matching thickness combo binding, which passes itself as the
' parent.
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI
Imports SMS04
Imports SMS04AddIn

Class SurfaceThicknessHelp
	Inherits VehicleButtonBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, Form As EditVehiclesForm, parent As BindingBase)
		MyBase.New(Controller, Form.cmdSurfaceThicknessHelp, "", parent)
	End Sub

	Protected Overrides Async Function OnClickAsync(sender As Object, e As EventArgs) As Task
		' The awaited completed task only satisfies the Async signature. The dialog runs
		' synchronously, and the Using block disposes it once it closes.
		Await Task.CompletedTask
		Using x As New EditVehicles_SurfaceHelp()
			x.ShowDialog()
		End Using
	End Function
End Class

Class BaseThicknessHelp
	Inherits VehicleButtonBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, Form As EditVehiclesForm, parent As BindingBase)
		MyBase.New(Controller, Form.cmdBaseThicknessHelp, "", parent)
	End Sub

	Protected Overrides Async Function OnClickAsync(sender As Object, e As EventArgs) As Task
		Await Task.CompletedTask
		Using x As New EditVehicles_BaseHelp()
			x.ShowDialog()
		End Using
	End Function
End Class
