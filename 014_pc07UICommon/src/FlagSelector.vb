' Lets the user choose which calculation flag marks tires as selected in the gear chart. The combo
' lists the controller's flags by Name, uses UniqueID as the value, and redraws the chart after
' each selection.
Imports SMS04
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI

''' <summary>
''' Selects the calculation flag used to mark tires in the gear chart.
''' </summary>
''' <remarks></remarks>
Class FlagSelector
	Inherits VehiclesComboBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, Form As EditVehiclesForm, parent As BindingBase)
		MyBase.New(Controller, Form.cboFlagSelector, "", parent, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Protected Overrides Sub LoadStaticMembers()
		LoadComboBox("Name", "UniqueID", controller.CalculationFlags)
	End Sub

	Protected Overrides Sub OnSelectedIndexChanged()
		' The UniqueID becomes the column name that PCASEUITire reads to decide Selected. The
		' ToString call requires SelectedValue to be set.
		controller.TireSelectorFlag = ctl.SelectedValue.ToString()
		controller.GetBinding(Of C1GearChart)().Refresh()
	End Sub

	Protected Overrides Sub OnEnableAndVisibleCheck()
		MyBase.OnEnableAndVisibleCheck()
		ctl.Enabled = True
	End Sub

End Class
