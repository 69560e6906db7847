' Drives an UltraChart control handed in by the caller, not the chart this class inherits, to draw
' tire footprints in data coordinates with equal-scale zoom, pan and reset. CreateGearLayer binds
' the first graph data set as a scatter chart, works out padded data extents and calls Reset,
' which picks one data-units-per-pixel ratio (mRatio) for both axes. Zoom, ZoomIn, ZoomOut and the
' resize handler rescale the axis ranges from that ratio and refresh the pan steps. On each paint
' FillSceneGraph hides the scatter markers and draws each live tire row as an ellipse or box,
' coloured by selection and overlap, with optional tire numbers and evaluation points. It also
' turns mStartPoint and mEndPoint into data extents and stores the pixel scale, so Zoom and Pan
' use what the last paint computed.
Imports Infragistics.Win.UltraWinChart

Imports SMS04.Graphs
Imports SMS04.ApplicationAddIns

Public Class ChartWithNavigationActuator
    Inherits UltraChart

    ''' <summary>
    ''' The chart that is actually drawn and rescaled; its Resize and FillSceneGraph events are
    ''' handled below through WithEvents.
    ''' </summary>
    Protected WithEvents mChart As Infragistics.Win.UltraWinChart.UltraChart
    ''' <summary>
    ''' Fraction of the current span used as the step for ZoomIn, ZoomOut and the pan steps, so 0.1
    ''' means 10 percent.
    ''' </summary>
    Protected mScaleFactor As Double = 0.1
    ''' <summary>
    ''' Data bounds plus 10 units of padding on each side, filled by CreateGearLayer and read by
    ''' Reset; all zero until data is bound.
    ''' </summary>
    Protected mExtents As ChartExtents
    ''' <summary>
    ''' Pan step in data units, kept at mScaleFactor times the visible X span whenever a zoom, reset
    ''' or resize changes the range.
    ''' </summary>
    Protected mPanX As Double
    Protected mPanY As Double
    ''' <summary>
    ''' Data units per plot pixel, shared by both axes so footprints keep their true shape; Reset
    ''' and Zoom set it, ZoomIn and ZoomOut scale it, and the resize handler reads it.
    ''' </summary>
    Protected mRatio As Double = 1.0!
    ''' <summary>
    ''' Extra multiplier applied only to the Y span when a range is rebuilt from mRatio; at 1.0 both
    ''' axes use the same scale.
    ''' </summary>
    Protected mffact As Double = 1.0!
    Protected mChartArea As Infragistics.UltraChart.Resources.Appearance.ChartArea
    Protected mRectangleSeries As Infragistics.UltraChart.Resources.Appearance.XYSeries
    Protected mEllipseSeries As Infragistics.UltraChart.Resources.Appearance.XYSeries
    Protected mDisplayTireNumbers As Boolean = False
    Protected mDisplayEvaluationPoints As Boolean = False
    ''' <summary>
    ''' Name of the tire data column whose text "True" marks a tire as selected and fills it blue.
    ''' </summary>
    Protected mTireSelectorFlag As String = ""
    Protected mTireSeries As Infragistics.UltraChart.Resources.Appearance.XYSeries
    Protected mEvaluationSeries As Infragistics.UltraChart.Resources.Appearance.XYSeries
    Private mTireDS As IDescribeAGraphDataSet
    Private mEvaluationDS As IDescribeAGraphDataSet
    ''' <summary>
    ''' Pixel corners of a drag rectangle, set from outside; FillSceneGraph takes the start as the
    ''' left and top corner and the end as the right and bottom corner.
    ''' </summary>
    Public mStartPoint As System.Drawing.Point
    Public mEndPoint As System.Drawing.Point
    Private mStartEndExtent As ChartExtents
    ''' <summary>
    ''' Data units moved per pixel at the chart centre, worked out on each paint and used by Pan to
    ''' turn mouse deltas into range shifts.
    ''' </summary>
    Protected mXchartScale As Double = 1.0!
    Protected mYchartScale As Double = 1.0!

    ''' <summary>
    ''' MyBase.New builds the inherited chart, but every method here works on ChartControl; the
    ''' extents stay zero until CreateGearLayer binds data.
    ''' </summary>
    Public Sub New(ByVal ChartControl As Infragistics.Win.UltraWinChart.UltraChart)
        MyBase.New()
        mChart = ChartControl
        mExtents = New ChartExtents
        mExtents.XMax = 0.0!
        mExtents.XMin = 0.0!
        mExtents.YMax = 0.0!
        mExtents.YMin = 0.0!
    End Sub 'New
    ''' <summary>
    ''' Shifts both axis ranges by a pixel delta converted with the scales stored by the last
    ''' FillSceneGraph. Example: deltaX 20 with mXchartScale 0.5 moves X 0..100 to -10..90. A zero
    ''' delta skips the repaint.
    ''' </summary>
    Public Sub Pan(ByVal deltaX As Integer, ByVal deltaY As Integer)
        If Not (deltaX = 0 And deltaY = 0) Then
            With mChart.Axis.X
                .RangeMin = .RangeMin - deltaX * mXchartScale
                .RangeMax = .RangeMax - deltaX * mXchartScale
            End With
            With mChart.Axis.Y
                .RangeMin = .RangeMin - deltaY * mYchartScale
                .RangeMax = .RangeMax - deltaY * mYchartScale
            End With
            mChart.Invalidate()
        End If
    End Sub 'Pan
    ''' <summary>
    ''' Keeps the zoom level through a resize by holding mRatio and rebuilding the ranges for the
    ''' new plot size, so a larger window shows more data instead of stretching it. X stays centred
    ''' on its old middle and Y keeps its old minimum.
    ''' </summary>
    Private Sub UltraChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles mChart.Resize
        Dim dx As Double
        Dim dy As Double
        With mChart
            ' Plot width in pixels: the control width less both axis label extents and the near
            ' and far margins; the same formula appears in Zoom and Reset.
            dx = .Width - (.Axis.X.Extent * 2) - .Axis.X.Margin.Near.Value - .Axis.X.Margin.Far.Value
            dy = .Height - (.Axis.Y.Extent * 2) - .Axis.Y.Margin.Near.Value - .Axis.Y.Margin.Far.Value

            Dim DrillDown As ChartExtents
            DrillDown = New ChartExtents

            ' Example: X range 0..100 with mRatio 0.2 and a new dx of 600 gives (100 + 120) / 2 =
            ' 110 and (100 - 120) / 2 = -10.
            DrillDown.XMax = ((.Axis.X.RangeMax + .Axis.X.RangeMin) + dx * mRatio) / 2
            DrillDown.XMin = ((.Axis.X.RangeMax + .Axis.X.RangeMin) - dx * mRatio) / 2
            DrillDown.YMax = .Axis.Y.RangeMin + dy * mRatio * mffact
            DrillDown.YMin = .Axis.Y.RangeMin
            mPanX = Math.Abs(DrillDown.XMax - DrillDown.XMin) * mScaleFactor
            mPanY = Math.Abs(DrillDown.YMax - DrillDown.YMin) * mScaleFactor

            .Axis.X.RangeMax = DrillDown.XMax
            .Axis.X.RangeMin = DrillDown.XMin
            .Axis.Y.RangeMax = DrillDown.YMax
            .Axis.Y.RangeMin = DrillDown.YMin
        End With
    End Sub
    ''' <summary>
    ''' Runs on each paint of mChart. Axis lookups by "X" and "Y" can come back empty, and then
    ''' nothing is drawn or measured.
    ''' </summary>
    Private Sub UltraChart_FillSceneGraph(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.FillSceneGraphEventArgs) Handles mChart.FillSceneGraph
        Dim xAxis As Infragistics.UltraChart.Core.IAdvanceAxis
        Dim yAxis As Infragistics.UltraChart.Core.IAdvanceAxis
        xAxis = CType(e.Grid("X"), Infragistics.UltraChart.Core.IAdvanceAxis)
        yAxis = CType(e.Grid("Y"), Infragistics.UltraChart.Core.IAdvanceAxis)
        If Not xAxis Is Nothing And Not yAxis Is Nothing Then
            ' Converts the pixel drag rectangle to data values; the start point's Y becomes YMax
            ' because pixel Y grows downward while the data Y axis here grows upward.
            mStartEndExtent.XMax = xAxis.MapInverse(mEndPoint.X)
            mStartEndExtent.XMin = xAxis.MapInverse(mStartPoint.X)
            mStartEndExtent.YMax = yAxis.MapInverse(mStartPoint.Y)
            mStartEndExtent.YMin = yAxis.MapInverse(mEndPoint.Y)

            ' Data value of one pixel step at the chart centre, found by mapping two pixels one
            ' apart back to data values.
            mXchartScale = xAxis.MapInverse(mChart.Width / 2.0) - xAxis.MapInverse(mChart.Width / 2.0 - 1.0)
            mYchartScale = yAxis.MapInverse(mChart.Height / 2.0) - yAxis.MapInverse(mChart.Height / 2.0 - 1.0)

            ' The bound scatter points are only drawn as hidden, minimal point sets; the
            ' footprints added below replace them. Boxes found here are left as they are.
            For Each prim As Infragistics.UltraChart.Core.Primitives.Primitive In e.SceneGraph
                Dim ptypename As String = TypeName(prim)
                If TypeOf prim Is Infragistics.UltraChart.Core.Primitives.Box Then
                    Dim b As Infragistics.UltraChart.Core.Primitives.Box
                    b = CType(prim, Infragistics.UltraChart.Core.Primitives.Box)
                ElseIf TypeOf prim Is Infragistics.UltraChart.Core.Primitives.PointSet Then
                    Dim p As Infragistics.UltraChart.Core.Primitives.PointSet

                    p = CType(prim, Infragistics.UltraChart.Core.Primitives.PointSet)
                    p.Visible = False
                    p.Caps = Infragistics.UltraChart.Core.Primitives.PCaps.None
                    p.iconSize = Infragistics.UltraChart.Shared.Styles.SymbolIconSize.SizeXXSmall

                End If
            Next

            ' Overlap flags are indexed by tire number from 1, counting only live rows in the same
            ' order as this loop, so TireOverlapData(TireNumber) refers to the same tire.
            Dim TireOverlapData() As Boolean
            TireOverlapData = TireOverlap()
            Dim TireNumber As Integer = 0
            ' Loops by index rather than For Each so the raw row index i can be stored on each
            ' primitive as its Row, while the 1-based live count goes in Column.
            For i As Integer = 0 To mTireDS.Data.Rows.Count - 1
                Dim dr As DataRow = mTireDS.Data.Rows(i)
                If dr.RowState <> DataRowState.Deleted And dr.RowState <> DataRowState.Detached Then
                    Dim CA As Double
                    Dim S As Double
                    Dim X As Double
                    Dim Y As Double


                    CA = CType(dr("ContactArea"), Double)
                    S = CType(dr("Shape"), Double)
                    X = CType(dr("xCoordinate"), Double)
                    Y = CType(dr("yCoordinate"), Double)
                    TireNumber += 1
                    Dim x1 As Integer = 0
                    Dim y1 As Integer = 0
                    Dim x2 As Integer = 0
                    Dim y2 As Integer = 0
                    Dim FillColor As Color
                    Dim StrokeColor As Color
                    ' Checked before overlap, so an overlapping tire shows orange even when it is
                    ' selected.
                    If dr(mTireSelectorFlag).ToString = "True" Then
                        StrokeColor = Color.Black
                        FillColor = Color.Blue
                    Else
                        StrokeColor = Color.Black
                        FillColor = Color.White
                    End If
                    If TireOverlapData(TireNumber) = True Then
                        ' overlap
                        StrokeColor = Color.Black
                        FillColor = Color.Orange
                    End If
                    ' ShapeType 0 is drawn as an ellipse; any other value, including one that
                    ' AllowNull.IntegerValue turns into a non-zero number, is drawn as a box.
                    If AllowNull.IntegerValue(dr("ShapeType")) = 0 Then
                        ' cylinder
                        Dim r As Double
                        Dim l As Double
                        ' r is the half height and l the half width, chosen so that pi * r * l
                        ' equals the contact area and r / l equals S. Example: CA 100, S 4 gives r
                        ' = 11.28 and l = 2.82.
                        r = Math.Sqrt(CA * S / Math.PI)
                        l = 0.0#
                        If r = 0.0# Then
                            'if area is 0 will divide by zero so lets just re-test for zero
                            r = 2.5
                            l = 2.5
                        Else
                            l = CA / (Math.PI * r)
                        End If

                        ' Corners are mapped to pixels separately, so the drawn size follows the
                        ' current zoom; Y + r maps to the upper pixel row.
                        x1 = xAxis.Map(X - l)
                        y1 = yAxis.Map(Y + r)
                        x2 = xAxis.Map(X + l)
                        y2 = yAxis.Map(Y - r)
                        Dim pEllipse As Infragistics.UltraChart.Core.Primitives.Ellipse
                        ' The second point carries the pixel width and height as absolute
                        ' differences, so the order of the mapped corners does not matter.
                        pEllipse = New Infragistics.UltraChart.Core.Primitives.Ellipse(New Point(x1, y1), New Point(Math.Abs(x1 - x2), Math.Abs(y1 - y2)))
                        pEllipse.PE.Fill = FillColor
                        pEllipse.PE.Stroke = StrokeColor
                        pEllipse.PE.StrokeWidth = 1
                        pEllipse.Row = i
                        pEllipse.Column = TireNumber
                        pEllipse.Layer = e.ChartCore.GetChartLayer
                        pEllipse.Chart = mChart.ChartType
                        ' Value keeps the tire centre in data units, passed through Point, for hit
                        ' testing and tooltips on the primitive.
                        pEllipse.Value = New Point(X, Y)
                        pEllipse.Caps = Infragistics.UltraChart.Core.Primitives.PCaps.HitTest Or Infragistics.UltraChart.Core.Primitives.PCaps.Skin
                        e.SceneGraph.Add(pEllipse)
                    Else
                        ' assume rect ( shapetype = Wide base singe, narrow base dual, or flat base All Weather
                        Dim h As Double
                        Dim w As Double

                        ' h is the height and w the width, with w * h equal to the contact area
                        ' and h / w equal to S. Example: CA 100, S 4 gives h = 20 and w = 5.
                        h = Math.Sqrt(CA * S)
                        w = 0.0#
                        If h = 0.0# Then
                            'if area is 0 will divide by zero so lets just re-test for zero
                            h = 5.0
                            w = 5.0
                        Else
                            w = CA / h
                        End If

                        ' get rectangle from area (CA) and shape factor (S) if shape factor is 0 then give h a contstant value of 5

                        x1 = xAxis.Map(X - w / 2)
                        y1 = yAxis.Map(Y + h / 2)
                        x2 = xAxis.Map(X + w / 2)
                        y2 = yAxis.Map(Y - h / 2)


                        Dim pRect As Infragistics.UltraChart.Core.Primitives.Box
                        pRect = New Infragistics.UltraChart.Core.Primitives.Box(New Drawing.Rectangle(x1, y1, Math.Abs(x1 - x2), Math.Abs(y1 - y2)))
                        pRect.PE.Fill = FillColor
                        pRect.PE.Stroke = StrokeColor
                        pRect.PE.StrokeWidth = 1
                        pRect.Row = i
                        pRect.Column = TireNumber
                        pRect.Layer = e.ChartCore.GetChartLayer
                        pRect.Chart = mChart.ChartType
                        pRect.Value = New Point(X, Y)
                        pRect.Caps = Infragistics.UltraChart.Core.Primitives.PCaps.HitTest Or Infragistics.UltraChart.Core.Primitives.PCaps.Skin
                        e.SceneGraph.Add(pRect)
                    End If
                    If mDisplayTireNumbers = True Then
                        Dim AText As Infragistics.UltraChart.Core.Primitives.Text
                        ' The label sits 10 pixels above the upper-left corner of the footprint
                        ' just drawn, so x1 and y1 must stay set by both shape branches.
                        AText = New Infragistics.UltraChart.Core.Primitives.Text(New Point(x1, y1 - 10), TireNumber.ToString)
                        AText.PE.Fill = System.Drawing.Color.Red
                        e.SceneGraph.Add(AText)
                    End If
                End If
            Next

            ' Each live evaluation row becomes its own one-point point set, drawn as a large gold
            ' square at the mapped coordinates.
            If mDisplayEvaluationPoints = True Then
                For Each dr As DataRow In mEvaluationDS.Data.Rows
                    If dr.RowState <> DataRowState.Deleted And dr.RowState <> DataRowState.Detached Then
                        Dim DP() As Infragistics.UltraChart.Core.Primitives.DataPoint
                        ReDim DP(0)
                        Dim x1 As Integer = xAxis.Map(dr("xCoordinate"))
                        Dim y1 As Integer = yAxis.Map(dr("yCoordinate"))
                        DP(0) = New Infragistics.UltraChart.Core.Primitives.DataPoint(x1, y1)
                        Dim ps As Infragistics.UltraChart.Core.Primitives.PointSet
                        ps = New Infragistics.UltraChart.Core.Primitives.PointSet(DP, Infragistics.UltraChart.Shared.Styles.SymbolIcon.Rectangle, Infragistics.UltraChart.Shared.Styles.SymbolIconSize.SizeLarge)
                        ps.Visible = True
                        ps.PE.Stroke = System.Drawing.Color.Black
                        ps.PE.Fill = System.Drawing.Color.Gold
                        e.SceneGraph.Add(ps)
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' True once AddLayers has stored a tire data set with a table. FillSceneGraph and TireOverlap
    ''' read mTireDS without such a check.
    ''' </summary>
    Friend Function DataIsInitialized() As Boolean
        Return Not mTireDS Is Nothing AndAlso mTireDS.Data IsNot Nothing
    End Function
    ''' <summary>
    ''' Builds the same footprint bounds as FillSceneGraph, in data units, and flags every tire
    ''' whose bounds meet another's. Each new tire is tested against all earlier ones, so each pair
    ''' is compared once and both get marked.
    ''' </summary>
    Friend Function TireOverlap() As Boolean()
        ' VB array bounds are upper limits, so Rows.Count + 1 slots exist; tire numbers run from 1
        ' and slot 0 is never set.
        Dim Overlap(mTireDS.Data.Rows.Count) As Boolean
        Dim TireRect(mTireDS.Data.Rows.Count) As RectangleF
        Dim TireNumber As Integer = 0
        For Each dr As DataRow In mTireDS.Data.Rows
            If dr.RowState <> DataRowState.Deleted And dr.RowState <> DataRowState.Detached Then
                Dim CA As Double
                Dim S As Double
                Dim X As Double
                Dim Y As Double


                ' The size formulas below must stay in step with FillSceneGraph so the orange
                ' flags match the drawn shapes.
                CA = CType(dr("ContactArea"), Double)
                S = CType(dr("Shape"), Double)
                X = CType(dr("xCoordinate"), Double)
                Y = CType(dr("yCoordinate"), Double)
                TireNumber += 1
                Dim x1 As Single = 0
                Dim y1 As Single = 0
                Dim x2 As Single = 0
                Dim y2 As Single = 0
                If AllowNull.IntegerValue(dr("ShapeType")) = 0 Then
                    ' cylinder
                    Dim r As Double
                    Dim l As Double
                    r = Math.Sqrt(CA * S / Math.PI)
                    l = 0.0#
                    If r = 0.0# Then
                        'if area is 0 will divide by zero so lets just re-test for zero
                        r = 2.5
                        l = 2.5
                    Else
                        l = CA / (Math.PI * r)
                    End If

                    x1 = CType(X - l, Single)
                    y1 = CType(Y + r, Single)
                    x2 = CType(X + l, Single)
                    y2 = CType(Y - r, Single)
                Else
                    ' assume rect ( shapetype = Wide base singe, narrow base dual, or flat base All Weather
                    Dim h As Double
                    Dim w As Double

                    h = Math.Sqrt(CA * S)
                    w = 0.0#
                    If h = 0.0# Then
                        'if area is 0 will divide by zero so lets just re-test for zero
                        h = 5.0
                        w = 5.0
                    Else
                        w = CA / h
                    End If

                    ' get rectangle from area (CA) and shape factor (S) if shape factor is 0 then give h a contstant value of 5

                    x1 = CType(X - w / 2, Single)
                    y1 = CType(Y + h / 2, Single)
                    x2 = CType(X + w / 2, Single)
                    y2 = CType(Y - h / 2, Single)
                End If
                ' RectangleF.IntersectsWith uses strict comparisons, so rectangles that only share
                ' an edge are not flagged.
                TireRect(TireNumber) = New RectangleF(x1, y1, Math.Abs(x1 - x2), Math.Abs(y1 - y2))
                Overlap(TireNumber) = False
                ' Only earlier tires are searched because later ones test against this one when
                ' their turn comes.
                For SearchTire As Integer = 1 To TireNumber - 1
                    If TireRect(TireNumber).IntersectsWith(TireRect(SearchTire)) Then
                        Overlap(TireNumber) = True
                        Overlap(SearchTire) = True
                    End If
                Next
            End If
        Next
        Return Overlap
    End Function

    ''' <summary>
    ''' Fits the view to the drag rectangle from the last paint, using one scale for both axes so
    ''' shapes are not distorted. A rectangle with no positive width or height leaves the view
    ''' unchanged.
    ''' </summary>
    Public Sub Zoom()
        If mStartEndExtent.XMax > mStartEndExtent.XMin And mStartEndExtent.YMax > mStartEndExtent.YMin Then
            With mChart
                Dim dx As Double
                Dim dy As Double
                dx = .Width - (.Axis.X.Extent * 2) - .Axis.X.Margin.Near.Value - .Axis.X.Margin.Far.Value
                dy = .Height - (.Axis.Y.Extent * 2) - .Axis.Y.Margin.Near.Value - .Axis.Y.Margin.Far.Value
                Dim cDeltaX As Double
                Dim cDeltaY As Double
                cDeltaX = .Axis.X.RangeMax - .Axis.X.RangeMin
                cDeltaY = .Axis.Y.RangeMax - .Axis.Y.RangeMin
                Dim ddxratio As Double
                Dim ddyratio As Double
                ddxratio = cDeltaX / dx
                ddyratio = cDeltaY / dy

                Dim DrillDownStage As ChartExtents
                Dim DrillDown As ChartExtents
                DrillDown = New ChartExtents
                DrillDownStage = New ChartExtents
                Dim ddY As Double

                DrillDownStage.XMax = mStartEndExtent.XMax
                DrillDownStage.XMin = mStartEndExtent.XMin
                DrillDownStage.YMax = mStartEndExtent.YMax
                DrillDownStage.YMin = mStartEndExtent.YMin


                ' The larger units-per-pixel ratio wins so the whole selection fits on both axes.
                ' Example: a 60 by 20 selection in a 600 by 400 plot gives 0.1 and 0.05, so mRatio
                ' is 0.1 and Y gets 40 units.
                cDeltaX = DrillDownStage.XMax - DrillDownStage.XMin
                ddY = DrillDownStage.YMax - DrillDownStage.YMin
                ddxratio = cDeltaX / dx
                ddyratio = ddY / dy
                If ddxratio >= ddyratio Then
                    mRatio = ddxratio
                Else
                    mRatio = ddyratio
                End If
                ' X is centred on the selection while Y starts at its bottom edge, so spare room
                ' on Y appears above the selection.
                DrillDown.XMax = ((DrillDownStage.XMax + DrillDownStage.XMin) + dx * mRatio) / 2
                DrillDown.XMin = ((DrillDownStage.XMax + DrillDownStage.XMin) - dx * mRatio) / 2
                DrillDown.YMax = DrillDownStage.YMin + dy * mRatio * mffact
                DrillDown.YMin = DrillDownStage.YMin
                mPanX = Math.Abs(DrillDown.XMax - DrillDown.XMin) * mScaleFactor
                mPanY = Math.Abs(DrillDown.YMax - DrillDown.YMin) * mScaleFactor
                .Axis.X.RangeMax = DrillDown.XMax
                .Axis.X.RangeMin = DrillDown.XMin
                ' Custom range type makes the chart keep the RangeMin and RangeMax set here
                ' instead of scaling to the data.
                .Axis.X.RangeType = Infragistics.UltraChart.Shared.Styles.AxisRangeType.[Custom]
                .Axis.X.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
                .Axis.Y.RangeMax = DrillDown.YMax
                .Axis.Y.RangeMin = DrillDown.YMin
                .Axis.Y.RangeType = Infragistics.UltraChart.Shared.Styles.AxisRangeType.[Custom]
                .Axis.Y.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
            End With
        End If
    End Sub
    ''' <summary>
    ''' Shrinks both spans by mScaleFactor about their centres. Example: X 0..100 becomes 5..95 and
    ''' the pan step becomes 9.
    ''' </summary>
    Public Sub ZoomIn()
        With mChart.Axis.X
            .RangeType = Infragistics.UltraChart.Shared.Styles.AxisRangeType.[Custom]
            Dim ddx As Double
            Dim ddxCenter As Double
            ddx = (.RangeMax - .RangeMin) * (1 - mScaleFactor) / 2
            ddxCenter = (.RangeMax + .RangeMin) / 2
            .RangeMax = ddxCenter + ddx
            .RangeMin = ddxCenter - ddx
            mPanX = Math.Abs(.RangeMax - .RangeMin) * mScaleFactor
        End With
        With mChart.Axis.Y
            .RangeType = Infragistics.UltraChart.Shared.Styles.AxisRangeType.[Custom]
            Dim ddy As Double
            Dim ddyCenter As Double
            ddy = (.RangeMax - .RangeMin) * (1 - mScaleFactor) / 2
            ddyCenter = (.RangeMax + .RangeMin) / 2
            .RangeMax = ddyCenter + ddy
            .RangeMin = ddyCenter - ddy
            mPanY = Math.Abs(.RangeMax - .RangeMin) * mScaleFactor
        End With

        'this seems wierd but...if we want it to decend in even steps 
        'we can not use the YMax expanded it must be autoscalled through
        'the zoom ration...tough call and may have to have special pan and zoom
        'routines just for this application
        mRatio *= (1 - mScaleFactor)

    End Sub
    ''' <summary>
    ''' Widens both spans by mScaleFactor about their centres. Example: X 0..100 becomes -5..105
    ''' with a pan step of 11, so zooming in then out leaves 99 percent of the first span.
    ''' </summary>
    Public Sub ZoomOut()
        With mChart.Axis.X
            .RangeType = Infragistics.UltraChart.Shared.Styles.AxisRangeType.[Custom]
            Dim ddx As Double
            Dim ddxCenter As Double
            ddx = (.RangeMax - .RangeMin) * (1 + mScaleFactor) / 2
            ddxCenter = (.RangeMax + .RangeMin) / 2
            .RangeMax = ddxCenter + ddx
            .RangeMin = ddxCenter - ddx
            mPanX = Math.Abs(.RangeMax - .RangeMin) * mScaleFactor
        End With
        With mChart.Axis.Y
            .RangeType = Infragistics.UltraChart.Shared.Styles.AxisRangeType.[Custom]
            Dim ddy As Double
            Dim ddyCenter As Double
            ddy = (.RangeMax - .RangeMin) * (1 + mScaleFactor) / 2
            ddyCenter = (.RangeMax + .RangeMin) / 2
            .RangeMax = ddyCenter + ddy
            .RangeMin = ddyCenter - ddy
            mPanY = Math.Abs(.RangeMax - .RangeMin) * mScaleFactor
        End With

        'this seems wierd but...if we want it to decend in even steps 
        'we can not use the YMax expanded it must be autoscalled through
        'the zoom ration...tough call and may have to have special pan and zoom
        'routines just for this application
        mRatio *= (1 + mScaleFactor)
    End Sub
    ''' <summary>
    ''' Moves the Y range by one pan step, a tenth of the visible span at the last zoom, reset or
    ''' resize.
    ''' </summary>
    Public Sub PanUp()
        With mChart.Axis.Y
            .RangeMin = .RangeMin + mPanY
            .RangeMax = .RangeMax + mPanY
        End With
    End Sub
    Public Sub PanDown()
        With mChart.Axis.Y
            .RangeMin = .RangeMin - mPanY
            .RangeMax = .RangeMax - mPanY
        End With
    End Sub
    Public Sub PanLeft()
        With mChart.Axis.X
            .RangeMin = .RangeMin - mPanX
            .RangeMax = .RangeMax - mPanX
        End With
    End Sub
    Public Sub PanRight()
        With mChart.Axis.X
            .RangeMin = .RangeMin + mPanX
            .RangeMax = .RangeMax + mPanX
        End With
    End Sub
    ''' <summary>
    ''' Fits the full padded data extents using the larger of the two units-per-pixel ratios.
    ''' Example: extents -10..110 by -10..60 in a 600 by 200 plot give 0.2 and 0.35, so mRatio is
    ''' 0.35, X becomes -55..155 and Y becomes -10..60.
    ''' </summary>
    Public Sub Reset()
        With mChart
            Dim dx As Double
            Dim dy As Double
            dx = .Width - (.Axis.X.Extent * 2) - .Axis.X.Margin.Near.Value - .Axis.X.Margin.Far.Value
            dy = .Height - (.Axis.Y.Extent * 2) - .Axis.Y.Margin.Near.Value - .Axis.Y.Margin.Far.Value
            Dim cDeltaX As Double
            Dim cDeltaY As Double
            cDeltaX = mExtents.XMax - mExtents.XMin
            cDeltaY = mExtents.YMax - mExtents.YMin
            Dim ddxratio As Double
            Dim ddyratio As Double

            ddxratio = cDeltaX / dx
            ddyratio = cDeltaY / dy
            If ddxratio >= ddyratio Then
                mRatio = ddxratio
            Else
                mRatio = ddyratio
            End If
            Dim DrillDown As ChartExtents
            DrillDown = New ChartExtents

            ' Centres X on the data while Y starts at the data minimum, matching Zoom and the
            ' resize handler.
            DrillDown.XMax = ((mExtents.XMax + mExtents.XMin) + dx * mRatio) / 2
            DrillDown.XMin = ((mExtents.XMax + mExtents.XMin) - dx * mRatio) / 2
            DrillDown.YMax = mExtents.YMin + dy * mRatio * mffact
            DrillDown.YMin = mExtents.YMin
            mPanX = Math.Abs(DrillDown.XMax - DrillDown.XMin) * mScaleFactor
            mPanY = Math.Abs(DrillDown.YMax - DrillDown.YMin) * mScaleFactor
            .Axis.X.RangeMax = DrillDown.XMax
            .Axis.X.RangeMin = DrillDown.XMin
            .Axis.X.RangeType = Infragistics.UltraChart.Shared.Styles.AxisRangeType.[Custom]
            .Axis.X.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart

            .Axis.Y.RangeMax = DrillDown.YMax
            .Axis.Y.RangeMin = DrillDown.YMin
            .Axis.Y.RangeType = Infragistics.UltraChart.Shared.Styles.AxisRangeType.[Custom]
            .Axis.Y.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        End With
    End Sub


    Public Sub SetFocus()
        mChart.Focus()
    End Sub
    ''' <summary>
    ''' Stores the display options, fits the view and binds new data. This first Reset works from
    ''' the previous extents; CreateGearLayer calls Reset again once the new extents are known.
    ''' </summary>
    Public Sub AddNewLayers(ByVal GraphDataSets As IDescribeGraphDataSets, ByVal TireSelectorFlag As String, ByVal DisplayTireNumbers As Boolean, ByVal DisplayEvaluationPoints As Boolean, ByVal AxisUnits As String)
        mDisplayEvaluationPoints = DisplayEvaluationPoints
        mDisplayTireNumbers = DisplayTireNumbers
        mTireSelectorFlag = TireSelectorFlag
        Reset()
        AddLayers(GraphDataSets, AxisUnits)
    End Sub
    ''' <summary>
    ''' Invalidate and Update repaint at once, which re-runs FillSceneGraph with the new column, and
    ''' DoEvents then handles pending messages. The two setters below work the same way.
    ''' </summary>
    Public Sub SetTireSelectionFlag(ByVal TireSelectorFlag As String)
        mTireSelectorFlag = TireSelectorFlag
        mChart.Invalidate()
        mChart.Update()
        Application.DoEvents()
    End Sub
    Public Sub SetDisplayTireNumbers(ByVal DisplayTireNumbers As Boolean)
        mDisplayTireNumbers = DisplayTireNumbers
        mChart.Invalidate()
        mChart.Update()
        Application.DoEvents()
    End Sub
    Public Sub SetDisplayEvaluationPoints(ByVal DisplayEvaluationPoints As Boolean)
        mDisplayEvaluationPoints = DisplayEvaluationPoints
        mChart.Invalidate()
        mChart.Update()
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' The first data set supplies the tire footprints and the scatter binding, and the second
    ''' supplies the evaluation points; both are kept for FillSceneGraph to read on every paint.
    ''' </summary>
    Protected Sub AddLayers(ByVal GraphDataSets As IDescribeGraphDataSets, ByVal AxisUnits As String)
        Dim GraphDS As New System.Data.DataSet
        GraphDS.DataSetName = "GraphDS"
        GraphDS.EnforceConstraints = False
        mTireDS = GraphDataSets.DataSets(0)
        mEvaluationDS = GraphDataSets.DataSets(1)
        Dim Gear As IDescribeAGraphDataSet
        Gear = GraphDataSets.DataSets(0)
        Dim t As DataTable = Gear.Data.Copy
        t.TableName = Gear.Name
        GraphDS.Tables.Add(t)
        CreateGearLayer(Gear, AxisUnits)

    End Sub
    ''' <summary>
    ''' Returns the column maximum in X and minimum in Y, padded by 10 each way and rounded by CInt.
    ''' With no live rows the range is -10..10.
    ''' </summary>
    Protected Function GetDataRange(ByVal GearData As DataTable, ByVal ColumnName As String) As System.Drawing.Point
        Dim pt As New System.Drawing.Point
        ' It occured to me that maybe we should bypass datarows with an original row state of deleted.  If you delete a row
        ' and add a new one using that same ident, then it seems to save the deleted row first then the new one.
        ' If we bypass the deleted row the chart wont be trying to find getitle that doesn't exist of the bookmark not existing
        If (From r As DataRow In GearData.Rows Where r.RowState <> DataRowState.Deleted AndAlso r.RowState <> DataRowState.Detached).Count > 0 Then
            pt.X = CInt(GearData.Compute("Max(" & ColumnName & ")", ""))
            pt.Y = CInt(GearData.Compute("Min(" & ColumnName & ")", ""))
        Else
            pt.X = 0
            pt.Y = 0
        End If
        pt.X += 10
        pt.Y -= 10
        Return pt
    End Function

    ''' <summary>
    ''' Sets up the scatter chart from the data set's axis format, builds the extents from the
    ''' padded column ranges and fits the view before binding. DataBind triggers the paint in which
    ''' FillSceneGraph draws the footprints.
    ''' </summary>
    Protected Sub CreateGearLayer(ByVal PlotLayerSet As IDescribeAGraphDataSet, ByVal AxisUnits As String)
        With mChart
            .ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.ScatterChart
            .ScatterChart.Icon = Infragistics.UltraChart.Shared.Styles.SymbolIcon.Plus
            .ScatterChart.ColumnX = PlotLayerSet.Data.Columns.IndexOf(PlotLayerSet.Format.XAxis.ChartDataColumnName)
            .ScatterChart.ColumnY = PlotLayerSet.Data.Columns.IndexOf(PlotLayerSet.Format.YAxis.ChartDataColumnName)
            ' Points are grouped by the first column; the plus markers it makes are hidden in
            ' FillSceneGraph.
            .ScatterChart.GroupByColumn = 0
            .ScatterChart.UseGroupByColumn = True
            Dim XLimits As Drawing.Point = GetDataRange(PlotLayerSet.Data, PlotLayerSet.Format.XAxis.ChartDataColumnName)
            Dim YLimits As Drawing.Point = GetDataRange(PlotLayerSet.Data, PlotLayerSet.Format.YAxis.ChartDataColumnName)

            mExtents = New ChartExtents
            ' GetDataRange puts the maximum in X and the minimum in Y, so the two fields are
            ' crossed over into the extents here.
            mExtents.XMax = XLimits.X
            mExtents.XMin = XLimits.Y
            mExtents.YMax = YLimits.X
            mExtents.YMin = YLimits.Y
            Reset()
            .TitleLeft.Text = String.Format("Y ({0})", AxisUnits)
            .TitleLeft.VerticalAlign = System.Drawing.StringAlignment.Center
            .TitleLeft.HorizontalAlign = System.Drawing.StringAlignment.Center
            .TitleLeft.Visible = True
            .TitleBottom.Text = String.Format("X ({0})", AxisUnits)
            .TitleBottom.HorizontalAlign = System.Drawing.StringAlignment.Center
            .TitleBottom.Visible = True
            .Tooltips.FormatString = "<DATA_VALUE_X>, <DATA_VALUE_Y>"
            .Tooltips.Format = Infragistics.UltraChart.Shared.Styles.TooltipStyle.DataValueXnY
            ' Row labels come from the "Number" column, which must exist in the bound table;
            ' IndexOf returns -1 when it does not.
            .Data.RowLabelsColumn = PlotLayerSet.Data.Columns.IndexOf("Number")
            .DataSource = PlotLayerSet.Data
            .Data.ZeroAligned = True
            .DataBind()
        End With

    End Sub

End Class
