' Builds a DataSet with a single table for ISM report rows. Each row names a branch, section,
' layer model and station, with the station's position and its ISM value. The constants supply the
' table and column names, so code that fills or reads the table uses the same strings the
' constructor used.
Imports System.Data

Namespace DS

    Public Class LEEP_ISMReportDataSet
        Inherits DataSet

        Friend Sub New(projectName As String, isEnglishUnits As Boolean)
            Dim lISMReportDatatable As New DataTable(LEEP_ISMReportDataSet.ReportTableName)
            With lISMReportDatatable.Columns
                .Add(LEEP_ISMReportDataSet.BranchIDColumnName, GetType(String))
                .Add(LEEP_ISMReportDataSet.BranchNameColumnName, GetType(String))
                .Add(LEEP_ISMReportDataSet.SectionNameColumnName, GetType(String))
                .Add(LEEP_ISMReportDataSet.LayerModelNameColumnName, GetType(String))
                .Add(LEEP_ISMReportDataSet.StationIDColumnName, GetType(String))
                ' Station position is an Integer column and the ISM value a Double; every other
                ' column is a String.
                .Add(LEEP_ISMReportDataSet.StationPositionColumnName, GetType(Integer))
                .Add(LEEP_ISMReportDataSet.ISMValueColumnName, GetType(Double))
            End With
            Tables.Add(lISMReportDatatable)
        End Sub

        Public Const ReportTableName As String = "ISMReportData"
        Public Const BranchIDColumnName As String = "Branch"
        Public Const BranchNameColumnName As String = "BranchName"
        Public Const SectionNameColumnName As String = "Section"
        Public Const LayerModelNameColumnName As String = "LayerModel"
        Public Const StationIDColumnName As String = "Station"
        Public Const StationPositionColumnName As String = "StationPosition"
        Public Const ISMValueColumnName As String = "ISM"

        Public ReadOnly Property ReportTable As DataTable
            Get
                ' Looks the table up by name, so it returns the table made in the constructor only
                ' while that table keeps its name in this set.
                Return Tables(ReportTableName)
            End Get
        End Property

    End Class

End Namespace
