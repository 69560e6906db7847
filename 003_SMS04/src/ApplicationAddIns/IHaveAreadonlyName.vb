' Adds a read-only Name to the identity from IHaveIdentity.
Namespace ApplicationAddIns
    Public Interface IHaveAreadonlyName
        Inherits IHaveIdentity
        ReadOnly Property Name() As String
    End Interface
End Namespace
