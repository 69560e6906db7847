''' <summary>
''' Copies child rows from a source table into a destination table, keeping only rows whose owner is
''' a layer set already in the destination and whose UID is not already there. MapData collects the
''' existing layer set UIDs and item UIDs, builds each new row with its UID and owner UID, fills the
''' remaining fields through the inherited mapping, and writes the rows in one update at the end.
''' Orphan removal is turned into a no-op.
''' </summary>
Friend MustInherit Class ChildOfLayerset
    Inherits OldToNewMapping
    Private ReadOnly mNewOwnerUIDFieldName As String
    Friend Sub New(ByVal OldTableName As String, ByVal NewTableName As String, ByVal OldUIDFieldName As String, ByVal NewUIDFieldName As String, ByVal OldOwnerTableName As String, ByVal OldOwnerfieldName As String, ByVal userFriendlyName As String, ByVal NewOwnerUIDFieldName As String)
        MyBase.New(OldTableName, NewTableName, OldUIDFieldName, NewUIDFieldName, OldOwnerTableName, OldOwnerfieldName, userFriendlyName, False, "", True)
        mNewOwnerUIDFieldName = NewOwnerUIDFieldName
    End Sub
    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        ' The owner UID field is read from the source table; on the new row it is written to the
        ' owner field given to the constructor.
        Dim SrcItemTable = helper.srcImportData.Tables(OldTableName)
        Dim ExistingDataSet As Data.DataSet = Nothing
        Dim LayersetUIDs As System.Collections.Generic.HashSet(Of String) = ExistingDestinationItems(helper, "Evaluation_LayerSet", "UID_LayerSet", ExistingDataSet)
        Dim ExistingItems As System.Collections.Generic.HashSet(Of String) = ExistingDestinationItems(helper, NewTableName, NewUIDFieldName, ExistingDataSet)
        Dim DestinationDataSet As Data.DataSet = helper.Destination.OpenDataSet("SELECT * FROM [" & NewTableName & "]")
        Dim numRows = SrcItemTable.Rows.Count
        Dim curRow = 1
        For Each OldItemRecord As DataRow In SrcItemTable.Rows
            Dim ItemUID As String = AllowNull.StringValue(OldItemRecord(OldUIDFieldName))
            Dim ItemOwnerUID As String = AllowNull.StringValue(OldItemRecord(OldOwnerfieldName))
            StandardConversionProgressReport(Progress, numRows, curRow)
            ' Rows owned by a layer set missing from the destination, or already present by UID,
            ' are silently skipped.
            If LayersetUIDs.Contains(ItemOwnerUID) AndAlso Not ExistingItems.Contains(ItemUID) Then
                Dim NewRecord = DestinationDataSet.Tables(0).NewRow()
                ' Runs before the assignments below, so the UID, owner and mapped values replace
                ' whatever it puts in.
                Utilities.PreventNulls(NewRecord)
                NewRecord(NewUIDFieldName) = ItemUID
                NewRecord(mNewOwnerUIDFieldName) = ItemOwnerUID
                MapFieldValues(NewRecord, OldItemRecord, helper)
                DestinationDataSet.Tables(0).Rows.Add(NewRecord)
            End If
        Next
        StandardWriteToDBProgressReport(Progress, numRows, UserFriendlyName)
        ' All new rows are written in a single update only after the loop has finished.
        helper.Destination.UpdateDestinationData(DestinationDataSet, NewTableName, "")
    End Sub
    ''' <summary>
    ''' Has no body, since MapData already leaves out rows whose owner is not an existing layer set.
    ''' </summary>
    Protected Overrides Sub RemoveOrphans(srcDS As DataSet, TableDescriptors As IDictionary(Of String, OldToNewMapping))
        'Skip
    End Sub
End Class
