Imports SMS04.ApplicationAddIns

''' <summary>
''' A named, owned group of tires that can take its values from another bogie.
''' </summary>
Public Interface CymeFenBogie
    Inherits IHaveIdentity, IHaveAName, IHaveAnOwner

    ReadOnly Property Tires As IEnumerable(Of CymeFenGearTire)

    Sub CopyFrom(sourceBogie As CymeFenBogie)

End Interface
