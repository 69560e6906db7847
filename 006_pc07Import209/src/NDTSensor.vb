' Defines NDTSet209, a base for tables whose rows point at a station-level ID but are imported as
' children of a file. It also defines NDTSensor209, which maps sensor rows and converts offsets
' through FieldMappingIn2MM. Before the base mapping, NDTSet209.MapData replaces each row's owner
' value with the FileId of the station carrying that value. Rows whose file is not already an
' NDTFWDFile evaluation in the destination are deleted. The files must therefore be written to the
' destination first.
Imports System.Collections.Generic
Imports System.Data.Common

Friend MustInherit Class NDTSet209
    Inherits NDT209BaseClass

    Public Sub New(ByVal OldTableName As String, ByVal NewTableName As String, ByVal OldUIDFieldName As String, ByVal NewUIDFieldName As String, ByVal OldOwnerTableName As String, ByVal OldOwnerFieldName As String, ByVal userFriendlyName As String)
        ' Orphan removal is off, because MapData has already pruned rows without an existing
        ' owner.
        MyBase.New(OldTableName, NewTableName, OldUIDFieldName, NewUIDFieldName, OldOwnerTableName, OldOwnerFieldName, userFriendlyName, False)
    End Sub

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of System.Tuple(Of String, Integer)) = Nothing)
        'reduce the tables to just data for Evaluations that are currently in the destination table, i.e. that have Load Deflection sensor data.
        Dim curDataSet As DataSet = helper.Destination.OpenDataSet("SELECT * FROM Evaluation WHERE SYS_EvaluationType = 'NDTFWDFile'")
        ' Only evaluations of type NDTFWDFile count as owners that already exist.
        Dim ExistingUIDs As New HashSet(Of String)
        For Each dRow As DataRow In curDataSet.Tables(0).Rows
            ExistingUIDs.Add(AllowNull.StringValue(dRow("UID_Evaluation")))
        Next

        Dim dctOwnerUIDs As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim srcDataSet As DataSet = helper.srcImportData
        Dim srcSensors = srcDataSet.Tables(Me.OldTableName)
        Dim tblStations As DataTable = srcDataSet.Tables("basin_NDTStation")

        For Each dRow As DataRow In tblStations.Rows
            Dim fileuid As String = AllowNull.StringValue(dRow("FileId"))
            ' Stations with an empty owner value are skipped. When several stations share one
            ' owner value, the last station's FileId wins.
            If Not String.IsNullOrEmpty(AllowNull.StringValue(dRow(Me.OldOwnerfieldName))) Then
                dctOwnerUIDs(AllowNull.StringValue(dRow(Me.OldOwnerfieldName))) = fileuid
            End If
        Next

        Dim listToDelete As New List(Of DataRow)
        For Each dRow As DataRow In srcSensors.Rows
            Dim origOwnerUID = AllowNull.StringValue(dRow(Me.OldOwnerfieldName))
            Dim newOwnerUID = ""
            ' A row is queued for deletion if its owner value has no station or its file is not in
            ' the destination.
            If dctOwnerUIDs.ContainsKey(origOwnerUID) Then newOwnerUID = dctOwnerUIDs(origOwnerUID)
            If newOwnerUID <> "" AndAlso ExistingUIDs.Contains(newOwnerUID) Then
                ' The owner column now holds a file ID, which NDTSensor209's field mapping copies
                ' into UID_SensorFileID.
                dRow(Me.OldOwnerfieldName) = newOwnerUID
            Else
                listToDelete.Add(dRow)
            End If
        Next

        ' Deletion waits until the loop ends so the Rows collection is not changed while being
        ' enumerated.
        For Each dRow As DataRow In listToDelete
            dRow.Delete()
        Next

        For Each dRow As DataRow In srcSensors.Rows

        Next

        MyBase.MapData(helper, Progress)
    End Sub

End Class
''' <summary>
''' Sensor rows are owned through SensorSetId. The owner mapping on the next lines reads the file ID
''' that NDTSet209.MapData has put in that column.
''' </summary>
Friend Class NDTSensor209
    Inherits NDTSet209

    Public Sub New()
        MyBase.New("basin_NDTSensor", "NDTSensor", "SensorID", "UID_SensorID", "basin_NDTFiles", "SensorSetId", "NDT Sensor Readings")
        Me.Add(New FieldMapping(Me.OldOwnerfieldName, "UID_SensorFileID"))
        Me.Add(New FieldMappingIn2MM("XOffset"))
        Me.Add(New FieldMappingIn2MM("YOffset"))

    End Sub

End Class
