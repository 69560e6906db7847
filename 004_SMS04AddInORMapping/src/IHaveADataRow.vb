''' <summary>
''' Gives the DataRow that an object wraps, so collections can copy and compare rows.
''' </summary>
Public Interface IHaveADataRow
    ReadOnly Property ObjectRow() As DataRow
End Interface
