' Wraps one report-definition row as an owned collection member. Its name, comment and two
' default-definition markers are typed properties, read and written through the base class's field
' accessors by column name. The column names come from one shared schema instance. The top-level
' column groups are a child collection created on first use, bound to this definition, its data
' adapter and the same schema. Deleting the definition first walks those groups so each can clear
' its own nested groups.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports pc07.DD

Namespace DS
  Public Class PPDReportDefinition
    Inherits CollectionMemberWithOwner(Of IHaveIdentity)
    Implements IOwnPPDReportDefinitionColumnGroups, IHaveAName

#Region "Private Shared Properties"
    Private Shared _Schema As New pc07.DD.pcSchema.PPD.PPDReportDefinitionSchema
    Private Shared ReadOnly Property Schema As pcSchema.PPD.PPDReportDefinitionSchema
      Get
        Return _Schema
      End Get
    End Property
#End Region

#Region "Private Members"
    ''' <summary>
    ''' Stays Nothing until ColumnGroups is first read, so a definition that never touches its
    ''' groups never builds the child collection.
    ''' </summary>
    Private _columnGroups As PPDReportDefinitionColumnGroupCollection = Nothing
#End Region

#Region "Overrides"
    Protected Overrides Sub BeforeDelete()
      MyBase.BeforeDelete()
      ' BeginDelete runs each group's BeforeDelete, which deletes that group's nested sub-groups
      ' before this definition goes.
      For Each fromGroup As PPDReportDefinitionColumnGroup In ColumnGroups
        fromGroup.BeginDelete()
      Next
    End Sub
#End Region

#Region "Additional Column Properties"
    ''' <summary>
    ''' Reads the base class's NameFieldName rather than a schema column, so it follows the name
    ''' column the owning collection was built with. The setter is Friend, so only this assembly,
    ''' such as the default-definition builder, can rename.
    ''' </summary>
    Public Overridable Property Name As String Implements IHaveAName.Name
      Get
        Return StringValue(Me.NameFieldName, "Name")
      End Get
      Friend Set(value As String)
        StringValue(Me.NameFieldName, "Name") = value
      End Set
    End Property

    Public Property Comment As String
      Get
        Return StringValue(Schema.StronglyTypedColumnCollection.CommentColumn.ColumnName, "Comment")
      End Get
      Set(value As String)
        StringValue(Schema.StronglyTypedColumnCollection.CommentColumn.ColumnName, "Comment") = value
      End Set
    End Property

    Public Property SYS_IsDefaultDefinition As Boolean
      Get
        Return BooleanValue(Schema.StronglyTypedColumnCollection.SYS_IsDefaultDefinitionColumn.ColumnName, "SYS_IsDefaultDefinition")
      End Get
      Set(value As Boolean)
        BooleanValue(Schema.StronglyTypedColumnCollection.SYS_IsDefaultDefinitionColumn.ColumnName, "SYS_IsDefaultDefinition") = value
      End Set
    End Property

    Public Property SYS_DefaultDefinitionVersion As Integer
      Get
        Return IntegerValue(Schema.StronglyTypedColumnCollection.SYS_DefaultDefinitionVersionColumn.ColumnName, "SYS_DefaultDefinitionVersion")
      End Get
      Set(value As Integer)
        IntegerValue(Schema.StronglyTypedColumnCollection.SYS_DefaultDefinitionVersionColumn.ColumnName, "SYS_DefaultDefinitionVersion") = value
      End Set
    End Property

#End Region

#Region "Child collections"
    Public ReadOnly Property ColumnGroups As ICollectItems(Of PPDReportDefinitionColumnGroup) Implements IOwnPPDReportDefinitionColumnGroups.ColumnGroups
      Get
        If _columnGroups Is Nothing Then
          ' Passes this class's schema so the group collection can pick the foreign key that
          ' points at the definition table.
          _columnGroups = New PPDReportDefinitionColumnGroupCollection(Me, Me.DataAdapter, Schema)
        End If
        Return _columnGroups
      End Get
    End Property
#End Region

  End Class
End Namespace
