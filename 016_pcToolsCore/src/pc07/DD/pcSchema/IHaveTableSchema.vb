' Describes a database schema in the abstract: each table's name and primary key, its typed
' columns in declared order, and its foreign keys.
Namespace pc07.DD.pcSchema
Public Interface IHaveTableNameAndPK
    ReadOnly Property TableName As String
    ReadOnly Property PK As String
End Interface
Public Interface ITableColumn
    ''' <summary>
    ''' Numbered explicitly from 0 to 7; keep these numbers if the values are ever stored or
    ''' compared as integers.
    ''' </summary>
    Enum SupportedColumnTypes
        TypeString = 0
        TypeMemo = 1
        TypeInteger = 2
        TypeDouble = 3
        TypeCurrency = 4
        TypeDateTime = 5
        TypeBoolean = 6
        TypeUID = 7
    End Enum

    ReadOnly Property ColumnName As String

    ReadOnly Property ColumnTypeName As String

    ReadOnly Property ColumnType As ITableColumn.SupportedColumnTypes
End Interface
''' <summary>
''' The columns of one table, in the order they are declared.
''' </summary>
Public Interface IHaveTableColumns : Inherits IEnumerable(Of ITableColumn)
End Interface
Public Interface IForeignKeyConstraint
    ReadOnly Property TableName As String
    ReadOnly Property ColumnName As String

    ReadOnly Property ForeignTableName As String
    ReadOnly Property ForeignColumnName As String

    ''' <summary>
    ''' Each key carries two flags: whether the link expresses ownership and whether it must be set.
    ''' </summary>
    ReadOnly Property IsOwnerRelationship As Boolean
    ReadOnly Property IsRequired As Boolean
End Interface
Public Interface ITableSchema
    ReadOnly Property TableNameAndPK As IHaveTableNameAndPK
    ReadOnly Property FKs As IEnumerable(Of IForeignKeyConstraint)
    ReadOnly Property ColumnCollection As IHaveTableColumns
End Interface
End Namespace
