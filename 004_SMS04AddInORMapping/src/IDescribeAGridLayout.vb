' Describes a saved grid layout: its columns, header and row heights, line colours, font and count
' of frozen columns. The nested TableData class attaches a layout, plus a tool name and a table
' name, to a DataTable. It keeps all three in the table's ExtendedProperties under fixed keys, so
' they stay with that DataTable object. When a key is missing, the getters return an empty string
' or Nothing.
Imports System.Collections.Generic
Imports System.Data

Public Interface IDescribeAGridLayout

    Property WrapColumns() As Boolean
    Function Columns() As IList(Of IDescribeAGridColumn)
    ReadOnly Property HeaderHeight() As Integer
    ReadOnly Property RowHeight() As Integer
    ReadOnly Property VerticalLineColor() As Color
    ReadOnly Property HorizontalLineColor() As Color
    ReadOnly Property Font() As Font
    ReadOnly Property ColsFrozen() As Integer

    Class TableData
        Private Const LayoutID As String = "Layout"
        Private Const LayoutToolName As String = "LayoutToolName"
        Private Const LayoutTableName As String = "LayoutTableName"

        Public Shared Property LayoutTool(Item As DataTable) As String
            Get
                If Item.ExtendedProperties.ContainsKey(LayoutToolName) Then
                    Return Item.ExtendedProperties(LayoutToolName).ToString
                End If
                Return ""
            End Get
            Set(value As String)
                ' Setting through the indexer adds the key when it is absent and replaces any
                ' earlier value.
                Item.ExtendedProperties(LayoutToolName) = value
            End Set
        End Property

        Public Shared Property LayoutTable(Item As DataTable) As String
            Get
                If Item.ExtendedProperties.ContainsKey(LayoutTableName) Then
                    Return Item.ExtendedProperties(LayoutTableName).ToString
                End If
                Return ""
            End Get
            Set(value As String)
                Item.ExtendedProperties(LayoutTableName) = value
            End Set
        End Property

        Public Shared Property Layout(Item As DataTable) As IDescribeAGridLayout
            Get
                If Item.ExtendedProperties.ContainsKey(LayoutID) Then
                    ' CType throws InvalidCastException if the value stored under this key does
                    ' not implement IDescribeAGridLayout.
                    Return CType(Item.ExtendedProperties(LayoutID), IDescribeAGridLayout)
                End If
                Return Nothing
            End Get
            Set(value As IDescribeAGridLayout)
                Item.ExtendedProperties(LayoutID) = value
            End Set
        End Property

        ''' <summary>
        ''' Removes only the layout entry; the tool and table names stay on the table.
        ''' </summary>
        Public Shared Sub RemoveLayout(Item As DataTable)
            If Item.ExtendedProperties.ContainsKey(LayoutID) Then
                Item.ExtendedProperties.Remove(LayoutID)
            End If
        End Sub

    End Class

End Interface
