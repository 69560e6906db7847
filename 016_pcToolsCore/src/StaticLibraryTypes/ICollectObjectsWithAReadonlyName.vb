Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    '   Common Interface for static type library lists
    Public Interface ICollectObjectsWithAReadonlyName(Of ItemType As IHaveAreadonlyName)
        Inherits System.Collections.Generic.IList(Of ItemType)

#Region "Properties"
        ''' <summary>
        ''' Selects several items by their ID strings. The default indexer below selects one.
        ''' </summary>
        Function Items(WhichOnes As List(Of String)) As List(Of ItemType)
        ''' <summary>
        ''' This string overload of the default indexer sits beside the integer indexer inherited
        ''' from IList.
        ''' </summary>
        Default ReadOnly Property Item(UniqueID As String) As ItemType
        ''' <summary>
        ''' UniqueID and Name of every item, for choice lists.
        ''' </summary>
        ReadOnly Property Names As ListItemMembers
#End Region

    End Interface

End Namespace
