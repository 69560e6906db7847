' Text box bindings for the selected vehicle's three loads, plus a read-only display of the
' percent of load on the main gear. Each load binding reads and writes one vehicle property. It
' checks a new value against the other two and returns an error message, or an empty string when
' the value fits. Together the checks keep the loads positive, with minimum at most standard,
' standard at most maximum, and minimum strictly below maximum.
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI
Imports SMS04
Imports SMS04AddIn

Class MaximumLoad
	Inherits LoadTextBoxBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, F As EditVehiclesForm, parent As BindingBase)
		MyBase.New(Controller, F.txtMaxLoad, F.lblMaxLoad, "manage the maximum load for the vehicle", parent)
	End Sub

	''' <summary>
	''' Maximum Load is valid when it is not less than the Standard Load and greater than the Minimum Load.
	''' </summary>
	Protected Overrides Function InputIsValid(ByVal Input As Mass) As String
		' Only a result of -1, meaning below standard, is rejected. With a standard of 100, a
		' maximum of 100 passes and 99 fails.
		If Compare(Input, controller.SelectedVehicle.StandardLoadValue) = -1 Then
			Return "Maximum load cannot be less than standard load."
		End If

		' Testing for less than 1 rejects equality too, so a minimum of 50 with a maximum of 50
		' fails. The other checks test for exactly -1 or 1, so they rely on Compare returning -1,
		' 0 or 1.
		If Compare(Input, controller.SelectedVehicle.MinimumLoadValue) < 1 Then
			Return "Maximum load must be greater than minimum load."
		End If
		Return ""
	End Function

	Protected Overrides Property Value As Mass
		Get
			Return controller.SelectedVehicle.MaximumLoadValue
		End Get
		Set(value As Mass)
			controller.SelectedVehicle.MaximumLoadValue = value
		End Set
	End Property

	Protected Overrides ReadOnly Property BaseLabelText As String
		Get
			Return "Maximum Load"
		End Get
	End Property
End Class

''' <summary>
''' Minimum load is a positive measurement that needs to be less than the standard load and the maximum load.
''' </summary>
''' <remarks></remarks>
Class MinimumLoad
	Inherits LoadTextBoxBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, F As EditVehiclesForm, parent As BindingBase)
		MyBase.New(Controller, F.txtMinLoad, F.lblMinLoad, "manage the minimum load for the vehicle", parent)
	End Sub

	Protected Overrides Function InputIsValid(ByVal Input As Mass) As String
		' The input is compared against a zero Mass, so both zero and negative loads are rejected.
		If Input <= New Mass(0, False) Then
			Return "Minimum load must be positive."
		End If


		' A minimum equal to the standard load is allowed.
		If Compare(Input, controller.SelectedVehicle.StandardLoadValue) = 1 Then
			Return "Minimum load cannot be greater than standard load."
		End If

		' Testing for greater than -1 rejects a minimum equal to the maximum as well as one above
		' it.
		If Compare(Input, controller.SelectedVehicle.MaximumLoadValue) > -1 Then
			Return "Minimum load must be less than maximum load."
		End If

		Return ""
	End Function

	Protected Overrides Property Value As Mass
		Get
			Return controller.SelectedVehicle.MinimumLoadValue
		End Get
		Set(value As Mass)
			controller.SelectedVehicle.MinimumLoadValue = value
		End Set
	End Property

	Protected Overrides ReadOnly Property BaseLabelText As String
		Get
			Return "Minimum Load"
		End Get
	End Property
End Class

''' <summary>
''' Standard Load is a positive measurement that needs to be more than the Min load and less than the Max load.
''' </summary>
''' <remarks></remarks>
Class StandardLoad
	Inherits LoadTextBoxBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, F As EditVehiclesForm, parent As BindingBase)
		MyBase.New(Controller, F.txtStdLoad, F.lblStandardLoad, "manage the standard load for the vehicle", parent)
	End Sub

	Protected Overrides Function InputIsValid(Input As Mass) As String
		' The standard load may equal either bound. Only values strictly outside minimum to
		' maximum are rejected.
		If Compare(Input, controller.SelectedVehicle.MinimumLoadValue) = -1 Then
			Return "Standard load cannot be less than minimum load."
		End If

		If Compare(Input, controller.SelectedVehicle.MaximumLoadValue) = 1 Then
			Return "Standard load cannot be greater than maximum load."
		End If

		Return ""
	End Function

	Protected Overrides Property Value As Mass
		Get
			Return controller.SelectedVehicle.StandardLoadValue
		End Get
		Set(value As Mass)
			controller.SelectedVehicle.StandardLoadValue = value
		End Set
	End Property

	Protected Overrides ReadOnly Property BaseLabelText As String
		Get
			Return "Standard Load"
		End Get
	End Property
End Class

Class PercentLoadOnMainGear
	Inherits VehicleTextBoxBase

	Friend Sub New(Controller As EditVehicles.EditVehiclesController, ctl As TextBox, parent As BindingBase)
		MyBase.New(Controller, ctl, "The percent of the vehicle's load on the main gear", parent)
	End Sub

	Protected Overrides Sub OnEnableAndVisibleCheck()
		MyBase.OnEnableAndVisibleCheck()
		' Always disabled, because the value is derived and the setter below ignores input.
		ctl.Enabled = False
	End Sub

	Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
		MyBase.OnNotificationOfChange(ItemChanged)
		' The text is rewritten on every change notification, because the percentage comes from
		' the controller and is not stored by this binding.
		ctl.Text = StringValue
	End Sub

	Protected Overrides Property StringValue As String
		Get
			' Shows empty text when no vehicle is selected instead of asking the controller for a
			' percentage.
			If controller.SelectedVehicle Is Nothing Then Return ""
			Return controller.PercentLoadOnMainGear.ToString
		End Get
		Set(value As String)

		End Set
	End Property
End Class
