' Serves as the base for the surface categories, holding an identifier and three lists of layer
' types for the first, middle and bottom positions. The constructor turns each list of names into
' a list of layer types through LayerTypes. LayerMaterialsALL then merges the materials of every
' layer type in all three lists into one list without duplicates, and Name and UniqueID return the
' same string.
Imports System.Collections.Generic
Imports pcToolsCore

Namespace pcToolsCore.StaticLibraryTypes
Public MustInherit Class SurfaceCategoryBase
    'same item for all surface categories
    Private mFirstLayerTypes As List(Of LayerType)
    Private mMiddleLayerTypes As List(Of LayerType)
    Private mBottomLayerTypes As List(Of LayerType)
    Private mUniqueID As String

    Public Sub New(UniqueID As String, FirstLayerTypes As List(Of String), MiddleLayerTypes As List(Of String), BottomLayerTypes As List(Of String))
        mUniqueID = UniqueID
        mFirstLayerTypes = LayerTypes(FirstLayerTypes)
        mMiddleLayerTypes = LayerTypes(MiddleLayerTypes)
        mBottomLayerTypes = LayerTypes(BottomLayerTypes)
    End Sub

    Private Function LayerTypes(WhichOnes As List(Of String)) As List(Of LayerType)
        Return New List(Of LayerType)
    End Function

    'make sure that all layer types are populated
    'if not, then empty data will be returned
    '
    Public Function LayerMaterialsALL() As List(Of String)
        ' The set drops repeats, so a material found in both the first and bottom lists appears
        ' once. The result's order follows the set's enumeration, which HashSet does not promise.
        Dim Temp As New HashSet(Of String)
        AddItems(Temp, FirstLayerTypes)
        AddItems(Temp, MiddleLayerTypes)
        AddItems(Temp, BottomLayerTypes)
        Dim TheList As New List(Of String)
        For Each item As String In Temp
            TheList.Add(item)
        Next
        Return TheList
    End Function

    Private Sub AddItems(H As HashSet(Of String), List As List(Of LayerType))
        For Each Item As LayerType In List
            'Add all those layer items that aren't masked
            For Each Element As String In Item.LayerMaterials
                'Add LayerType if it is not already in the list
                If Not H.Contains(Element) Then H.Add(Element)
            Next
        Next
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return UniqueID
        End Get
    End Property

    Public ReadOnly Property UniqueID As String
        Get
            Return mUniqueID
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored list itself, so any code in the assembly that changes it also changes
    ''' what LayerMaterialsALL reads.
    ''' </summary>
    Friend ReadOnly Property FirstLayerTypes As List(Of LayerType)
        Get
            Return Me.mFirstLayerTypes
        End Get
    End Property

    Friend ReadOnly Property MiddleLayerTypes As List(Of LayerType)
        Get
            Return Me.mMiddleLayerTypes
        End Get
    End Property

    Friend ReadOnly Property BottomLayerTypes As List(Of LayerType)
        Get
            Return Me.mBottomLayerTypes
        End Get
    End Property

End Class
End Namespace
