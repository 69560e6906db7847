' Generic base for report-definition collections. It turns a table schema into the
' owned-collection base constructor's arguments: table name, primary key, name column and owner
' column.
Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports pc07.DD

Namespace DS
  Public Class PPDReportDefinitionCollectionBase(Of MemberType As {New, InstanceInterfaceTypeWithInitialize})
    Inherits ObjectCollectionWithOWner(Of MemberType, MemberType, pcAddInBase)

#Region "Private Shared Methods"
    ''' <summary>
    ''' Returns the column of the first foreign key flagged as an owner relationship, or an empty
    ''' string when the schema has none.
    ''' </summary>
    Private Shared Function findOwnerColumnName(ByVal Schema As pc07.DD.pcSchema.ITableSchema) As String
      For Each fk As pc07.DD.pcSchema.IForeignKeyConstraint In Schema.FKs
        If fk.IsOwnerRelationship Then
          Return fk.ColumnName
        End If
      Next
      Return ""
    End Function
#End Region

#Region "Constructor"
    Protected Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData, Schema As pc07.DD.pcSchema.ITableSchema, NameColumn As pc07.DD.pcSchema.ITableColumn)
      MyBase.New(Owner, DataAdapter, Schema.TableNameAndPK.TableName, Schema.TableNameAndPK.PK, NameColumn.ColumnName, findOwnerColumnName(Schema), "", "")
    End Sub
#End Region

  End Class
End Namespace
