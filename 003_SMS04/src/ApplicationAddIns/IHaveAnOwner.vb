' Gives an implementing object one readable and writable Owner string.
Namespace ApplicationAddIns
    Public Interface IHaveAnOwner
        Property Owner() As String
    End Interface
End Namespace
