' Validation rule for one named DataGridView column, generic over the row's item type and the
' owning item's type. It decides per cell whether it applies and what error text to report.
Imports System.Windows.Forms
Public Interface IValidateGridColumn(Of RowItemType, OwningItemType)
    ReadOnly Property ColumnName() As String
    Function AppliesTo(Cell As DataGridViewCell, OwningItem As OwningItemType, RowItem As RowItemType) As Boolean
    Function ValidationError(Cell As DataGridViewCell, OwningItem As OwningItemType, RowItem As RowItemType) As String
End Interface
