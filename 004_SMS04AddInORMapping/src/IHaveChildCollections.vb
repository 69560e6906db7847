''' <summary>
''' Accepts a child collection that can save changes, together with a class UID string.
''' </summary>
Public Interface IHaveChildCollections

    Sub AddChildCollection(ClassUID As String, Collection As ISaveChanges)

End Interface
