' Three checkbox bindings for the vehicle editor. The two display toggles keep their value in
' controller flags and redraw the gear chart as soon as they change. The mirror toggle stores its
' value only in the checkbox, which starts checked. The display toggles stay enabled even when
' editing is not allowed, while the mirror toggle is hidden in that case.
Imports SMS04
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI

Class ShowTireNumbers
	Inherits VehicleCheckBoxBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, ctl As CheckBox, parent As BindingBase)
		MyBase.New(Controller, ctl, "control what is shown", parent)
	End Sub

	Protected Overrides Property BooleanValue As Boolean
		Get
			Return controller.DisplayTireNumbersFlag
		End Get
		Set(value As Boolean)
			' The flag is set before Refresh because Refresh reads both display flags from the
			' controller. GetBinding expects a C1GearChart binding to be registered.
			controller.DisplayTireNumbersFlag = value
			controller.GetBinding(Of C1GearChart)().Refresh()
		End Set
	End Property

	''' <summary>
	''' Exposes the protected BooleanValue to other code as read-only.
	''' </summary>
	Public ReadOnly Property BoolValue As Boolean
		Get
			Return BooleanValue
		End Get
	End Property

	Protected Overrides Sub OnEnableAndVisibleCheck()
		MyBase.OnEnableAndVisibleCheck()
		' Forcing Enabled after the base check keeps this display option usable in read-only mode.
		ctl.Enabled = True
	End Sub

End Class

Class ShowEvaluationPoints
	Inherits VehicleCheckBoxBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, ctl As CheckBox, parent As BindingBase)
		MyBase.New(Controller, ctl, "control what is shown", parent)
	End Sub

	Protected Overrides Property BooleanValue As Boolean
		Get
			Return controller.DisplayEvaluationPointsFlag
		End Get
		Set(value As Boolean)
			controller.DisplayEvaluationPointsFlag = value
			' Same order as ShowTireNumbers: store the flag first, then redraw so the chart sees
			' the new value.
			controller.GetBinding(Of C1GearChart)().Refresh()
		End Set
	End Property

	Protected Overrides Sub OnEnableAndVisibleCheck()
		MyBase.OnEnableAndVisibleCheck()
		ctl.Enabled = True
	End Sub

End Class

Class MirrorTireEdits
	Inherits VehicleCheckBoxBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, ctl As CheckBox, parent As BindingBase)
		MyBase.New(Controller, ctl, "For tires with exactly the same values mirrored, edits to one will affect the other.", parent)
		' Checked is set in the constructor so mirroring starts switched on.
		ctl.Checked = True
	End Sub

	Protected Overrides Property BooleanValue As Boolean
		Get
			' No controller state backs this value; the checkbox itself is the only store.
			Return ctl.Checked
		End Get
		Set(value As Boolean)
			ctl.Checked = value
		End Set
	End Property

	Public ReadOnly Property BoolValue As Boolean
		Get
			Return BooleanValue
		End Get
	End Property

	Protected Overrides Sub OnEnableAndVisibleCheck()
		MyBase.OnEnableAndVisibleCheck()
		ctl.Visible = controller.AllowChanges
	End Sub

End Class
