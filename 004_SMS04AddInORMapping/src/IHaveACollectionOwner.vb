' Gives a collection the identity of the object that owns it.
Imports SMS04.ApplicationAddIns

Public Interface IHaveACollectionOwner

    ReadOnly Property Owner() As IHaveIdentity

End Interface
