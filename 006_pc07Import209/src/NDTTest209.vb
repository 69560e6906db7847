''' <summary>
''' Maps the old NDT tests to NDT test evaluations. Each test joins the project and feature data
''' record of its inspection; a test whose inspection was not imported is dropped.
''' </summary>
Friend Class NDTTest209
    Inherits NDT209BaseClass

    Public Sub New()
        MyBase.New("basin_NDTTest", "Evaluation", "TestId", "UID_Evaluation", "", "", "NDT Tests", False)
        Me.Add(New FieldMapping("UID_EvaluationProject"))
        Me.Add(New FieldMapping("UID_EvaluationFDR"))
        Me.Add(New FieldMapping("TestName"))
    End Sub

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of System.Tuple(Of String, Integer)) = Nothing)
        Dim tbl As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        Me.SetEvaluationType(tbl, Evaluation_Test_Types.NDTFWDTest)
        tbl.Columns.Add("UID_EvaluationProject")
        tbl.Columns.Add("UID_EvaluationFDR")
        Dim rowsToDelete As New List(Of DataRow)
        For Each row As DataRow In tbl.Rows
            Dim projectUID As String = ""
            Dim fdrUID As String = helper.FeatureDataRecordUIDFromINSPUniqueID(AllowNull.StringValue(row("IUniqueId")), projectUID, Evaluation_Test_Types.NDTFWDTest)
            If fdrUID <> "" Then
                row("UID_EvaluationProject") = projectUID
                row("UID_EvaluationFDR") = fdrUID
            Else
                rowsToDelete.Add(row)
            End If
        Next
        For Each row As DataRow In rowsToDelete
            row.Delete()
        Next
        tbl.AcceptChanges()
        MyBase.MapData(helper, Progress)
    End Sub
End Class

''' <summary>
''' Maps the stations of each old NDT test to test station links. A test keeps its old UID, so the
''' link points at it through the old test id; stations of dropped tests are orphans and go.
''' </summary>
Friend Class NDTTestStation209
    Inherits NDT209BaseClass

    Public Sub New()
        MyBase.New("basin_NDTTestStation", "NDTTestStation", "TestStationId", "UID_TestStationID", "basin_NDTTest", "TestId", "NDT Test Stations", True)
        Me.Add(New FieldMapping("TestId", "UID_TestStationTestID"))
        Me.Add(New FieldMapping("StationId", "UID_TestStationStationID"))
    End Sub
End Class
