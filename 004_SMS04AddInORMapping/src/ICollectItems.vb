' Declares collections of identifiable items. The non-generic interface covers deleting an item by
' identity, three kinds of clearing, and saving changes through ISaveChanges. The generic
' interface adds enumeration, an owner, a count, and binding lists for user interfaces, optionally
' through an invoke helper. It also adds several ways to create items: in memory only, by copying
' a pattern, by adding an existing item, or by adding a new named one.
Imports SMS04.ApplicationAddIns

Public Interface ICollectItems
    Inherits ISaveChanges
    ''' <summary>
    ''' Save defaults to True, so callers that pass only the item get the saving variant.
    ''' </summary>
    Sub [Delete](WhichOne As IHaveIdentity, Optional ByVal Save As Boolean = True)

    Sub Clear()
    Sub ClearConcrete()
    Sub ClearPending()

End Interface

''' <summary>
''' The Out modifier lets a collection of a derived item interface be used where a collection of its
''' base interface is expected.
''' </summary>
Public Interface ICollectItems(Of Out InstanceInterfaceType As IHaveIdentity)
    Inherits System.Collections.Generic.IEnumerable(Of InstanceInterfaceType),
                ICollectItems, IHaveACollectionOwner, IHaveStandardIDsOnItemStuff(Of InstanceInterfaceType)

    ReadOnly Property Count() As Integer
    ReadOnly Property Members() As IEnumerable(Of InstanceInterfaceType)
    ReadOnly Property MembersForUI() As ComponentModel.IBindingList

    Function MembersForUIWitInvokeHelper(helper As IBindingListInvokeHelper) As ComponentModel.IBindingList
    Function NewItemInMemoryOnly(Optional NewName As String = "", Optional CopyFrom As IHaveIdentity = Nothing, Optional NameFieldLength As Integer = 50,
                                  Optional ForceThisUniqueID As String = "") As InstanceInterfaceType

    Function CopyAndAddNewItem(Optional ByVal NewName As String = "",
                Optional PatternToCopy As IHaveIdentity = Nothing) As InstanceInterfaceType

    Function AddItem(NewItem As IHaveIdentity, Optional ByVal Save As Boolean = True) As InstanceInterfaceType
    Function AddNewItem(Optional ByVal NewName As String = "", Optional ByVal Save As Boolean = True) As InstanceInterfaceType
    ReadOnly Property NamesPartNumberOrder() As IList(Of ListItem)




End Interface
