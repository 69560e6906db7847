''' <summary>
''' A rule for the cells of one grid column, found by the column's name. An empty cell passes only when
''' AllowEmpty; any other value goes to OnValidationError, which returns "" when the value is fine.
''' </summary>
Public MustInherit Class GridColumnValidatorBase(Of RowItemType, OwningItemType)
    Implements IValidateGridColumn(Of RowItemType, OwningItemType)

    Private ReadOnly mColumnName As String
    Private ReadOnly mAllowEmpty As Boolean

    ''' <summary>The column's name as the user reads it in the messages.</summary>
    Protected ReadOnly ColumnNameForUserErrorMessage As String

    Protected Sub New(ColumnName As String, ColumnNameForUserErrorMessage As String, AllowEmpty As Boolean)
        mColumnName = ColumnName
        Me.ColumnNameForUserErrorMessage = ColumnNameForUserErrorMessage
        mAllowEmpty = AllowEmpty
    End Sub

    Public ReadOnly Property ColumnName As String Implements IValidateGridColumn(Of RowItemType, OwningItemType).ColumnName
        Get
            Return mColumnName
        End Get
    End Property

    Public Function AppliesTo(Cell As DataGridViewCell, OwningItem As OwningItemType, RowItem As RowItemType) As Boolean Implements IValidateGridColumn(Of RowItemType, OwningItemType).AppliesTo
        Return Cell.OwningColumn IsNot Nothing AndAlso Cell.OwningColumn.Name = mColumnName
    End Function

    Public Function ValidationError(Cell As DataGridViewCell, OwningItem As OwningItemType, RowItem As RowItemType) As String Implements IValidateGridColumn(Of RowItemType, OwningItemType).ValidationError
        If Cell.Value Is Nothing OrElse IsDBNull(Cell.Value) OrElse Cell.Value.ToString.Trim = "" Then
            Return If(mAllowEmpty, "", $"{ColumnNameForUserErrorMessage} is required.")
        End If
        Return OnValidationError(Cell, OwningItem, RowItem)
    End Function

    Protected MustOverride Function OnValidationError(Cell As DataGridViewCell, OwningItem As OwningItemType, RowItem As RowItemType) As String

End Class

''' <summary>
''' The cell must hold a number above zero.
''' </summary>
Public Class PositiveDoubleValidator(Of RowItemType, OwningItemType)
    Inherits GridColumnValidatorBase(Of RowItemType, OwningItemType)

    Public Sub New(ColumnName As String, ColumnNameForUserErrorMessage As String, AllowEmpty As Boolean)
        MyBase.New(ColumnName, ColumnNameForUserErrorMessage, AllowEmpty)
    End Sub

    Protected Overrides Function OnValidationError(Cell As DataGridViewCell, OwningItem As OwningItemType, RowItem As RowItemType) As String
        Dim Number As Double
        If Not Double.TryParse(Cell.Value.ToString, Number) Then Return $"{ColumnNameForUserErrorMessage} must be a number."
        If Number <= 0 Then Return $"{ColumnNameForUserErrorMessage} must be positive."
        Return ""
    End Function

End Class
