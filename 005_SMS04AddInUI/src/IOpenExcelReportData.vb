' Contract through which Excel report code runs SQL into a DataSet and reads the current unit
' choice and thickness caption.
Imports System
Imports System.Data
Imports SMS04.ApplicationAddIns

Public Interface IOpenExcelReportData
	Function OpenDataset(ByVal SQL As String) As DataSet
	ReadOnly Property EnglishUnitsSelected() As Boolean
	ReadOnly Property ThicknessText() As String
End Interface
