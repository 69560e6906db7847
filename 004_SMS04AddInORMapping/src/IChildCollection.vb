Imports System.Collections.Generic
Imports SMS04.ApplicationAddIns

''' <summary>
''' The New constraint requires members to have a parameterless constructor, so the collection can
''' create them itself.
''' </summary>
Public Interface IChildCollection(Of MemberType As {IHaveObjectSelfAwareness, New})

    Sub [Delete](Item As MemberType)
    Function AddNewItem() As MemberType
    Function Items() As IEnumerable(Of MemberType)
    Function Item(UniqueID As String) As MemberType

End Interface

''' <summary>
''' An IChildCollection whose members belong to an owner of type OwnerType.
''' </summary>
Public Interface IChildCollection(Of OwnerType, MemberType As {New, IHaveObjectSelfAwareness(Of OwnerType)})
    Inherits IChildCollection(Of MemberType)
End Interface
