Namespace Graphs

    ''' <summary>
    ''' Plain holders of the graph descriptions.
    ''' </summary>
    Public Class DefIDescribeGraphDataSets
        Implements IDescribeGraphDataSets

        Private ReadOnly mDataSets As New List(Of IDescribeAGraphDataSet)

        ''' <summary>The graph's title and subtitle are not drawn here.</summary>
        Public Sub New(Title As String, Subtitle As String)
        End Sub

        Public ReadOnly Property DataSets As IList(Of IDescribeAGraphDataSet) Implements IDescribeGraphDataSets.DataSets
            Get
                Return mDataSets
            End Get
        End Property
    End Class

    Public Class DefIDescribeAGraphDataSet
        Implements IDescribeAGraphDataSet

        Public Sub New(Name As String, Format As IDescribeAGraphFormat, Data As DataTable)
            Me.Name = Name
            Me.Format = Format
            Me.Data = Data
        End Sub

        Public ReadOnly Property Name As String Implements IDescribeAGraphDataSet.Name
        Public ReadOnly Property Format As IDescribeAGraphFormat Implements IDescribeAGraphDataSet.Format
        Public ReadOnly Property Data As DataTable Implements IDescribeAGraphDataSet.Data
    End Class

    ''' <summary>
    ''' An axis: whether it shows, its size, title and number format, its range and major steps, the data column
    ''' plotted along it, its minor steps and its units. Only the data column is read; the charts scale their own axes.
    ''' </summary>
    Public Class DefIDescribeAGraphAxis
        Implements IDescribeAGraphAxis

        Public Sub New(Visible As Boolean, Size As Double, Title As String, NumberFormat As String, Minimum As Double, Maximum As Double,
                       MajorStep As Double, ChartDataColumnName As String, MinorStep As Double, Units As String)
            Me.ChartDataColumnName = ChartDataColumnName
        End Sub

        Public ReadOnly Property ChartDataColumnName As String Implements IDescribeAGraphAxis.ChartDataColumnName
    End Class

    ''' <summary>
    ''' How a series is drawn: its title and chart type (not read), both axes, its colour and its point icon.
    ''' </summary>
    Public Class DefIDescribeAGraphFormat
        Implements IDescribeAGraphFormat

        Public Sub New(Title As String, ChartType As String, XAxis As IDescribeAGraphAxis, YAxis As IDescribeAGraphAxis)
            Me.XAxis = XAxis
            Me.YAxis = YAxis
        End Sub

        Public Property SetColor As Color Implements IDescribeAGraphFormat.SetColor
        Public Property Icon As IDescribeAGraphFormat.IconType Implements IDescribeAGraphFormat.Icon
        Public ReadOnly Property XAxis As IDescribeAGraphAxis Implements IDescribeAGraphFormat.XAxis
        Public ReadOnly Property YAxis As IDescribeAGraphAxis Implements IDescribeAGraphFormat.YAxis
    End Class

End Namespace
