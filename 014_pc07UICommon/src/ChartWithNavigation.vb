' A Windows Forms control that hosts an Infragistics UltraChart and passes zoom, pan, reset and
' display commands to a ChartWithNavigationActuator created around that chart in the constructor.
' Buttons and the mouse wheel call the actuator directly. The mouse handlers keep drag state: a
' left drag draws an orange square box and calls Zoom on release, and a right drag pans by each
' mouse movement. The handlers copy the left drag's start and end points into the actuator's
' mStartPoint and mEndPoint fields, so Zoom reads the corners recorded during the drag.
Imports pcTrendGraphsCommon
Imports SMS04.Graphs

Public Class ChartWithNavigation

#Region "Definitions"
  Protected mChartActuator As ChartWithNavigationActuator
  ''' <summary>
  ''' Pressing one button clears the other's flag in MouseDown, so at most one drag mode is active
  ''' at a time.
  ''' </summary>
  Private mIsRightMouseDrag As Boolean = False
  Private mIsLeftMouseDrag As Boolean = False
  Private mIsUpdateDrag As Boolean = False
  Private mStartPoint As System.Drawing.Point
  Private mEndPoint As System.Drawing.Point = New Point
  Private mCurrPoint As System.Drawing.Point
  ''' <summary>
  ''' One annotation serves every left drag. It is added to the chart once and then shown or hidden
  ''' through Visible.
  ''' </summary>
  Private mDragBox As New Infragistics.UltraChart.Resources.Appearance.BoxAnnotation
#End Region

#Region "Initializion and Helpers"
  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    mChartActuator = New ChartWithNavigationActuator(ucChart)
    mDragBox.Location.LocationX = 0
    mDragBox.Location.LocationY = 0
    mDragBox.PE.Stroke = Color.Orange
    mDragBox.Visible = False
    ' Pixel locations let the handlers assign mouse coordinates straight to LocationX and
    ' LocationY.
    mDragBox.Location.Type = Infragistics.UltraChart.Shared.Styles.LocationType.Pixels
    ucChart.Annotations.Add(mDragBox)
  End Sub

  ''' <summary>
  ''' Returns True as soon as any entry in the actuator's TireOverlap is True. It returns False when
  ''' no data is bound or no entry is set.
  ''' </summary>
  Public Function TiresOverlap() As Boolean
    If Not mChartActuator.DataIsInitialized Then
      Return False
    End If

    For Each point As Boolean In mChartActuator.TireOverlap
      If point Then Return True
    Next
    Return False
  End Function

#End Region

#Region "Public Interfaces"
  ''' <summary>
  ''' Passes the data set and every display option to the actuator in one call. The Set methods
  ''' below change one option at a time afterwards.
  ''' </summary>
  Public Sub BindLayers(ByVal GraphDataSet As IDescribeGraphDataSets,
                       ByVal TireSelectorFlag As String,
                       ByVal DisplayTireNumbers As Boolean,
                       ByVal DisplayEvaluationPoints As Boolean,
                       ByVal AxisUnits As String)


    mChartActuator.AddNewLayers(GraphDataSet, TireSelectorFlag, DisplayTireNumbers, DisplayEvaluationPoints, AxisUnits)

  End Sub
  Public Sub SetTireSelectionFlag(ByVal TireSelectorFlag As String)
    mChartActuator.SetTireSelectionFlag(TireSelectorFlag)
    Me.mDragBox.Invalidate()
  End Sub

  Public Sub SetDisplayTireNumbers(ByVal DisplayTireNumbers As Boolean)
    mChartActuator.SetDisplayTireNumbers(DisplayTireNumbers)
    Me.mDragBox.Invalidate()
  End Sub

  Public Sub SetDisplayEvaluationPoints(ByVal DisplayEvaluationPoints As Boolean)
    mChartActuator.SetDisplayEvaluationPoints(DisplayEvaluationPoints)
    Me.mDragBox.Invalidate()
  End Sub
#End Region

#Region "Button Event Handlers"
  ''' <summary>
  ''' Each navigation button maps to exactly one actuator call, with no local state involved.
  ''' </summary>
  Private Sub cmdZoomIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZoomIn.Click
    mChartActuator.ZoomIn()
  End Sub

  Private Sub cmdZoomOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZoomOut.Click
    mChartActuator.ZoomOut()
  End Sub

  Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
    mChartActuator.Reset()
  End Sub

  Private Sub cmdUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Click
    mChartActuator.PanUp()
  End Sub

  Private Sub cmdDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Click
    mChartActuator.PanDown()
  End Sub

  Private Sub cmdLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLeft.Click
    mChartActuator.PanLeft()
  End Sub

  Private Sub cmdRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRight.Click
    mChartActuator.PanRight()
  End Sub

#End Region

#Region "Mouse Event Handlers"
  Private Sub ucChart_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ucChart.MouseClick
    Dim annot As New Infragistics.UltraChart.Resources.Appearance.BoxAnnotation
    annot.Text = "Pt:" & e.X.ToString() & ", " & e.Y.ToString()
    annot.Location.LocationX = e.X
    annot.Location.LocationY = e.Y
    annot.Location.Type = Infragistics.UltraChart.Shared.Styles.LocationType.Pixels
  End Sub

  Private Sub ucChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ucChart.Paint

  End Sub

  Private Sub ucChart_ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles ucChart.ChartDataClicked

  End Sub

  Private Sub ucChart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ucChart.MouseMove
    If mIsLeftMouseDrag Then
      mCurrPoint = e.Location
      mIsUpdateDrag = True
      mEndPoint = mCurrPoint
      mChartActuator.mEndPoint = e.Location

      ' Negative deltas from dragging left or up fall back to the 10-pixel minimum. For example, a
      ' start of (100,100) and an end of (160,130) give 60 and 30, so axisLength is 30 and the box
      ' is 60 by 60, offset by 30 from the start point.
      Dim deltaX As Integer = mEndPoint.X - mStartPoint.X
      Dim deltaY As Integer = mEndPoint.Y - mStartPoint.Y
      ' The larger delta sets the side, so the box stays square whatever the drag's aspect ratio.
      Dim axisLength As Integer = Math.Max(10, Math.Max(deltaX, deltaY)) / 2
      mDragBox.Location.LocationX = mStartPoint.X + axisLength
      mDragBox.Location.LocationY = mStartPoint.Y + axisLength
      mDragBox.Height = axisLength * 2
      mDragBox.Width = axisLength * 2
      mDragBox.Invalidate()
    End If


    If mIsRightMouseDrag Then
      mEndPoint = e.Location
      ' The start point moves to the current position after each pan, so every move pans only by
      ' the distance since the previous event. Moving from x 50 to 58 and then to 60 pans by 8 and
      ' then by 2.
      mChartActuator.Pan(mEndPoint.X - mStartPoint.X, mEndPoint.Y - mStartPoint.Y)
      mStartPoint = e.Location
    End If

  End Sub

  Private Sub ucChart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ucChart.MouseDown
    If e.Button = Windows.Forms.MouseButtons.Left Then
      mIsLeftMouseDrag = True
      mIsRightMouseDrag = False
      mStartPoint = e.Location
      mChartActuator.mStartPoint = e.Location
      mEndPoint = e.Location
      mChartActuator.mEndPoint = e.Location
      mDragBox.Location.LocationX = e.X + 5
      mDragBox.Location.LocationY = e.Y + 5
      mDragBox.Height = 5
      mDragBox.Width = 5
      mDragBox.Visible = True
    End If
    If e.Button = Windows.Forms.MouseButtons.Right Then

      mIsRightMouseDrag = True
      mIsLeftMouseDrag = False
      mDragBox.Visible = False
      mDragBox.Invalidate()
      mStartPoint = e.Location
      mEndPoint = e.Location
    End If
  End Sub

  Private Sub ucChart_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ucChart.MouseUp
    If e.Button = Windows.Forms.MouseButtons.Left Then
      ' The flag is read before it is cleared, so Zoom runs only when the left press also began on
      ' the chart.
      Dim wasLeftDrag As Boolean = mIsLeftMouseDrag
      mIsLeftMouseDrag = False
      mDragBox.Visible = False
      mDragBox.Invalidate()
      If wasLeftDrag Then mChartActuator.Zoom()
    End If
    If e.Button = Windows.Forms.MouseButtons.Right Then
      mIsRightMouseDrag = False
    End If
  End Sub

  Private Sub ucChart_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ucChart.MouseWheel
    ' A negative delta zooms in and a positive delta zooms out. A zero delta does nothing.
    If (e.Delta < 0) Then mChartActuator.ZoomIn()
    If (e.Delta > 0) Then mChartActuator.ZoomOut()
  End Sub

  Private Sub ucChart_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucChart.MouseEnter
    ' Windows Forms sends wheel events to the focused control, and this hands focus to the
    ' actuator whenever the pointer enters the chart.
    mChartActuator.SetFocus()
  End Sub

#End Region

End Class
