Namespace Graphs

    ''' <summary>
    ''' The data sets that one graph plots, in drawing order.
    ''' </summary>
    Public Interface IDescribeGraphDataSets
        ReadOnly Property DataSets As IList(Of IDescribeAGraphDataSet)
    End Interface

    ''' <summary>
    ''' One plotted series: its rows and the format that says how they are drawn.
    ''' </summary>
    Public Interface IDescribeAGraphDataSet
        ReadOnly Property Name As String
        ReadOnly Property Format As IDescribeAGraphFormat
        ReadOnly Property Data As DataTable
    End Interface

    ''' <summary>
    ''' An axis of a graph; ChartDataColumnName is the data column plotted along it.
    ''' </summary>
    Public Interface IDescribeAGraphAxis
        ReadOnly Property ChartDataColumnName As String
    End Interface

End Namespace
