''' <summary>
''' Exposes the DataSet behind a view, together with an Update operation.
''' </summary>
Public Interface IAmAnUpdatableDataView

    ReadOnly Property Dataset() As DataSet

    Overloads Sub Update()

End Interface
