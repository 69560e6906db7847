''' <summary>
''' Adapts OldToNewMapping for the NDT tables by passing its eight arguments straight through and
''' supplying fixed values (False and an empty string) for the two remaining base parameters.
''' </summary>
Friend Class NDT209BaseClass
    Inherits OldToNewMapping

    Public Sub New(ByVal TableName As String, ByVal NewTableName As String, ByVal OldUIDFieldName As String, ByVal NewUIDFieldName As String, ByVal OldOwnerTableName As String, ByVal OldOwnerFieldName As String, ByVal userFriendlyName As String, ByVal removeOrphans As Boolean)
        MyBase.New(TableName, NewTableName, OldUIDFieldName, NewUIDFieldName, OldOwnerTableName, OldOwnerFieldName, userFriendlyName, False, "", removeOrphans)
    End Sub

End Class
