Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Partial Public Class pcFormControllerBase(Of DataContextType As {IDataContext}, ProjectType As {IHaveProjectProperties})
    Partial MustInherit Class TreeAssignmentBase(Of AssignItemType As {IHaveAnFDR, IHaveAName})

        ''' <summary>
        ''' The FDR tree with each item placed under the leaf of its FDR. Items whose FDR has no leaf in the
        ''' tree (none, or unassigned) are handed back in Unassigned.
        ''' </summary>
        Protected Function FDRAssignmentTreeWithItems(Items As IEnumerable(Of AssignItemType), ByRef Unassigned As IEnumerable(Of IAssignTree.AssignableNode)) As IEnumerable(Of IAssignTree.IAssignmentNode)
            ' The tree is built first, and its leaves are then indexed by FDR UniqueID.
            Dim Tree As IEnumerable(Of IAssignTree.IAssignmentNode) = FDRAssignmentTree()
            Dim Leaves As New Dictionary(Of String, IAssignTree.InventoryLeafNode)
            ' The walk is breadth-first over the whole tree. Folder nodes queue their children,
            ' and leaf nodes are recorded.
            Dim Pending As New Queue(Of IAssignTree.IAssignmentNode)(Tree)
            While Pending.Count > 0
                Dim Node As IAssignTree.IAssignmentNode = Pending.Dequeue
                If TypeOf Node Is IAssignTree.InventoryLeafNode Then
                    ' The indexer assignment means that when two leaves share an FDRUID, the later
                    ' one wins instead of the call throwing.
                    Leaves(DirectCast(Node, IAssignTree.InventoryLeafNode).FDRUID) = DirectCast(Node, IAssignTree.InventoryLeafNode)
                ElseIf TypeOf Node Is IAssignTree.InventoryNode Then
                    For Each Child As IAssignTree.IAssignmentNode In DirectCast(Node, IAssignTree.InventoryNode)
                        Pending.Enqueue(Child)
                    Next
                End If
            End While
            Dim Rest As New List(Of IAssignTree.AssignableNode)
            For Each Item As AssignItemType In Items
                Dim ItemNode As New IAssignTree.AssignableNode(Item, Item.UniqueID, Item.Name)
                Dim Leaf As IAssignTree.InventoryLeafNode = Nothing
                ' An item with no FDR, or whose FDR has no leaf, goes to Rest. That covers
                ' unassigned records and records whose location UID is "UNASSIGNED".
                If Item.FDR IsNot Nothing AndAlso Leaves.TryGetValue(Item.FDR.UniqueID, Leaf) Then
                    ' Adding to the leaf changes the same tree object that is returned, so the
                    ' result carries the items.
                    Leaf.Add(ItemNode)
                Else
                    Rest.Add(ItemNode)
                End If
            Next
            ' Unassigned is always set, even when the list is empty.
            Unassigned = Rest
            Return Tree
        End Function

    End Class
End Class
