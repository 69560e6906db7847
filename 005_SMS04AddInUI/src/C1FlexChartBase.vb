'Base class for dealing w/ C1FlexCharts.
'
'We zoom with the mouse wheel and left-click drag, pan with middle-click drag, right click restores to max zoom.

Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.Chart

Public MustInherit Class C1FlexChartBase(Of ControllerType As FormControllerBase, FormType As Form)
    Inherits BindingHelperBase(Of ControllerType, FlexChart, FormType)

    Private WithEvents mChart As FlexChart


    Protected _CurrentDataBounds As RectangleF = RectangleF.Empty      'The development rectangle. We get this from our consumer, and scale it to deal w/ plotrect proportions and such.

    '************************************ Abstract
    Public MustOverride Sub ScaleAnnotations(ByVal scalar As Single)

    ' ********************************** Con/destruction

    Public Sub New(ByVal C As ControllerType, ByVal ctl As FlexChart, ByVal parent As BindingBase)
        MyBase.New(C, ctl, "", "", True, parent)
        mChart = ctl

        'Add a ctx mnu so others can add stuff
        mChart.ContextMenuStrip = New ContextMenuStrip

        ' Every zoom and pan starts from these handlers. A dragged box zooms on the first mouse
        ' move after the left button is released, because MouseUp does nothing.
        AddHandler mChart.MouseHover, AddressOf MouseHover
        AddHandler mChart.MouseDown, AddressOf MouseDown
        AddHandler mChart.MouseUp, AddressOf MouseUp
        AddHandler mChart.MouseMove, AddressOf MouseMove
        AddHandler mChart.MouseWheel, AddressOf MouseWheel
        AddHandler mChart.Rendered, AddressOf Rendered

        GridSetup()
    End Sub

    ' ********************************** Grid formatting
    Private Sub PlotrectSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        SetProportionalAxisScaling()
    End Sub

    Private ReadOnly Property PlotRect() As RectangleF
        Get
            'In limited cases, (when rendering a graph in our config, vs. on the screen) .plotrect is empty. Default to the full area of the control if so.
            If ctl.PlotRect = RectangleF.Empty Then Return ctl.Bounds
            Return ctl.PlotRect
        End Get
    End Property


    'Plotting overview.
    '
    '*PlotRect - Area the X/Y plot space occupies onscreen. (Other stuff, like legend/labels, may exist outside).
    'Length - A length along an axis. Depending on axis, may be X (width) or Y (height). 
    'UnitsPerPixel - A raw ratio: Length in X/Y units per pixel. (And being a ratio, easy invert to get pixels per X/Y unit). 
    '
    ' **************************** Control vs. Data vs. Axis scaling

    'Set the axis min/max to zoom to max (as defined by Me._CurrentDataBounds
    'if it's empty, lets not presume what the range should be, and do nothing. This should never happen (known data is passed to us in the control)
    Protected Sub SetMaxedView()
        If Me._CurrentDataBounds = RectangleF.Empty Then Exit Sub

        ctl.AxisX.Min = _CurrentDataBounds.Left
        ctl.AxisX.Max = _CurrentDataBounds.Right
        ctl.AxisY.Min = _CurrentDataBounds.Top
        ctl.AxisY.Max = _CurrentDataBounds.Bottom

        SetProportionalAxisScaling()
    End Sub

    Protected Sub SetProportionalAxisScaling()
        'We do this to make sure we compensate for any differences in the actual PlotRect vs. the amount of data we have to display.
        Dim xUnitsPerPixel As Double = (ctl.AxisX.Max - ctl.AxisX.Min) / PlotRect.Width
        Dim yUnitsPerPixel As Double = (ctl.AxisY.Max - ctl.AxisY.Min) / PlotRect.Height
        Dim ratio As Double

        If xUnitsPerPixel < yUnitsPerPixel Then
            'We need to widen our X scale to match Y
            ratio = yUnitsPerPixel / xUnitsPerPixel
            ScaleAxis(ctl.AxisX, ratio, True)
        ElseIf xUnitsPerPixel > yUnitsPerPixel Then
            ratio = xUnitsPerPixel / yUnitsPerPixel
            ScaleAxis(ctl.AxisY, ratio, True)
        End If
    End Sub

    Private _minUnitsPerPixel As Single = 0.1    'Minimal zoom in. We'll both enforce a max zoom-in Magnification, and sub-pixel display of Y values in general.
    Private _currentUnitsPerPixel As Single = 1    'Current (as of various change events) zoom. Used to eventually enforce a min zoom-out
    ''' <summary>
    ''' A scalar above 1 widens the range (zoom out) and below 1 narrows it. The weight places the
    ''' anchor: 0 is Min and 1 is Max. Example of the traditional zoom: 0..100 with weight 0.25 and
    ''' scalar 0.5 becomes 12.5..62.5, and value 25 stays 25% along the axis.
    ''' </summary>
    Private Sub ScaleAxis(ByVal Axis As Axis, ByVal scalar As Double, ByVal moveOrigin As Boolean, Optional ByVal weight As Double = 0.5)
        'Adjust the current axis by the given scalar value. Recomputes  _currentUnitsPerPixel.
        Dim range As Single
        Dim value As Double
        If PlotRect.Width <= 0 Or PlotRect.Height <= 0 Then Exit Sub  'no drawing going on, return

        range = Axis.Max - Axis.Min
        value = Axis.Min + (range * weight)
        If moveOrigin Then
            'Center the scaled axis on the weighted point.
            Dim newsize As Single = ((range * scalar) / 2)
            Axis.Min = value - newsize
            Axis.Max = value + newsize
        Else
            'Traditional zoom: Scale the distances of the axis endpoints from the weighted point.
            Dim diff1#
            Dim diff2#
            diff1 = (value - Axis.Min) * scalar
            diff2 = (Axis.Max - value) * scalar
            Axis.Min = value - diff1
            Axis.Max = value + diff2
        End If

        range = Axis.Max - Axis.Min
        If Axis.AxisType = C1.Chart.AxisType.X Then
            ' Only one value is kept. After ZoomRelative it holds the Y axis figure, because Y is
            ' scaled last.
            _currentUnitsPerPixel = range / PlotRect.Width
        Else
            _currentUnitsPerPixel = range / PlotRect.Height
        End If
    End Sub

    '************************************** Zoom in/out + pan.

    'Plot hover-over
    Private _mouseMoveLocation As Point = New Point(0, 0)  'Used to compute relative X/Y movements between mouse events, needed for middle-click drag panning
    Private _leftMouseStart As PointF = PointF.Empty            'When leftclick dragging. Used to show/draw area to be zoomed to.
    Private _leftMouseEnd As PointF = PointF.Empty

    Private Sub MouseHover(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Negated so that rolling the wheel forward zooms in. For a standard notch of 120, the
        ' axis ranges shrink to 0.93^2, about 86.5%. A notch backward grows them by about 1.156.
        ZoomRelativeFromMouse(-1 * e.Delta, e.Location)
    End Sub

    Private Sub MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        'Right click resets view to max
        If e.Button = Windows.Forms.MouseButtons.Right Then SetMaxedView()
    End Sub

    Private Sub MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    End Sub

    Private Sub MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        'Left-Click-Drag draws a "zoom" box; the zoom happens when the button is released.
        'Middle-Click-Drag pans.

        Dim deltax As SizeF = New SizeF(e.Location.X - _mouseMoveLocation.X, -1 * (e.Location.Y - _mouseMoveLocation.Y))
        _mouseMoveLocation = e.Location
        If (e.Button And Windows.Forms.MouseButtons.Left) > 0 Then           '(Bitwise AND.) This means if the primary mousebutton is held...
            ' PointF.Empty means no drag is in progress. The first move with the left button held
            ' records the start point.
            If _leftMouseStart = PointF.Empty Then
                StartLeftMouseDrag(e)
            Else
                DuringLeftMouseDrag(deltax, e)
            End If
        Else    'If e.Button&-up.
            ' The drag ends here, on a move without the left button, and not in MouseUp.
            If _leftMouseStart <> PointF.Empty Then EndLeftMouseDrag()
        End If

        If (e.Button And Windows.Forms.MouseButtons.Middle) > 0 Then
            Pan(deltax)
        End If
    End Sub

    Private ReadOnly Property LeftMouseRectangle() As RectangleF
        Get
            'Returns the Rectangle bounds of the mouse pointer... made to be proportional to the control.
            'We resize the rectangle so that it's got the same proportion of W:H as PlotRect logically does.
            If _leftMouseStart = PointF.Empty Or _leftMouseEnd = PointF.Empty Then Return RectangleF.Empty
            ' The box keeps the plot's W:H ratio and uses the larger of the two drag ratios, so it
            ' covers the whole drag. Example: plot 400x200 and a drag of 100x20 give 0.25 and 0.1,
            ' so the box is 100x50.
            Dim xRatio As Single = Math.Abs((_leftMouseEnd.X - _leftMouseStart.X)) / PlotRect.Width
            Dim yRatio As Single = Math.Abs((_leftMouseEnd.Y - _leftMouseStart.Y)) / PlotRect.Height
            Dim maxRatio As Single = Math.Max(xRatio, yRatio)
            Dim sz As SizeF = New SizeF(PlotRect.Width * maxRatio, PlotRect.Height * maxRatio)

            Dim ULx As Single = _leftMouseStart.X
            Dim ULy As Single = _leftMouseStart.Y

            If _leftMouseEnd.X < ULx Then ULx = _leftMouseStart.X - sz.Width      'We want to zoom to a proportionally sized rectangle in any direction the mouse pointer was dragged.
            If _leftMouseEnd.Y < ULy Then ULy = _leftMouseStart.Y - sz.Height
            Return New RectangleF(ULx, ULy, sz.Width, sz.Height)
        End Get
    End Property

    Private Sub StartLeftMouseDrag(ByVal e As MouseEventArgs)
        _leftMouseStart = e.Location
        _leftMouseEnd = e.Location
    End Sub

    Private Sub DuringLeftMouseDrag(ByVal deltaMovement As SizeF, ByVal e As MouseEventArgs)
        _leftMouseEnd = e.Location      'Computed in .MouseMove handlner
        ' Refresh raises Rendered, which draws the dashed box.
        ctl.Refresh()                   'We want to redraw ourselves so our selection displays properly during the drag.
    End Sub

    Private Sub EndLeftMouseDrag()
        'Zoom in to the area we've marked with the mouse.
        If _leftMouseStart <> PointF.Empty And _leftMouseEnd <> PointF.Empty Then
            Dim LMR As RectangleF = LeftMouseRectangle
            Dim pt As PointF = New PointF(LMR.Left + LMR.Width / 2, LMR.Top + LMR.Height / 2)

            ' The box has the plot's proportions, so one ratio fits both axes. Example: a 100 px
            ' box on a 400 px plot gives 0.25, so each axis shows a quarter of its range, centred
            ' on the box centre.
            Dim r As Single = LMR.Width / PlotRect.Width
            ZoomRelative(r, True, pt)
        Else
            ctl.Refresh()
        End If

        _leftMouseStart = PointF.Empty
        _leftMouseEnd = PointF.Empty

    End Sub

    Protected Sub ZoomRelativeFromMouse(ByVal Amount As Integer, Optional ByVal Location As PointF = Nothing)
        'Adjust the current X and Y axes by the given Amount. Scales each by a factor of [Amount (up or down) relative to postion Location]

        'IMPORTANT: The semantics of mouse wheeling are that the higher the value, the more we zoom out, not in. 
        'In this case, posivitive is up on the mouse wheel per-notch, negative down.
        Dim r As Single = CSng(1 / (0.93F ^ (Amount / 60.0F))) 'So, 0.93 ^ (-60 / 60)...

        ZoomRelative(r, False, Location)

    End Sub

    Protected Sub ZoomRelative(ByVal AmountF As Single, ByVal moveOrigin As Boolean, Optional ByVal Location As PointF = Nothing)
        'Adjust the current X and Y axes by the given Amount. Scales each by a factor of [Amount (up or down) relative to postion Location]
        If PlotRect.Width <= 0 Or PlotRect.Height <= 0 Then Exit Sub  'no drawing going on, return  (Including if called from .MouseMove before any rendering has occured
        ' A PointF left at Nothing is Empty and means the plot centre. Points outside the plot are
        ' ignored.
        If Not Location.IsEmpty And Not PlotRect.Contains(Location) Then
            'is user just going outside plotrect space?
            Exit Sub
        End If

        Try
            ctl.BeginUpdate()

            'Clamp
            If AmountF * _currentUnitsPerPixel < _minUnitsPerPixel Then AmountF = _minUnitsPerPixel / _currentUnitsPerPixel
            ' Exiting inside the Try still runs Finally, so EndUpdate always matches BeginUpdate.
            If AmountF = 0 Then Exit Sub

            If Location = Nothing Then Location = New Point(CInt(PlotRect.X + PlotRect.Width / 2), CInt(PlotRect.Y + PlotRect.Height / 2))

            Dim weightX As Single = (Location.X - PlotRect.Left) / PlotRect.Width
            ' Inverted because screen Y grows downward. A point at the top of the plot gives
            ' weight 1, which anchors Axis.Max.
            Dim weightY As Single = 1 - (Location.Y - PlotRect.Top) / PlotRect.Height

            ScaleAxis(ctl.AxisX, AmountF, moveOrigin, weightX)
            ScaleAxis(ctl.AxisY, AmountF, moveOrigin, weightY)

            ' Once both axes span more than the data bounds, zoom-out snaps back to the maxed
            ' view. One axis alone exceeding its bound does not trigger this.
            If ctl.AxisX.Max - ctl.AxisX.Min > _CurrentDataBounds.Width And ctl.AxisY.Max - ctl.AxisY.Min > _CurrentDataBounds.Height Then
                SetMaxedView()
            End If

        Finally
            ctl.EndUpdate()
        End Try
    End Sub

    Protected Sub Pan(ByVal movement As SizeF)

        'Pan in the given direction.
        If PlotRect.Width <= 0 Then Exit Sub  'no drawing going on, return

        Try
            ctl.BeginUpdate()

            ' The X ratio is used for both axes because SetProportionalAxisScaling keeps units per
            ' pixel equal on X and Y. Example: 100 units over 500 px is 0.2, so a 10 px drag
            ' shifts the axes by 2 units, in the direction that makes the plot follow the pointer.
            Dim xRatio As Single = (ctl.AxisX.Max - ctl.AxisX.Min) / PlotRect.Width
            Dim modif As SizeF = New SizeF(movement.Width * xRatio, movement.Height * xRatio)

            ctl.AxisX.Max -= modif.Width
            ctl.AxisX.Min -= modif.Width
            ctl.AxisY.Max -= modif.Height
            ctl.AxisY.Min -= modif.Height
        Finally
            ctl.EndUpdate()
        End Try

    End Sub

    Private _lastPlotRectSize As SizeF = SizeF.Empty

    Private Sub Rendered(sender As Object, e As RenderEventArgs)
        'Take the opportunity to render our selection if any.
        If _leftMouseStart <> PointF.Empty Then
            ' Drawn after every render while a drag is active, so the box sits on top of the plot.
            e.Engine.SetFill(Nothing)
            e.Engine.SetStroke(Brushes.Red)
            e.Engine.SetStrokeThickness(1)
            e.Engine.SetStrokePattern(New Double() {3, 3})
            Dim RE As RectangleF = LeftMouseRectangle
            e.Engine.DrawRect(RE.X, RE.Y, RE.Width, RE.Height)
        End If

        'We need to recompute everytime the PlotRect size changes (or is computed the first time) to adjust for new Control-units/dataunits ratio
        If Me._lastPlotRectSize <> Me.PlotRect.Size Then
            ' Runs the first time a plot size is known and after every resize. Without it the X
            ' and Y scales drift apart when the control is resized.
            Call SetProportionalAxisScaling()
            _lastPlotRectSize = PlotRect.Size
        End If

    End Sub


    ' *********************************** Grid formatting
    Private Sub GridSetup()
        ctl.ChartType = C1.Chart.ChartType.Scatter
        ctl.Legend.Position = C1.Chart.Position.Left
        ctl.Legend.GroupHeaderStyle.Font = (New Font(FontFamily.GenericSansSerif, 10))
        ctl.LegendToggle = False
        ctl.PlotStyle.StrokeWidth = 1
        ctl.PlotStyle.StrokeColor = Color.Black
        ctl.AxisY.MajorGrid = True
        ctl.AxisX.MajorGrid = True
    End Sub

End Class
