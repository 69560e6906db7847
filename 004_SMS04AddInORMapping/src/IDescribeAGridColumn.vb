Imports SMS04.ApplicationAddIns

Public Interface IDescribeAGridColumn
    Inherits IHaveIdentity

    ''' <summary>
    ''' None is listed first, so an unset value of this enum is None.
    ''' </summary>
    Enum SortDirectionEnum
        None
        Ascending
        Descending
    End Enum

End Interface
