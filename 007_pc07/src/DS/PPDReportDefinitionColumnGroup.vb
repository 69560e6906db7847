' Wraps one column-group row, which owns a collection of columns and a collection of nested
' groups, both created on first use, so groups form a tree under a report definition. Deleting a
' group first deletes its nested groups, and BeginDelete lets the owning definition run that
' cleanup. On initialization, empty-string foreign-key values in the row are cleared before the
' base class sees them.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports pc07.DD

Namespace DS
  Public Class PPDReportDefinitionColumnGroup
    Inherits CollectionMemberWithOwner(Of IHaveIdentity)
    Implements IOwnPPDReportDefinitionColumnGroups


#Region "Private Shared Properties"
    Private Shared _Schema As New pc07.DD.pcSchema.PPD.PPDReportDefinitionColumnGroupSchema
    Private Shared ReadOnly Property Schema As pcSchema.PPD.PPDReportDefinitionColumnGroupSchema
      Get
        Return _Schema
      End Get
    End Property
#End Region

#Region "Private Members"
    Private _columns As PPDReportDefinitionColumnCollection = Nothing
    Private _subColumnGroups As PPDReportDefinitionColumnGroupCollection = Nothing
#End Region

#Region "Overrides"
    ''' <summary>
    ''' Friend wrapper, so the owning definition, which cannot call the protected BeforeDelete, can
    ''' trigger the nested-group cleanup.
    ''' </summary>
    Friend Sub BeginDelete()
      BeforeDelete()
    End Sub

    Protected Overrides Sub BeforeDelete()
      MyBase.BeforeDelete()
      ' Iterates a ToList copy so each deletion does not disturb the enumeration.
      For Each fromGroup As PPDReportDefinitionColumnGroup In ColumnGroups.ToList
        ColumnGroups.Delete(fromGroup, True)
      Next
    End Sub

    Protected Overrides Sub InitializeForInterface(
                   ByVal Owner As IHaveIdentity,
                   ByVal DataAdapter As IUpdateData,
                   ByVal row As System.Data.DataRow,
                   ByVal CollectionTableName As String,
                   ByVal UID_FieldName As String,
                   ByVal NameFieldName As String,
                   IsExisting As Boolean,
                   Optional ByVal OwnerFieldName As String = "")

      For Each fk As pc07.DD.pcSchema.IForeignKeyConstraint In Schema.FKs
        ' Only string-typed values are tested, so DBNull or numeric key values are left untouched.
        If row.Item(fk.ColumnName).GetType = GetType(String) Then
          If CStr(row.Item(fk.ColumnName)) = "" Then
            ' A blank key is cleared here rather than kept as an empty string that would match no
            ' owner row.
            row.Item(fk.ColumnName) = Nothing
          End If
        End If
      Next
      MyBase.InitializeForInterface(Owner, DataAdapter, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
    End Sub

#End Region


#Region "Additional Column Properties"
    Public Property Comment As String
      Get
        Return StringValue(Schema.StronglyTypedColumnCollection.CommentColumn.ColumnName, "Comment")
      End Get
      Set(value As String)
        StringValue(Schema.StronglyTypedColumnCollection.CommentColumn.ColumnName, "Comment") = value
      End Set
    End Property

#End Region

#Region "Child collections"
    Public ReadOnly Property Columns As ICollectItems(Of PPDReportDefinitionColumn)
      Get
        If _columns Is Nothing Then
          ' The column collection finds its owner column from the column schema's
          ' owner-relationship key.
          _columns = New PPDReportDefinitionColumnCollection(Me, Me.DataAdapter)
        End If
        Return _columns
      End Get
    End Property

    Public ReadOnly Property ColumnGroups As ICollectItems(Of PPDReportDefinitionColumnGroup) Implements IOwnPPDReportDefinitionColumnGroups.ColumnGroups
      Get
        If _subColumnGroups Is Nothing Then
          ' Passes the group schema as the owner schema, so the nested collection links through
          ' the foreign key that points back at the group table.
          _subColumnGroups = New PPDReportDefinitionColumnGroupCollection(Me, Me.DataAdapter, Schema)
        End If
        Return _subColumnGroups
      End Get
    End Property
#End Region


  End Class
End Namespace
