''' <summary>
''' Looks up a member of a collection by its unique ID.
''' </summary>
Public Interface IHaveStandardIDsOnItemStuff(Of Out InstanceInterfaceType)
    ''' <summary>
    ''' An unknown ID gives Nothing.
    ''' </summary>
    Default ReadOnly Property Item(UniqueID As String) As InstanceInterfaceType
    ReadOnly Property ContainsUniqueID(UniqueID As String) As Boolean
End Interface
