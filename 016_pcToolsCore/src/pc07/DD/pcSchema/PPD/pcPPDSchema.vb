' Declares the ORM schema for the PPD report tables: reports, report definitions, definition
' column groups, definition columns, report-to-evaluation links and report rows. Each schema class
' implements ITableSchema by returning a table name and key object, a list of foreign key
' constraints and a column collection. The getters build new objects on each call, so nothing is
' cached between reads. Ownership runs from row to report-to-evaluation to report to project, and
' from definition column to column group to report definition. Links from a report to its
' definition and to an evaluation are marked as non-owner.
Imports SMS04AddIns.Database.ORM
Namespace pc07.DD.pcSchema.PPD
  
    ''' <summary>
    ''' This is a string column named "Name". It is Friend and is reached through
    ''' PPDNameCommentColumns.NameColumn.
    ''' </summary>
    Friend Class PPD_NameColumn
        Inherits TableColumnBase
        Public Overrides ReadOnly Property ColumnName() As String
            Get
                Return "Name"
            End Get
        End Property
        Public Overrides ReadOnly Property ColumnType() As ITableColumn.SupportedColumnTypes
            Get
                Return ITableColumn.SupportedColumnTypes.TypeString
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This is the "Comment" column. It uses the memo type instead of string, unlike the name
    ''' column.
    ''' </summary>
    Friend Class PPD_CommentColumn
        Inherits TableColumnBase
        Public Overrides ReadOnly Property ColumnName() As String
            Get
                Return "Comment"
            End Get
        End Property
        Public Overrides ReadOnly Property ColumnType() As ITableColumn.SupportedColumnTypes
            Get
                Return ITableColumn.SupportedColumnTypes.TypeMemo
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This base column set holds Name and Comment. Subclasses add their columns by concatenating
    ''' onto MyBase.Columns, so these two come first.
    ''' </summary>
    Public Class PPDNameCommentColumns
        Inherits TableColumnsBase

        ''' <summary>
        ''' Each read creates a new column object, so two reads are different instances and compare
        ''' unequal with Is.
        ''' </summary>
        Public ReadOnly Property NameColumn() As ITableColumn
            Get
                Return New PPD_NameColumn
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As ITableColumn
            Get
                Return New PPD_CommentColumn
            End Get
        End Property

        ''' <summary>
        ''' The list is built in the order Name, then Comment. Derived collections append after
        ''' these two.
        ''' </summary>
        Protected Overrides ReadOnly Property Columns() As System.Collections.Generic.IEnumerable(Of ITableColumn)
            Get
                Return New System.Collections.Generic.List(Of ITableColumn) From {
                    NameColumn,
                    CommentColumn
                }
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This is the report table. It is owned by a project and refers to one report definition.
    ''' </summary>
    Public Class PPDReportSchema
        Implements ITableSchema

        Public ReadOnly Property TableNameAndPK() As IHaveTableNameAndPK Implements ITableSchema.TableNameAndPK
            Get
                ' The nested PPDReport adds no members, so the table name and key come from
                ' TableNameAndPK.
                Return New PPDReport
            End Get
        End Property

        ''' <summary>
        ''' There are two constraints: the owner link to the project and a non-owner reference to a
        ''' report definition.
        ''' </summary>
        Public ReadOnly Property FKs() As System.Collections.Generic.IEnumerable(Of IForeignKeyConstraint) Implements ITableSchema.FKs
            Get
                Return New System.Collections.Generic.List(Of IForeignKeyConstraint) From {
                    New PPDReport_To_Project_FK,
                    New PPDReport_To_PPDReportDefinition_FK
                 }
            End Get
        End Property

        Public ReadOnly Property ColumnCollection() As IHaveTableColumns Implements ITableSchema.ColumnCollection
            Get
                Return New PPDNameCommentColumns
            End Get
        End Property

        Friend Class PPDReport
            Inherits TableNameAndPK
        End Class

        ''' <summary>
        ''' The constructor passes the report table object and the definition table object.
        ''' PPDReportDefinition is Friend, so it is reachable from here inside the assembly.
        ''' </summary>
        Friend Class PPDReport_To_PPDReportDefinition_FK
            Inherits ForeignKeyConstraintBase

            Public Sub New()
                MyBase.New(New PPDReport, New PPDReportDefinitionSchema.PPDReportDefinition)
            End Sub

            ''' <summary>
            ''' Returning False keeps the definition link a plain reference, while the project link
            ''' below is the owner.
            ''' </summary>
            Public Overrides ReadOnly Property IsOwnerRelationship As Boolean
                Get
                    Return False
                End Get
            End Property

        End Class

        ''' <summary>
        ''' This passes Nothing as the referenced table and names the foreign side through the
        ''' overrides below: column FK_ProjectUID pointing at PCProjects.UID_ProjectUniqueID.
        ''' </summary>
        Friend Class PPDReport_To_Project_FK
            Inherits ForeignKeyConstraintBase

            Public Sub New()
                MyBase.New(New PPDReport, Nothing)
            End Sub

            Public Overrides ReadOnly Property ColumnName() As String
                Get
                    Return "FK_ProjectUID"
                End Get
            End Property

            Public Overrides ReadOnly Property ForeignTableName() As String
                Get
                    Return "PCProjects"
                End Get
            End Property

            Public Overrides ReadOnly Property ForeignColumnName() As String
                Get
                    Return "UID_ProjectUniqueID"
                End Get
            End Property

            ''' <summary>
            ''' This is the report's owner link. Together with the report definition reference
            ''' above, it makes up the two constraints of PPDReportSchema.
            ''' </summary>
            Public Overrides ReadOnly Property IsOwnerRelationship As Boolean
                Get
                    Return True
                End Get
            End Property

        End Class
    End Class

    ''' <summary>
    ''' This is the definition table. It declares no foreign keys of its own.
    ''' </summary>
    Public Class PPDReportDefinitionSchema
        Implements ITableSchema

        Public ReadOnly Property TableNameAndPK() As IHaveTableNameAndPK Implements ITableSchema.TableNameAndPK
            Get
                Return New PPDReportDefinition
            End Get
        End Property

        ''' <summary>
        ''' This returns an empty list rather than Nothing, so callers can enumerate FKs without a
        ''' null check.
        ''' </summary>
        Public ReadOnly Property FKs() As System.Collections.Generic.IEnumerable(Of IForeignKeyConstraint) Implements ITableSchema.FKs
            Get
                Return New System.Collections.Generic.List(Of IForeignKeyConstraint)
            End Get
        End Property

        ''' <summary>
        ''' This delegates to StronglyTypedColumnCollection, so callers holding the schema type can
        ''' reach the extra column properties without a cast.
        ''' </summary>
        Public ReadOnly Property ColumnCollection() As IHaveTableColumns Implements ITableSchema.ColumnCollection
            Get
                Return Me.StronglyTypedColumnCollection
            End Get
        End Property
        Public ReadOnly Property StronglyTypedColumnCollection() As PPDReportDefinitionColumns
            Get
                Return New PPDReportDefinitionColumns
            End Get
        End Property

        Friend Class PPDReportDefinition
            Inherits TableNameAndPK
        End Class

        ''' <summary>
        ''' These private column types override only ColumnType, so their column names come from
        ''' TableColumnBase.
        ''' </summary>
        Private Class SYS_IsDefaultDefinition
            Inherits TableColumnBase
            Public Overrides ReadOnly Property ColumnType() As ITableColumn.SupportedColumnTypes
                Get
                    Return ITableColumn.SupportedColumnTypes.TypeBoolean
                End Get
            End Property
        End Class

        Private Class SYS_DefaultDefinitionVersion
            Inherits TableColumnBase
            Public Overrides ReadOnly Property ColumnType() As ITableColumn.SupportedColumnTypes
                Get
                    Return ITableColumn.SupportedColumnTypes.TypeInteger
                End Get
            End Property
        End Class

        ''' <summary>
        ''' This extends the name and comment columns with a boolean default flag and an integer
        ''' version column.
        ''' </summary>
        Public Class PPDReportDefinitionColumns
            Inherits PPDNameCommentColumns

            Public ReadOnly Property SYS_IsDefaultDefinitionColumn() As ITableColumn
                Get
                    Return New SYS_IsDefaultDefinition
                End Get
            End Property

            Public ReadOnly Property SYS_DefaultDefinitionVersionColumn() As ITableColumn
                Get
                    Return New SYS_DefaultDefinitionVersion
                End Get
            End Property

            Protected Overrides ReadOnly Property Columns() As System.Collections.Generic.IEnumerable(Of ITableColumn)
                Get
                    Dim one As New List(Of ITableColumn)
                    one.Add(SYS_IsDefaultDefinitionColumn)
                    one.Add(SYS_DefaultDefinitionVersionColumn)
                    ' The resulting order is Name, Comment, SYS_IsDefaultDefinition,
                    ' SYS_DefaultDefinitionVersion. Concat is deferred, so the base list is read
                    ' when the result is enumerated.
                    Return MyBase.Columns.Concat(one)
                End Get
            End Property
        End Class

    End Class

    ''' <summary>
    ''' This is the column group table. A group is owned by a report definition and may also refer
    ''' to another group in the same table.
    ''' </summary>
    Public Class PPDReportDefinitionColumnGroupSchema
        Implements ITableSchema

        Public ReadOnly Property TableNameAndPK() As IHaveTableNameAndPK Implements ITableSchema.TableNameAndPK
            Get
                Return New PPDReportDefinitionColumnGroup
            End Get
        End Property

        Public ReadOnly Property FKs() As System.Collections.Generic.IEnumerable(Of IForeignKeyConstraint) Implements ITableSchema.FKs
            Get
                Return New System.Collections.Generic.List(Of IForeignKeyConstraint) From {
                    New PPDReportDefinitionColumnGroup_To_PPDReportDefinition_FK,
                    New PPDReportDefinitionColumnGroup_To_PPDReportDefinitionColumnGroup_FK
                 }
            End Get
        End Property

        Public ReadOnly Property ColumnCollection() As IHaveTableColumns Implements ITableSchema.ColumnCollection
            Get
                Return Me.StronglyTypedColumnCollection
            End Get
        End Property
        Public ReadOnly Property StronglyTypedColumnCollection() As PPDReportDefinitionColumnGroupColumns
            Get
                Return New PPDReportDefinitionColumnGroupColumns
            End Get
        End Property

        Friend Class PPDReportDefinitionColumnGroup
            Inherits TableNameAndPK
        End Class

        ''' <summary>
        ''' This collection adds nothing beyond Name and Comment.
        ''' </summary>
        Public Class PPDReportDefinitionColumnGroupColumns
            Inherits PPDNameCommentColumns
        End Class

        ''' <summary>
        ''' Both constructor arguments are the group table, so this constraint links a group to
        ''' another group. It is marked as non-owner.
        ''' </summary>
        Friend Class PPDReportDefinitionColumnGroup_To_PPDReportDefinitionColumnGroup_FK
            Inherits ForeignKeyConstraintBase

            Public Sub New()
                MyBase.New(New PPDReportDefinitionColumnGroup, New PPDReportDefinitionColumnGroup)
            End Sub

            Public Overrides ReadOnly Property IsOwnerRelationship As Boolean
                Get
                    Return False
                End Get
            End Property

        End Class

        ''' <summary>
        ''' This is the group's owner link to a report definition.
        ''' </summary>
        Friend Class PPDReportDefinitionColumnGroup_To_PPDReportDefinition_FK
            Inherits ForeignKeyConstraintBase

            Public Sub New()
                MyBase.New(New PPDReportDefinitionColumnGroup, New PPDReportDefinitionSchema.PPDReportDefinition)
            End Sub

            Public Overrides ReadOnly Property IsOwnerRelationship As Boolean
                Get
                    Return True
                End Get
            End Property

            ''' <summary>
            ''' This is the one constraint in the file that overrides IsRequired, setting it to
            ''' False on an owner link. The other constraints keep the base class setting.
            ''' </summary>
            Public Overrides ReadOnly Property IsRequired As Boolean
                Get
                    Return False
                End Get
            End Property
        End Class
    End Class

    ''' <summary>
    ''' This is the definition column table. Each column is owned by a column group.
    ''' </summary>
    Public Class PPDReportDefinitionColumnSchema
        Implements ITableSchema

        Public ReadOnly Property TableNameAndPK() As IHaveTableNameAndPK Implements ITableSchema.TableNameAndPK
            Get
                Return New PPDReportDefinitionColumn
            End Get
        End Property

        Public ReadOnly Property FKs() As System.Collections.Generic.IEnumerable(Of IForeignKeyConstraint) Implements ITableSchema.FKs
            Get
                Return New System.Collections.Generic.List(Of IForeignKeyConstraint) From {
                    New PPDReportDefinitionColumn_To_PPDReportDefinitionColumnGroup_FK
                 }
            End Get
        End Property

        Public ReadOnly Property ColumnCollection() As IHaveTableColumns Implements ITableSchema.ColumnCollection
            Get
                Return Me.StronglyTypedColumnCollection
            End Get
        End Property
        Public ReadOnly Property StronglyTypedColumnCollection() As PPDReportDefinitionColumnDBColumns
            Get
                Return New PPDReportDefinitionColumnDBColumns
            End Get
        End Property

        ''' <summary>
        ''' This adds two string columns, SYS_SourceTable and SYS_SourceField, after Name and
        ''' Comment.
        ''' </summary>
        Public Class PPDReportDefinitionColumnDBColumns
            Inherits PPDNameCommentColumns

            Public ReadOnly Property SYS_SourceTableColumn() As ITableColumn
                Get
                    Return New SYS_SourceTable
                End Get
            End Property

            ''' <summary>
            ''' The private nested column types can be reached outside this class only through the
            ''' public Column properties.
            ''' </summary>
            Private Class SYS_SourceTable
                Inherits TableColumnBase
                Public Overrides ReadOnly Property ColumnType() As ITableColumn.SupportedColumnTypes
                    Get
                        Return ITableColumn.SupportedColumnTypes.TypeString
                    End Get
                End Property
            End Class

            Public ReadOnly Property SYS_SourceFieldColumn() As ITableColumn
                Get
                    Return New SYS_SourceField
                End Get
            End Property

            Private Class SYS_SourceField
                Inherits TableColumnBase
                Public Overrides ReadOnly Property ColumnType() As ITableColumn.SupportedColumnTypes
                    Get
                        Return ITableColumn.SupportedColumnTypes.TypeString
                    End Get
                End Property
            End Class

            Protected Overrides ReadOnly Property Columns() As System.Collections.Generic.IEnumerable(Of ITableColumn)
                Get
                    Dim one As New List(Of ITableColumn)
                    one.Add(SYS_SourceTableColumn)
                    one.Add(SYS_SourceFieldColumn)
                    ' The resulting order is Name, Comment, SYS_SourceTable, SYS_SourceField.
                    Return MyBase.Columns.Concat(one)
                End Get
            End Property
        End Class

        Friend Class PPDReportDefinitionColumn
            Inherits TableNameAndPK
        End Class

        ''' <summary>
        ''' This owner link makes each definition column belong to a group from
        ''' PPDReportDefinitionColumnGroupSchema.
        ''' </summary>
        Friend Class PPDReportDefinitionColumn_To_PPDReportDefinitionColumnGroup_FK
            Inherits ForeignKeyConstraintBase

            Public Sub New()
                MyBase.New(New PPDReportDefinitionColumn, New PPDReportDefinitionColumnGroupSchema.PPDReportDefinitionColumnGroup)
            End Sub

            Public Overrides ReadOnly Property IsOwnerRelationship As Boolean
                Get
                    Return True
                End Get
            End Property
        End Class

    End Class

End Namespace

Namespace pc07.DD.pcSchema.PPD
    ''' <summary>
    ''' This is the link table between reports and evaluations. It is owned by a report and refers
    ''' to an evaluation.
    ''' </summary>
    Public Class PPDReportToEvaluationSchema
        Implements ITableSchema

        Public ReadOnly Property TableNameAndPK() As IHaveTableNameAndPK Implements ITableSchema.TableNameAndPK
            Get
                Return New PPDReportToEvaluation
            End Get
        End Property

        Public ReadOnly Property FKs() As System.Collections.Generic.IEnumerable(Of IForeignKeyConstraint) Implements ITableSchema.FKs
            Get
                Return New System.Collections.Generic.List(Of IForeignKeyConstraint) From {
                    New PPDReportToEvaluation_To_PPDReport_FK,
                    New PPDReportToEvaluation_To_Evaluation_FK
                 }
            End Get
        End Property

        ''' <summary>
        ''' This returns Nothing instead of a column collection, so code that reads ColumnCollection
        ''' must handle a null result here.
        ''' </summary>
        Public ReadOnly Property ColumnCollection() As IHaveTableColumns Implements ITableSchema.ColumnCollection
            Get
                Return Nothing
            End Get
        End Property


        Friend Class PPDReportToEvaluation
            Inherits TableNameAndPK
        End Class

        ''' <summary>
        ''' The referenced table is passed as Nothing. The overrides map column FK_EvaluationUID to
        ''' Evaluation.UID_Evaluation, and the link is marked as non-owner.
        ''' </summary>
        Friend Class PPDReportToEvaluation_To_Evaluation_FK
            Inherits ForeignKeyConstraintBase

            Public Sub New()
                MyBase.New(New PPDReportToEvaluation, Nothing)
            End Sub

            Public Overrides ReadOnly Property ForeignTableName() As String
                Get
                    Return "Evaluation"
                End Get
            End Property

            Public Overrides ReadOnly Property ForeignColumnName() As String
                Get
                    Return "UID_Evaluation"
                End Get
            End Property

            Public Overrides ReadOnly Property ColumnName() As String
                Get
                    Return "FK_EvaluationUID"
                End Get
            End Property

            Public Overrides ReadOnly Property IsOwnerRelationship() As Boolean
                Get
                    Return False
                End Get
            End Property
        End Class

        ''' <summary>
        ''' This owner link makes each report-to-evaluation row belong to a PPDReport.
        ''' </summary>
        Friend Class PPDReportToEvaluation_To_PPDReport_FK
            Inherits ForeignKeyConstraintBase

            Public Sub New()
                MyBase.New(New PPDReportToEvaluation, New PPDReportSchema.PPDReport)
            End Sub

            Public Overrides ReadOnly Property IsOwnerRelationship() As Boolean
                Get
                    Return True
                End Get
            End Property
        End Class

    End Class
    ''' <summary>
    ''' This is the report row table. Each row is owned by a report-to-evaluation link.
    ''' </summary>
    Public Class PPDReportRowSchema
        Implements ITableSchema

        Public ReadOnly Property TableNameAndPK() As IHaveTableNameAndPK Implements ITableSchema.TableNameAndPK
            Get
                Return New PPDReportRow
            End Get
        End Property

        Public ReadOnly Property FKs() As System.Collections.Generic.IEnumerable(Of IForeignKeyConstraint) Implements ITableSchema.FKs
            Get
                Return New System.Collections.Generic.List(Of IForeignKeyConstraint) From {
                    New PPDReportRow_To_PPDReportToEvaluation_FK
                 }
            End Get
        End Property

        Public ReadOnly Property ColumnCollection() As IHaveTableColumns Implements ITableSchema.ColumnCollection
            Get
                ' Like the link table, this has no column collection and returns Nothing.
                Return Nothing
            End Get
        End Property

        Friend Class PPDReportRow
            Inherits TableNameAndPK
        End Class

        ''' <summary>
        ''' This ties a report row to its report-to-evaluation parent as the owner.
        ''' </summary>
        Friend Class PPDReportRow_To_PPDReportToEvaluation_FK
            Inherits ForeignKeyConstraintBase

            Public Sub New()
                MyBase.New(New PPDReportRow, New PPDReportToEvaluationSchema.PPDReportToEvaluation)
            End Sub

            Public Overrides ReadOnly Property IsOwnerRelationship() As Boolean
                Get
                    Return True
                End Get
            End Property
        End Class

    End Class

End Namespace
