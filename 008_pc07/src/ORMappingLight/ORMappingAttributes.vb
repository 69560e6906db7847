Namespace ORMappingLight
    ''' <summary>
    ''' Marks a mapped class with the table its collection reads; an empty name leaves the table to
    ''' the collection that creates the members.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class, Inherited:=True)>
    Public NotInheritable Class ORCollectionAttribute : Inherits Attribute
        Public ReadOnly Property TableName As String
        Public Sub New(TableName As String)
            Me.TableName = TableName
        End Sub
    End Class

    ''' <summary>
    ''' Names the data column that a mapped property reads and writes.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class FieldIsAttribute : Inherits Attribute
        Public ReadOnly Property FieldName As String
        Public Sub New(FieldName As String)
            Me.FieldName = FieldName
        End Sub
    End Class
End Namespace
