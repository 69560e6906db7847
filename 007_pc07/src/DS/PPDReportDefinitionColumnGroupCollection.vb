' Collection of column groups that can hang under either a report definition or another group. It
' chooses its owner column from whichever schema its owner supplies.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports pc07.DD

Namespace DS
  Public Class PPDReportDefinitionColumnGroupCollection
    Inherits ObjectCollectionWithOWner(Of PPDReportDefinitionColumnGroup, PPDReportDefinitionColumnGroup, pcAddInBase)

#Region "Private Shared Properties"
    Private Shared _Schema As New pc07.DD.pcSchema.PPD.PPDReportDefinitionColumnGroupSchema
    Private Shared ReadOnly Property Schema As pcSchema.PPD.PPDReportDefinitionColumnGroupSchema
      Get
        Return _Schema
      End Get
    End Property
#End Region

#Region "Private Shared Methods"
    ''' <summary>
    ''' Scans the group schema's foreign keys for the one whose foreign table is the owner's table:
    ''' the definition table for top-level groups, or the group table for nested ones. Returns an
    ''' empty string if none matches.
    ''' </summary>
    Private Shared Function findOwnerColumnName(ByVal OwnerSchema As pc07.DD.pcSchema.ITableSchema) As String
      For Each fk As pc07.DD.pcSchema.IForeignKeyConstraint In Schema.FKs
        If fk.ForeignTableName = OwnerSchema.TableNameAndPK.TableName Then
          Return fk.ColumnName
        End If
      Next
      Return ""
    End Function
#End Region

#Region "Constructor"
    Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData, OwnerSchema As pc07.DD.pcSchema.ITableSchema)
      MyBase.New(Owner, DataAdapter, Schema.TableNameAndPK.TableName, Schema.TableNameAndPK.PK, Schema.StronglyTypedColumnCollection.NameColumn.ColumnName, findOwnerColumnName(OwnerSchema), "", "")
    End Sub
#End Region

  End Class
End Namespace
