' Describes one grid column: its caption, display order, visibility, width, and sort order and
' direction (None, Ascending or Descending).
Imports SMS04.ApplicationAddIns

Public Interface IDescribeAGridColumn
    Inherits IHaveIdentity

    Property Caption() As String
    Property Order() As Integer
    Property SortDirection() As SortDirectionEnum
    Property SortOrder() As Integer
    Property Visible() As Boolean
    Property Width() As Integer

    Enum SortDirectionEnum
        None
        Ascending
        Descending
    End Enum

End Interface
