' Contract for a named, comparable, saveable item bound to a DataRow. Initialize supplies its
' owner, data adapter, row, table and field names, and whether the row already exists. The item
' also reports its row state and can delete itself.
Imports System.Data
Imports SMS04.ApplicationAddIns

Public Interface InstanceInterfaceTypeWithInitialize
  Inherits IHaveAName, ISaveChanges, IManageChanges, IComparable

  Sub [Delete]()
  ReadOnly Property DataState As DataRowState

  ''' <summary>
  ''' OwnerFieldName defaults to an empty string, so callers may leave out the owner column.
  ''' </summary>
  Sub Initialize(Owner As IHaveIdentity,
                            DataAdapter As IUpdateData,
                            row As DataRow,
                            CollectionTableName As String,
                            UID_FieldName As String,
                            NameFieldName As String,
                            IsExisting As Boolean,
                            Optional ByVal OwnerFieldName As String = "")

End Interface
