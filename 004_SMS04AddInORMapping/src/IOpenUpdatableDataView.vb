''' <summary>
''' The optional field names default to empty strings.
''' </summary>
Public Interface IOpenUpdatableDataView
    'SELECT command must include a "Key"
    '(pk is a composite of a number of fields, and must match the length of the set of field names)
    'this may not be the same as the VID of a table, but must be unique


    Function OpenUpdatableDataView(SQL As String,
                                   Tablename As String,
                                   Optional UniqueIDFieldName As String = "",
                                   Optional NamefieldName As String = "",
                                   Optional OwnerFieldName As String = "") As IAmAnUpdatableDataView

End Interface
