''' <summary>
''' A CymeFenChildCollection whose members belong to an owner of type OwnerType.
''' </summary>
Public Interface IChildCollection(Of OwnerType, MemberType As {New, IHaveObjectSelfAwareness(Of OwnerType)})
    Inherits CymeFenChildCollection(Of MemberType)
End Interface
