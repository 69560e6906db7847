' Draws the selected vehicle's tires and evaluation points on a FlexChart. Both come from the
' controller's tire-and-evaluation-point graph: the first data set supplies tire rows and the
' second supplies point rows. Redraws go through ReloadData, which runs when Refresh is called by
' the display checkboxes and the flag selector, or when a change notification arrives. The
' constructor wires the form's pan, zoom and reset buttons to the base chart's view methods.
' Validation reports an error while editing is allowed and any tires overlap.
Imports System.ComponentModel
Imports System.IO

Imports SMS04
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI

''' <summary>
''' Plots the tires and evaluation points of the selected vehicle.
''' </summary>
''' <remarks></remarks>
Class C1GearChart
	Inherits VehicleChartBase(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

	Private _F As EditVehiclesForm

	Public Sub New(C As EditVehicles.EditVehiclesController, F As EditVehiclesForm, parent As BindingBase)
		' The base keeps the form's FlexChart as ctl, which WriteVehicleChartImageToTempFile later
		' casts to both FlexChartBase and Control.
		MyBase.New(C, F.VehicleChart1.FlexChart, parent)
		_F = F
		' All four pan buttons share one handler that tells them apart by sender, and the two zoom
		' buttons do the same.
		AddHandler F.VehicleChart1.ViewportUpCommand.Click, AddressOf ViewportMove_Click
		AddHandler F.VehicleChart1.ViewportDownCommand.Click, AddressOf ViewportMove_Click
		AddHandler F.VehicleChart1.ViewportLeftCommand.Click, AddressOf ViewportMove_Click
		AddHandler F.VehicleChart1.ViewportRightCommand.Click, AddressOf ViewportMove_Click
		AddHandler F.VehicleChart1.ZoomInCommand.Click, AddressOf ViewportZoom_Click
		AddHandler F.VehicleChart1.ZoomOutCommand.Click, AddressOf ViewportZoom_Click
		AddHandler F.VehicleChart1.ViewportResetCommand.Click, AddressOf ViewportReset_Click
	End Sub

	Protected Overrides Sub ClearUIData()

	End Sub

	Public Sub Refresh()
		' Refresh passes False as the last ReloadData argument, while OnNotificationOfChange
		' passes True. Both read the display flags from the controller at call time.
		ReloadData(controller.DisplayTireNumbersFlag, controller.DisplayEvaluationPointsFlag, False)
	End Sub

	Protected Overrides ReadOnly Property StrokeColor As Color
		Get
			Return Color.Black
		End Get
	End Property

	Protected Overrides ReadOnly Property MyTires As IEnumerable(Of IUITire)
		Get
			' Each row becomes a PCASEUITire that keeps the row so its State can be read live. The
			' columns Number, xCoordinate, yCoordinate, ShapeType, ContactArea and Shape must hold
			' values that convert, because a DBNull makes these conversions throw.
			Return MyTiresHelper().Select(Function(dr) New PCASEUITire(dr, controller) With {
				.Number = dr("Number").ToString(),
				.Location = New PointF(CSng(dr("xCoordinate")), CSng(dr("yCoordinate"))),
				.Shape = CInt(dr("ShapeType")),
				.Area = CDbl(dr("ContactArea")),
				.ShapeRatio = CSng(dr("Shape"))
			})
		End Get
	End Property

	Protected Overrides ReadOnly Property MyEvaluationPoints As IEnumerable(Of Tuple(Of Double, Double))
		Get
			Dim rows As IEnumerable(Of DataRow) = MyEvalPointsHelper()
			Return rows.Select(Function(dr) New Tuple(Of Double, Double)(CDbl(dr("xCoordinate")), CDbl(dr("yCoordinate"))))
		End Get
	End Property

	Private Sub ViewportMove_Click(Sender As Object, e As EventArgs)
		' One click moves the view 25 units. Up and Left use negative offsets, so Up gives Size(0,
		' -25) and Right gives Size(25, 0).
		Dim stepSize As Integer = 25
		' Select Case True runs the first Case whose reference test is true. A sender that matches
		' no button does nothing.
		Select Case True
			Case Sender Is _F.VehicleChart1.ViewportUpCommand
				Pan(New Size(0, -stepSize))
			Case Sender Is _F.VehicleChart1.ViewportDownCommand
				Pan(New Size(0, stepSize))
			Case Sender Is _F.VehicleChart1.ViewportLeftCommand
				Pan(New Size(-stepSize, 0))
			Case Sender Is _F.VehicleChart1.ViewportRightCommand
				Pan(New Size(stepSize, 0))
		End Select
	End Sub

	Private Sub ViewportZoom_Click(Sender As Object, e As EventArgs)
		Select Case True
			Case Sender Is _F.VehicleChart1.ZoomInCommand
				' Zoom in and zoom out pass opposite deltas of equal size, -120 and 120, with an
				' empty PointF in place of a mouse position.
				ZoomRelativeFromMouse(-120, New PointF())
			Case Sender Is _F.VehicleChart1.ZoomOutCommand
				ZoomRelativeFromMouse(120, New PointF())
		End Select
	End Sub

	''' <summary>
	''' Saves the chart as an image in a temporary file and returns the file name.
	''' </summary>
	Friend Function WriteVehicleChartImageToTempFile() As String
		' GetTempFileName creates the empty file, so FileMode.Open succeeds. Nothing here deletes
		' the file afterwards.
		Dim fileName As String = Path.GetTempFileName()
		Using fs As New FileStream(fileName, FileMode.Open)
			' The image takes the control's current on-screen width and height.
			DirectCast(ctl, C1.Win.Chart.FlexChartBase).SaveImage(fs, C1.Win.Chart.ImageFormat.Png, DirectCast(ctl, Control).Width, DirectCast(ctl, Control).Height)
		End Using
		Return fileName
	End Function

	Private Sub ViewportReset_Click(Sender As Object, e As EventArgs)
		SetMaxedView()
	End Sub

	Private Function MyTiresHelper() As IEnumerable(Of DataRow)
		' With no graph loaded, both helpers return an empty row array, so the chart draws nothing
		' instead of failing.
		If controller.TireAndEvaluationPointGraph IsNot Nothing Then
			Return controller.TireAndEvaluationPointGraph.DataSets.First().Data.AsEnumerable()
		Else
			Return New DataRow() {}
		End If
	End Function

	Private Function MyEvalPointsHelper() As IEnumerable(Of DataRow)
		If controller.TireAndEvaluationPointGraph IsNot Nothing Then
			' ElementAt(1) requires the graph to hold at least two data sets: tires first, then
			' evaluation points.
			Return controller.TireAndEvaluationPointGraph.DataSets.ElementAt(1).Data.AsEnumerable()
		Else
			Return New DataRow() {}
		End If
	End Function

	Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
		MyBase.OnNotificationOfChange(ItemChanged)
		' The base handling runs first, then the chart redraws with the current display flags.
		ReloadData(controller.DisplayTireNumbersFlag, controller.DisplayEvaluationPointsFlag, True)
	End Sub

	Protected Overrides Function OnValidating(sender As Object, e As CancelEventArgs) As String
		' The overlap check only applies while changes are allowed. In read-only mode, overlapping
		' tires do not fail validation.
		If controller.AllowChanges AndAlso TiresOverlap Then
			Return "Tires cannot overlap. Overlapping tires are plotted in red."
		Else
			Return MyBase.OnValidating(sender, e)
		End If
	End Function

	''' <summary>
	''' A tire of the chart backed by a row of the graph data.
	''' </summary>
	Public Class PCASEUITire
		Inherits VehicleChartBase(Of EditVehicles.EditVehiclesController, EditVehiclesForm).DefaultUITire

		''' <summary>
		''' The backing row is read each time State is requested, so the state follows later edits
		''' to the row without rebuilding the tire.
		''' </summary>
		Private _dr As DataRow
		Private _controller As EditVehicles.EditVehiclesController

		Public Sub New(dr As DataRow, c As EditVehicles.EditVehiclesController)
			_dr = dr
			_controller = c
		End Sub

		Public Overrides Property State As IUITire.TireState
			Get
				' Overlap wins over selection: a tire that intersects another and also has its
				' flag column set reports Overlapped. The flag column is the one named by
				' controller.TireSelectorFlag, which FlagSelector sets.
				If IsIntersect Then
					Return IUITire.TireState.Overlapped
				ElseIf CBool(_dr(_controller.TireSelectorFlag)) Then
					Return IUITire.TireState.Selected
				Else
					Return IUITire.TireState.Normal
				End If
			End Get
			Set(value As IUITire.TireState)

			End Set
		End Property
	End Class

End Class
