' Adds a readable and writable Name to the identity from IHaveIdentity.
Namespace ApplicationAddIns
    Public Interface IHaveAName
        Inherits IHaveIdentity
        Property Name() As String
    End Interface
End Namespace
