' Describes one add-in report table: its identity, name, summary or detail level, a DataView of
' its rows, and saving under a temporary name, overwriting by default.
Namespace ApplicationAddIns
    Public Interface IAmAnAddInReportTable
        Enum SummaryOrDetail
            Summary
            Detail
        End Enum

        ReadOnly Property UniqueID() As String
        ReadOnly Property Name() As String
        ReadOnly Property Level() As SummaryOrDetail
        Function Datatable() As DataView
        Sub SaveAsTemporaryTable(ByVal TemporaryTableName As String, Optional ByVal OverwriteExisting As Boolean = True)
    End Interface
End Namespace
