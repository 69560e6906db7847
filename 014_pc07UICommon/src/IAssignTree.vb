''' <summary>
''' An interface for lists of item which can be assigned to PreferredCutters.
'''  Shared by the Preferred Cutter list in the Autoassign Settings panel, and the
'''  Inventory list in the CutScheduling Scheduler Panel
''' </summary>
''' <remarks></remarks>
Public Interface IAssignTree

#Region " Properties "
#End Region

#Region " Methods "
    ''' <summary>
    ''' Returns the assignment tree by FDRAssignmentGroup, with all unassigned 
    '''   items of type T embedded in the tree.  When the tree is created the unassigned 
    '''   nodes are removed from the "Unassigned" and "real" assignments are embedded.
    '''   
    '''  This does not change the content of the original list _assignments.  This
    '''    is a one-time transformation to get a List(Of List(Of object))
    '''    which can be put into a treeview.
    '''  </summary>
    ''' <param name="Unassigned">The items that are not assigned to any treatment group. 
    ''' When the this function completes, the unassigned items can be displayed at the top of the treeview
    ''' in a node labeled "Unassigned", followed by the FDRAssignmentGroups as noted above</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FDRAssignmentTreeWithItems(ByRef Unassigned As IEnumerable(Of AssignableNode)) As IEnumerable(Of IAssignmentNode)

#Region "IAssignmentTreeEditActions"

    ''' <summary>
    ''' Assigns the item to the list indicated.
    ''' </summary>
    ''' <param name="ItemToAssign">The item to be assigned</param>
    ''' <param name="AssignedTo">The preferred cutter which the item will be assigned to.</param>
    ''' <returns>True if successful, false otherwise</returns>
    ''' <remarks></remarks>
    Function AssignItem(ItemToAssign As AssignableNode, AssignedTo As InventoryLeafNode) As Boolean

    ''' <summary>
    ''' Removes the item from the fdr it is assigned to, and returns it to the unassigned list.
    ''' </summary>
    ''' <param name="ItemToUnassign">The item which is going to be unassigned</param>
    ''' <returns>True if successful, false otherwise</returns>
    ''' <remarks></remarks>
    Function UnassignItem(ItemToUnassign As AssignableNode) As Boolean

    ''' <summary>
    ''' Removes any instances of the item braces from the assignment list.
    ''' </summary>
    ''' <param name="ItemToDelete">The item to be removed from the Assignment list.</param>
    ''' <remarks></remarks>
    Sub DeleteItem(ItemToDelete As AssignableNode)

#End Region

#End Region

#Region " Nested Classes "

    ''' <summary>
    ''' Common type so group nodes, leaves and assignable items can share one child list; Name is
    ''' the display text.
    ''' </summary>
    Interface IAssignmentNode
        ReadOnly Property Name As String
    End Interface

    ''' <summary>
    ''' A intermediate node in the Inventory List (e.g. "West Region")
    ''' </summary>
    ''' <remarks></remarks>
    Class InventoryNode
        Inherits List(Of IAssignmentNode)
        Implements IAssignmentNode

        Sub New(Name As String)
            _Name = Name
        End Sub
        Private _Name As String
        ReadOnly Property Name As String Implements IAssignmentNode.Name
            Get
                Return _Name
            End Get
        End Property
        ''' <summary>
        ''' Controls that show objects through ToString display the Name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Name
        End Function
    End Class

    ''' <summary>
    ''' A leaf node in the Inventory List (e.g. "WA16001158, Agricultural 80 RE")
    ''' </summary>
    ''' <remarks></remarks>
    Class InventoryLeafNode
        Inherits InventoryNode

        ''' <summary>
        ''' FDRUID identifies the record; ToString still returns the short Name, not FullName.
        ''' </summary>
        Sub New(FDRUID As String, Name As String, FullName As String)
            MyBase.New(Name)
            _FDRUID = FDRUID
            _FullName = FullName
        End Sub
        Private _FullName As String
        ReadOnly Property FullName As String
            Get
                Return _FullName
            End Get
        End Property
        Private _FDRUID As String
        ReadOnly Property FDRUID As String
            Get
                Return _FDRUID
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A node in the Assignable subtree (e.g. "100148150 [100x500] 14:00-16:00") 
    ''' </summary>
    ''' <remarks></remarks>
    Class AssignableNode
        Implements IAssignmentNode
        ''' <summary>
        ''' Untyped payload: callers cast it back. Only the reference is read-only; the object it
        ''' points to can still change.
        ''' </summary>
        Public ReadOnly Item As Object

        ''' <summary>
        ''' Equals is not overridden, so two nodes with the same UniqueID are still different
        ''' objects to List.Contains and List.Remove.
        ''' </summary>
        Sub New(Item As Object, UniqueID As String, Name As String)
            Me.Item = Item
            _UniqueID = UniqueID
            _Name = Name
        End Sub
        Private _Name As String
        ReadOnly Property Name As String Implements IAssignmentNode.Name
            Get
                Return _Name
            End Get
        End Property
        Private _UniqueID As String
        ReadOnly Property UniqueID As String
            Get
                Return _UniqueID
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return Me.Name
        End Function
    End Class

#End Region

End Interface
