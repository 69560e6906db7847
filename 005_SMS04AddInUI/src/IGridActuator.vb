' Settings that a grid takes: header and row heights, text wrapping, and a column settings table.
Imports System.Data

Public Interface IGridActuator
	Property ColumnHeadersHeight As Integer
	Property RowHeight As Integer
	Property wrapText As Boolean
	Property columnSettings As DataTable
End Interface
