' Gets, stores and deletes datasets keyed by WhichType and WhichOne; SetSpecialDataset takes the
' name before the type.
Namespace ApplicationAddIns
    Public Interface IGetSpecializedDatasets
        Function GetSpecialDataset(ByVal WhichType As String, ByVal WhichOne As String, ByVal Options As ListItemMembers) As DataSet
        Sub SetSpecialDataset(ByVal WhichOne As String, ByVal ds As DataSet, ByVal WhichType As String)
        Sub DeleteSpecialDataset(ByVal WhichType As String, ByVal WhichOne As String)
    End Interface
End Namespace
