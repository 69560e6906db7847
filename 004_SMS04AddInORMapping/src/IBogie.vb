' A named, owned bogie that lists its tires and copies from another bogie.
Imports SMS04.ApplicationAddIns

Public Interface IBogie
    Inherits IHaveIdentity, IHaveAName, IHaveAnOwner

    ReadOnly Property Tires As IEnumerable(Of IGearTire)

    Sub CopyFrom(sourceBogie As IBogie)

End Interface
