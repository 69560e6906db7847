Imports System.Collections.Generic
Imports SMS04.ApplicationAddIns

''' <summary>
''' The New constraint requires members to have a parameterless constructor, so the collection can
''' create them itself.
''' </summary>
Public Interface CymeFenChildCollection(Of MemberType As {IHaveObjectSelfAwareness, New})

    Sub [Delete](Item As MemberType)
    Function AddNewItem() As MemberType
    Function Items() As IEnumerable(Of MemberType)
    Function Item(UniqueID As String) As MemberType

End Interface
