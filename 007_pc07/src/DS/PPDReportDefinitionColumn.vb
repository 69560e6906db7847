' Wraps one report-definition column row. Its comment and the source table and field it draws from
' are string properties, read and written by column name through the base class's accessors. The
' column names come from one shared column schema instance.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports pc07.DD

Namespace DS
  Public Class PPDReportDefinitionColumn
    Inherits CollectionMemberWithOwner(Of IHaveIdentity)

#Region "Private Shared Properties"
    Private Shared _Schema As New pc07.DD.pcSchema.PPD.PPDReportDefinitionColumnSchema
    Private Shared ReadOnly Property Schema As pcSchema.PPD.PPDReportDefinitionColumnSchema
      Get
        Return _Schema
      End Get
    End Property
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

    ''' <summary>
    ''' The default-definition builder sets these as a pair, for example source table "Section" with
    ''' source field "SectionID".
    ''' </summary>
    Public Property SYS_SourceTable As String
      Get
        Return StringValue(Schema.StronglyTypedColumnCollection.SYS_SourceTableColumn.ColumnName, "SYS_SourceTable")
      End Get
      Set(value As String)
        StringValue(Schema.StronglyTypedColumnCollection.SYS_SourceTableColumn.ColumnName, "SYS_SourceTable") = value
      End Set
    End Property

    Public Property SYS_SourceField As String
      Get
        Return StringValue(Schema.StronglyTypedColumnCollection.SYS_SourceFieldColumn.ColumnName, "SYS_SourceField")
      End Get
      Set(value As String)
        StringValue(Schema.StronglyTypedColumnCollection.SYS_SourceFieldColumn.ColumnName, "SYS_SourceField") = value
      End Set
    End Property
#End Region

  End Class
End Namespace
