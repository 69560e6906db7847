''' <summary>
''' Tells whether an object holds edits that are not yet saved.
''' </summary>
Public Interface IManageChanges
    ReadOnly Property HasChanges() As Boolean
End Interface
