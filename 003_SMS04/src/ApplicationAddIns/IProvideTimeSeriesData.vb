Imports System.Data

Namespace ApplicationAddIns
    ''' <summary>
    ''' An empty DataSet carries only columns and structure, so forms can bind before any data is
    ''' loaded.
    ''' </summary>
    Public Interface IProvideTimeSeriesData
        'this gets the Schema for datasets used on forms supporting inspection level events.
        Function GetEmptyInspectionDataset() As DataSet
    End Interface
End Namespace
