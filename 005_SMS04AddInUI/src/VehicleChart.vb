' Wraps a ComponentOne FlexChart with viewport navigation and zoom buttons. The read-only
' properties hand out these controls themselves, so callers can configure the chart and attach
' their own handlers to the buttons.
Imports C1.Win.Chart

Public Class VehicleChart

	Public ReadOnly Property FlexChart() As FlexChart
		Get
			Return chart
		End Get
	End Property

#Region "Accessibility Buttons"

	''' <summary>
	''' Each property returns the live button, so handlers added through it act on this control.
	''' </summary>
	Public ReadOnly Property ViewportLeftCommand() As Button
		Get
			Return cmdLeft
		End Get
	End Property
	Public ReadOnly Property ViewportRightCommand() As Button
		Get
			Return cmdRight
		End Get
	End Property
	Public ReadOnly Property ViewportUpCommand() As Button
		Get
			Return cmdUp
		End Get
	End Property
	Public ReadOnly Property ViewportDownCommand() As Button
		Get
			Return cmdDown
		End Get
	End Property
	Public ReadOnly Property ZoomInCommand() As Button
		Get
			Return cmdZoomIn
		End Get
	End Property
	Public ReadOnly Property ZoomOutCommand() As Button
		Get
			Return cmdZoomOut
		End Get
	End Property
	Public ReadOnly Property ViewportResetCommand() As Button
		Get
			Return cmdReset
		End Get
	End Property


#End Region

End Class
