' An abstract chart base that draws tires and evaluation points on a FlexChart as annotations
' placed in data coordinates. A subclass supplies the tires, the points and the outline color. The
' constructor creates the annotation layers, then GridSetup adds the legend series and the origin
' lines. ReloadData is the redraw path: it clears the tire, number and point layers, sets the axis
' titles, computes view bounds from the tire centers, tests each tire for overlap, draws its shape
' and number, records whether any tire is overlapped, and finally draws the evaluation points.
Imports C1.Win.Chart.Annotation
Imports C1.Win.Chart
Imports C1.Chart
Imports System.Drawing
Imports SMS04AddIn.UI.OrientationCalcAddIn.Resources
Imports Common.UI


Public MustInherit Class VehicleChartBase(Of ControllerType As FormControllerBase, FormType As Form)
    Inherits C1FlexChartBase(Of ControllerType, FormType)

#Region "Annotation layers"
    ''' <summary>
    ''' Each kind of mark has its own layer so ReloadData can clear it separately;
    ''' AnnotationLayerOrigin is filled once in GridSetup and is never cleared.
    ''' </summary>
    Protected ReadOnly PointAnnotationLayer As AnnotationLayer
    Protected ReadOnly TireAnnotationLayer As AnnotationLayer
    Protected ReadOnly TireNumberAnnotationLayer As AnnotationLayer
    Protected ReadOnly AnnotationLayerOrigin As AnnotationLayer
#End Region
    ''' <summary>
    ''' Tire model used for drawing: Area and ShapeRatio determine Size, and Location is the center
    ''' of the shape.
    ''' </summary>
    Public Interface IUITire
        Enum TireShape
            [Ellipse]
            [Rectangle]
        End Enum

        ''' <summary>
        ''' FillColor compares State with each of these values by equality, so the numbers are not
        ''' tested as separate bits.
        ''' </summary>
        Enum TireState
            Normal = 0
            Selected = 1
            Overlapped = 2
            Unavailable = 4
        End Enum

        Property Number As String
        Property Shape As TireShape
        Property ShapeRatio As Double
        Property Area As Double
        Property State As TireState
        Property Location As PointF
        ReadOnly Property Size As SizeF

        ReadOnly Property BoundingBox As RectangleF

        ReadOnly Property FillColor As Color
        ReadOnly Property IsIntersect As Boolean

        Sub CalculateIntersect(allTires As IEnumerable(Of IUITire))
    End Interface

    Public Class DefaultUITire
        Implements IUITire



        Property Number As String Implements IUITire.Number
        Property Shape As IUITire.TireShape Implements IUITire.Shape
        Property ShapeRatio As Double Implements IUITire.ShapeRatio
        Property Area As Double Implements IUITire.Area


        Overridable Property State As IUITire.TireState Implements IUITire.State
        Property Location As PointF Implements IUITire.Location


        ''' <summary>
        ''' Size is derived so that the drawn shape has the given Area, with ShapeRatio = height /
        ''' width. For a rectangle with Area 200 and ratio 2: side = 10, giving 10 x 20. For an
        ''' ellipse with Area 8π and ratio 2: radius = sqrt(8π/π/2) = 2, giving 4 x 8, and π·2·4 =
        ''' 8π.
        ''' </summary>
        ReadOnly Property Size As SizeF Implements IUITire.Size
            Get
                If Shape = IUITire.TireShape.Ellipse Then
                    Dim radius = Math.Sqrt(Area / Math.PI / ShapeRatio)
                    Return New SizeF(2 * radius, 2 * radius * ShapeRatio)
                ElseIf Shape = IUITire.TireShape.Rectangle Then
                    Dim side = Math.Sqrt(Area / ShapeRatio)
                    Return New SizeF(side, side * ShapeRatio)
                Else
                    Return New SizeF(10, 10)
                End If
            End Get
        End Property

        ReadOnly Property BoundingBox As RectangleF Implements IUITire.BoundingBox
            Get
                ' The box is centered on Location, so it reaches half the Size to each side.
                Return New RectangleF(New PointF(Location.X - Size.Width / 2, Location.Y - Size.Height / 2), Size)
            End Get
        End Property
        ''' <summary>
        ''' The same shared colors are used by the legend series in GridSetup, so the legend matches
        ''' the tire fills.
        ''' </summary>
        ReadOnly Property FillColor As Color Implements IUITire.FillColor
            Get
                If State = IUITire.TireState.Overlapped Then Return overlappingTireColor
                If State = IUITire.TireState.Unavailable Then Return unavailableTireColor
                If State = IUITire.TireState.Selected Then Return selectedTireColor
                If State = IUITire.TireState.Normal Then Return deselectedTireColor
            End Get
        End Property

        ReadOnly Property IsIntersect As Boolean Implements IUITire.IsIntersect


        ''' <summary>
        ''' The flag is reset first, so a repeated call does not keep an earlier true. The tire
        ''' skips itself by reference and stops at the first overlapping box.
        ''' RectangleF.IntersectsWith needs a real overlap, so boxes that only touch at an edge do
        ''' not count.
        ''' </summary>
        Public Sub CalculateIntersect(allTires As IEnumerable(Of IUITire)) Implements IUITire.CalculateIntersect
            _IsIntersect = False
            For Each tire In allTires
                If tire Is Me Then Continue For
                If Me.BoundingBox.IntersectsWith(tire.BoundingBox) Then
                    _IsIntersect = True
                    Return
                End If
            Next
        End Sub

    End Class
    ''' <summary>
    ''' Subclasses supply these values; ReloadData reads them on every reload.
    ''' </summary>
    Protected MustOverride ReadOnly Property MyTires As IEnumerable(Of IUITire)
    Protected MustOverride ReadOnly Property MyEvaluationPoints As IEnumerable(Of Tuple(Of Double, Double))
    Protected MustOverride ReadOnly Property StrokeColor As Color
#Region "private geom/color variables"
    Private Shared ReadOnly selectedTireColor As Color = Color.Blue
    Private Shared ReadOnly deselectedTireColor As Color = Color.White
    Private Shared ReadOnly overlappingTireColor As Color = Color.OrangeRed
    Private Shared ReadOnly unavailableTireColor As Color = Color.LightGray
    Private Shared ReadOnly tireEdgeColor As Color = Color.Gray
    Private Shared ReadOnly snapPointFillColor As Color = Color.LightBlue
    Private Shared ReadOnly snapPointEdgeColor As Color = Color.LightGray
#End Region

    Protected Sub New(C As ControllerType, ctl As FlexChart, parent As BindingBase)
        MyBase.New(C, ctl, parent)

        AnnotationLayerOrigin = New AnnotationLayer(ctl)

        TireAnnotationLayer = New AnnotationLayer(ctl)
        PointAnnotationLayer = New AnnotationLayer(ctl)
        TireNumberAnnotationLayer = New AnnotationLayer(ctl)

        GridSetup()
    End Sub

    ''' <summary>
    ''' The four series get no data here; they only carry a name, a legend group and the same fill
    ''' and edge colors as the annotations.
    ''' </summary>
    Private Sub GridSetup()

        ctl.Series.Clear()

        Dim calcFlag = New Series() With {.Name = "Calculation flag", .LegendGroup = "Tires", .SymbolMarker = C1.Chart.SymbolMarker.Circle}
        calcFlag.Style.FillColor = selectedTireColor
        calcFlag.Style.StrokeColor = tireEdgeColor
        ctl.Series.Add(calcFlag)
        Dim overlap = New Series() With {.Name = "Overlapping Tire", .LegendGroup = "Tires", .SymbolMarker = C1.Chart.SymbolMarker.Circle}
        overlap.Style.FillColor = overlappingTireColor
        overlap.Style.StrokeColor = tireEdgeColor
        ctl.Series.Add(overlap)
        Dim tireSeries = New Series() With {.Name = "Tire", .LegendGroup = "Tires", .SymbolMarker = C1.Chart.SymbolMarker.Circle}
        tireSeries.Style.FillColor = deselectedTireColor
        tireSeries.Style.StrokeColor = tireEdgeColor
        ctl.Series.Add(tireSeries)
        Dim pointSeries = New Series() With {.Name = "Evaluation Points", .LegendGroup = "Points", .SymbolMarker = C1.Chart.SymbolMarker.Circle}
        pointSeries.Style.FillColor = Color.Gold
        pointSeries.Style.StrokeColor = Color.Black
        ctl.Series.Add(pointSeries)

        ' The horizontal origin line spans ±100000 data units, while the vertical line runs only
        ' from 0 up to +100000.
        AnnotationLayerOrigin.Annotations.Add(New Line("", New PointF(-100000, 0), New PointF(100000, 0)) With {.Attachment = AnnotationAttachment.DataCoordinate})
        AnnotationLayerOrigin.Annotations.Add(New Line("", New PointF(0, 0), New PointF(0, 100000)) With {.Attachment = AnnotationAttachment.DataCoordinate})

    End Sub

    Public Sub OnUnitsChanged(isEnglish As Boolean)
        If (isEnglish) Then
            ctl.AxisX.Title = "X (in.)"
            ctl.AxisY.Title = "Y (in.)"
        Else
            ctl.AxisX.Title = "X (mm)"
            ctl.AxisY.Title = "Y (mm)"
        End If

    End Sub

    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
    End Sub

    ''' <summary>
    ''' Only ReloadData updates this value, and it is based on each tire's State, not on
    ''' IsIntersect.
    ''' </summary>
    Protected ReadOnly Property TiresOverlap As Boolean
        Get
            Return _TiresOverlap
        End Get
    End Property
    Private _TiresOverlap As Boolean = False

    Protected Sub ReloadData(showTireNumbers As Boolean, showEvaluationPoints As Boolean, Optional withResize As Boolean = False)
        TireAnnotationLayer.Annotations.Clear()
        TireNumberAnnotationLayer.Annotations.Clear()
        PointAnnotationLayer.Annotations.Clear()

        ' The axis titles are refreshed on every reload, so a change of units is picked up by the
        ' next redraw.
        OnUnitsChanged(Controller.EnglishUnitsSelected)

        ' The list is taken once, so the bounds, the intersection tests and the drawing all work
        ' on the same tire instances.
        Dim tires = MyTires.ToList

        ' Despite the names, the TopLeft values collect the largest coordinates and the
        ' BottomRight values the smallest. With no tires they fall back to the origin, so the
        ' bounds stay finite.
        Dim TopLeft_Y As Single = Single.MinValue
        Dim BottomRight_Y As Single = Single.MaxValue
        Dim TopLeft_X As Single = Single.MinValue
        Dim BottomRight_X As Single = Single.MaxValue

        For Each Tire In tires
            TopLeft_X = Math.Max(Tire.Location.X, TopLeft_X)
            BottomRight_X = Math.Min(Tire.Location.X, BottomRight_X)
            TopLeft_Y = Math.Max(Tire.Location.Y, TopLeft_Y)
            BottomRight_Y = Math.Min(Tire.Location.Y, BottomRight_Y)
        Next
        If tires.Count = 0 Then
            TopLeft_X = 0 : BottomRight_X = 0
            TopLeft_Y = 0 : BottomRight_Y = 0
        End If

        ' The margin is always 100 inches. It is 100 in English units and 2540 in metric units.
        Dim boundsMargin As Single = 100

        If Not Controller.EnglishUnitsSelected Then
            boundsMargin *= 25.4
        End If

        ' Only tire centers are used, not their sizes. Example in English units: centers with X
        ' from -50 to 150 and Y from 0 to 80 give bounds X = -150, Y = -100, width 400, height
        ' 280.
        Dim bounds = New RectangleF(BottomRight_X - boundsMargin, BottomRight_Y - boundsMargin, TopLeft_X - BottomRight_X + 2 * boundsMargin, TopLeft_Y - BottomRight_Y + 2 * boundsMargin)
        _CurrentDataBounds = bounds
        If withResize Then SetMaxedView()

        For Each Tire In tires
            ' Each tire is tested against the whole list, so a reload makes n² box comparisons.
            Tire.CalculateIntersect(tires)
            DrawTire(TireAnnotationLayer, Tire)
            If showTireNumbers Then
                DrawNumber(TireNumberAnnotationLayer, Tire)
            End If
        Next

        ' The check runs after every tire has been drawn and reads State only.
        _TiresOverlap = tires.Any(Function(t) t.State = IUITire.TireState.Overlapped)
        If showEvaluationPoints Then
            For Each point In MyEvaluationPoints
                DrawPoint(PointAnnotationLayer, point)
            Next
        End If

    End Sub

    Public Overrides Sub ScaleAnnotations(scalar As Single)
        For Each a In TireAnnotationLayer.Annotations
            Dim annot As AnnotationBase = a
        Next
        ctl.Refresh()
    End Sub

#Region "Drawing Functions"
    ''' <summary>
    ''' A small gold circle is centered on the point's (Item1, Item2) data position.
    ''' </summary>
    Private Sub DrawPoint(layer As AnnotationLayer, Point As Tuple(Of Double, Double))
        Dim mainGridPoints = New Circle("", 4) With {
            .Location = New PointF(Point.Item1, Point.Item2),
            .Attachment = AnnotationAttachment.DataCoordinate,
            .Position = AnnotationPosition.Center
        }
        mainGridPoints.Style.StrokeWidth = 1
        mainGridPoints.Style.StrokeColor = Color.Black
        mainGridPoints.Style.FillColor = Color.Gold
        layer.Annotations.Add(mainGridPoints)
    End Sub

    Private Sub DrawNumber(Layer As AnnotationLayer, tire As IUITire)
        Dim TireNumber As String = tire.Number
        Dim tn As New Text(TireNumber)
        ' The number is anchored at the tire's left edge and 10 data units past its edge on the
        ' larger-Y side.
        tn.Location = New PointF(tire.Location.X - tire.Size.Width / 2, tire.Location.Y + tire.Size.Height / 2 + 10)
        tn.Attachment = AnnotationAttachment.DataCoordinate
        tn.Style.Font = New Font(ctl.Font.FontFamily, 10, FontStyle.Bold)
        tn.Position = AnnotationPosition.Top
        tn.Style.StrokeColor = Color.Red
        Layer.Annotations.Add(tn)
    End Sub

    ''' <summary>
    ''' The shape type selects the polygon builder. The stroke comes from the subclass's StrokeColor
    ''' and the fill from the tire's state-based FillColor.
    ''' </summary>
    Private Sub DrawTire(Layer As AnnotationLayer, tire As IUITire)

        Dim annotat As Shape = Nothing
        If tire.Shape = IUITire.TireShape.Ellipse Then
            annotat = CreateEllipse(tire)
        ElseIf tire.Shape = IUITire.TireShape.Rectangle Then
            annotat = CreateRectangle(tire)
        End If

        annotat.Attachment = AnnotationAttachment.DataCoordinate
        ' The tooltip shows the number and the center, for example "7 (12.5,-40)".
        annotat.TooltipText = String.Format("{0} ({1},{2})", tire.Number, tire.Location.X, tire.Location.Y)
        annotat.Style.StrokeColor = StrokeColor
        annotat.Style.StrokeWidth = 1
        annotat.Style.FillColor = tire.FillColor
        annotat.ContentStyle.Font = New Font(ctl.Font.FontFamily, 10, FontStyle.Bold)
        annotat.ContentStyle.StrokeColor = Color.Red


        Layer.Annotations.Add(annotat)

    End Sub

    ''' <summary>
    ''' The ellipse is approximated by a polygon with about 16 vertices spaced π/8 apart. Sin drives
    ''' X and Cos drives Y, so theta = 0 gives the vertex (X, Y + height/2). The content center sits
    ''' 8 data units inside the edge at the smaller Y.
    ''' </summary>
    Private Function CreateEllipse(tire As IUITire) As Shape
        Dim resolution As Double = Math.PI / 8.0
        Dim tireAnnotation = New Polygon("") With {.ContentCenter = New PointF(tire.Location.X, tire.Location.Y - tire.Size.Height / 2 + 8)}
        For theta = 0 To 2 * Math.PI Step resolution
            tireAnnotation.Points.Add(New PointF(tire.Location.X + CSng(Math.Sin(theta) * tire.Size.Width / 2), tire.Location.Y + CSng(Math.Cos(theta) * tire.Size.Height / 2)))
        Next
        Return tireAnnotation
    End Function

    ''' <summary>
    ''' The corners are added starting at (+halfWidth, +halfHeight) and go around through the other
    ''' three sign combinations, so the outline does not cross itself. Adding a SizeF to a PointF
    ''' offsets the point.
    ''' </summary>
    Private Function CreateRectangle(tire As IUITire) As Polygon
        Dim tireAnnotation = New Polygon("") With {.ContentCenter = New PointF(tire.Location.X, tire.Location.Y - tire.Size.Height / 2 + 8)}
        Dim halfWidth = tire.Size.Width / 2
        Dim halfHeight = tire.Size.Height / 2
        tireAnnotation.Points.Add(tire.Location + New SizeF(halfWidth, halfHeight))
        tireAnnotation.Points.Add(tire.Location + New SizeF(-halfWidth, halfHeight))
        tireAnnotation.Points.Add(tire.Location + New SizeF(-halfWidth, -halfHeight))
        tireAnnotation.Points.Add(tire.Location + New SizeF(halfWidth, -halfHeight))
        Return tireAnnotation
    End Function
#End Region


End Class
