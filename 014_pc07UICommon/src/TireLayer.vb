' Restyles the point markers of an UltraChart by acting as a custom layer that edits the scene
' after the chart has built it. The caller supplies TireDataSet and TireSelectorFlag, while the
' chart supplies Grid, bounds and the other ILayer members through plain properties.
' FillSceneGraph needs both X and Y axes in Grid, then maps each PointSet back to a row of
' TireDataSet.Data by its Row index. That row's ShapeType picks a circle or square icon, and the
' column named by TireSelectorFlag picks a blue or white fill with a black outline. Primitives of
' other types are left as the chart drew them.
Imports Infragistics.UltraChart.Core.Primitives
Imports Infragistics.UltraChart.Core
Imports Infragistics.UltraChart.Core.Layers
Imports Infragistics.UltraChart.Core.ColorModel
Imports Infragistics.UltraChart.Engine
Imports Infragistics.UltraChart.Resources
Imports SMS04.Graphs
Imports Infragistics.UltraChart.Data
Imports Infragistics.UltraChart.Shared.Styles

Public Class TireLayer

    Implements Infragistics.UltraChart.Core.Layers.ILayer

    ''' <summary>
    ''' Holds the name of a column in TireDataSet.Data, not a value; it must be set before
    ''' FillSceneGraph runs.
    ''' </summary>
    Private _tireSelectorFlag As String
    Private _tireDataSet As IDescribeAGraphDataSet

    Private _chartCore As Infragistics.UltraChart.Core.ChartCore
    Private _chartColorModel As Infragistics.UltraChart.Core.ColorModel.IColorModel
    Private _chartComponent As Infragistics.UltraChart.Resources.IChartComponent
    Private _chartData As Infragistics.UltraChart.Data.IChartData
    Private _grid As System.Collections.Hashtable
    Private _layerId As String
    Private _outerBound As System.Drawing.Rectangle
    Private _visible As Boolean

    ''' <summary>
    ''' Does nothing, so TireDataSet and TireSelectorFlag must be set through their properties
    ''' before the chart draws.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Property TireDataSet() As IDescribeAGraphDataSet
        Get
            Return _tireDataSet
        End Get
        Set(ByVal value As IDescribeAGraphDataSet)
            _tireDataSet = value
        End Set
    End Property

    Public Property TireSelectorFlag() As String
        Get
            Return _tireSelectorFlag
        End Get
        Set(ByVal value As String)
            _tireSelectorFlag = value
        End Set
    End Property

    ''' <summary>
    ''' Fill scene all primitives from data set
    ''' </summary>
    ''' <param name="scene">scene to fill</param>
    Public Sub FillSceneGraph(ByVal scene As Infragistics.UltraChart.Core.SceneGraph) Implements Infragistics.UltraChart.Core.Layers.ILayer.FillSceneGraph

        Dim xaxis As Infragistics.UltraChart.Core.IAdvanceAxis = CType(Grid("X"), Infragistics.UltraChart.Core.IAdvanceAxis)
        Dim yaxis As Infragistics.UltraChart.Core.IAdvanceAxis = CType(Grid("Y"), Infragistics.UltraChart.Core.IAdvanceAxis)

        ' Without both axes in Grid, the scene is left exactly as the chart built it.
        If xaxis Is Nothing Or yaxis Is Nothing Then Exit Sub

        For Each prim As Infragistics.UltraChart.Core.Primitives.Primitive In scene
            Select Case TypeName(prim)
                Case "Box"
                    Dim b As Box = CType(prim, Box)
                Case "PointSet"
                    Dim ps As PointSet = CType(prim, PointSet)

                    ' The primitive's Row indexes the rows of TireDataSet.Data, which assumes
                    ' those rows are in the same order as the chart's data; a point at Row 3 reads
                    ' the fourth DataRow.
                    Dim cur As DataRow = TireDataSet.Data.Rows(CType(ps, Primitive).Row)

                    'this section of code decides the (MapVehicleLayout.vb) shape of the marker
                    If CType(cur("ShapeType"), Int32) = 0 Then
                        ps.icon = SymbolIcon.Circle
                    Else
                        ps.icon = SymbolIcon.Square
                    End If
                    'this section of code decides the (MapVehicleLayout.vb) color of the marker
                    If cur(TireSelectorFlag).ToString = "True" Then
                        ps.PE.Stroke = Color.Black
                        ps.PE.Fill = Color.Blue
                    Else
                        ps.PE.Stroke = Color.Black
                        ps.PE.Fill = Color.White
                    End If
                Case Else
                    'unknown primitive
            End Select
        Next

    End Sub

#Region "Layer Implementation"

    Public Property ChartColorModel() As IColorModel Implements ILayer.ChartColorModel
        Get
            Return _chartColorModel
        End Get
        Set(ByVal value As IColorModel)
            _chartColorModel = value
        End Set
    End Property

    Public Property ChartComponent() As IChartComponent Implements ILayer.ChartComponent
        Get
            Return _chartComponent
        End Get
        Set(ByVal value As IChartComponent)
            _chartComponent = value
        End Set
    End Property

    Public Property ChartCore() As Infragistics.UltraChart.Core.ChartCore Implements ILayer.ChartCore
        Get
            Return _chartCore
        End Get
        Set(ByVal value As Infragistics.UltraChart.Core.ChartCore)
            _chartCore = value
        End Set
    End Property

    Public Property ChartData() As Infragistics.UltraChart.Data.IChartData Implements ILayer.ChartData
        Get
            Return _chartData
        End Get
        Set(ByVal value As Infragistics.UltraChart.Data.IChartData)
            _chartData = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same fixed text for every case.
    ''' </summary>
    Public Function GetDataInvalidMessage() As String Implements ILayer.GetDataInvalidMessage
        Return "Invalid Data."
    End Function

    ''' <summary>
    ''' Inner bounds equal OuterBound, so the layer uses the whole chart area with no padding.
    ''' </summary>
    Public Function GetInnerBounds() As System.Drawing.Rectangle Implements ILayer.GetInnerBounds
        Return OuterBound
    End Function

    ''' <summary>
    ''' Holds the chart's axes keyed by name; FillSceneGraph reads the "X" and "Y" entries.
    ''' </summary>
    Public Property Grid() As System.Collections.Hashtable Implements ILayer.Grid
        Get
            Return _grid
        End Get
        Set(ByVal value As System.Collections.Hashtable)
            _grid = value
        End Set
    End Property

    Public Property LayerID() As String Implements ILayer.LayerID
        Get
            Return _layerId
        End Get
        Set(ByVal value As String)
            _layerId = value
        End Set
    End Property

    ''' <summary>
    ''' Outer bounds of chart in pixels
    ''' </summary>
    Public Property OuterBound() As System.Drawing.Rectangle Implements ILayer.OuterBound
        Get
            Return _outerBound
        End Get
        Set(ByVal value As System.Drawing.Rectangle)
            _outerBound = value
        End Set
    End Property

    Public Property Visible() As Boolean Implements ILayer.Visible
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property
#End Region

End Class
