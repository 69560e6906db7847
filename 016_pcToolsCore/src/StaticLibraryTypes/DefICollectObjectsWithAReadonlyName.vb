Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    Partial Public Class DefICollectObjectsWithAReadonlyName(Of ItemType As SMS04.ApplicationAddIns.IHaveAreadonlyName)
        ''' <summary>
        ''' First item with this UniqueID, in list order; Nothing when none matches.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(UniqueID As String) As ItemType Implements ICollectObjectsWithAReadonlyName(Of ItemType).Item
            Get
                Return Me.FirstOrDefault(Function(i) i.UniqueID = UniqueID)
            End Get
        End Property
        ''' <summary>
        ''' Follows list order, not the order of WhichOnes; unknown IDs add nothing.
        ''' </summary>
        Public Function Items(WhichOnes As List(Of String)) As List(Of ItemType) Implements ICollectObjectsWithAReadonlyName(Of ItemType).Items
            Return Me.Where(Function(i) WhichOnes.Contains(i.UniqueID)).ToList
        End Function
        ''' <summary>
        ''' Built anew on every read: one UniqueID and Name pair per item, in list order.
        ''' </summary>
        Public ReadOnly Property Names As ListItemMembers Implements ICollectObjectsWithAReadonlyName(Of ItemType).Names
            Get
                Dim rv As New ListItemMembers
                For Each i As ItemType In Me
                    rv.Add(i.UniqueID, i.Name)
                Next
                Return rv
            End Get
        End Property
    End Class
End Namespace
