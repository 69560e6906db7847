' Imports DCP structure rows as layer sets and links each DCP evaluation to its representative
' layer set. MapData prepares the source table, creates an Evaluation_LayerSet row for each
' structure not yet in the destination whose inspection resolves to a DCP evaluation, and writes
' them. A second pass reads the DCP evaluations back and sets UID_Final from the source rows
' flagged as representative, so the layer sets are written before that pass runs.
Imports pcToolsCore
Friend Class DCPLayerSets
    Inherits DCP
    Public Sub New()
        ' Source column names come first and destination names second: the source SortIndex fills
        ' the destination Identifier, while the last mapping has no source column and targets the
        ' destination SortIndex.
        MyBase.New("dcp_Structures", "", "_StructUniqueID", "", "dcp_project", "_IUniqueID", "DCP Layer Models")
        Me.Add(New FieldMapping("StartingDepth", "StartingDepth", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("Source", "Source", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("SortIndex", "Identifier", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("Method", "Method", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("PavementType", "PavementType", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("ACCriteria", "ACCriteria", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("ACCriteriaString", "UID_ACCriteriaID", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("PavementTypeCode", "PavementTypeCode", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "SortIndex", FieldMapping.UnitConversions.None))
    End Sub

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        Dim SourceProjectData As System.Data.DataTable = helper.srcImportData.Tables(Me.OldTableName)

        Me.AddNameColumn(SourceProjectData)

        Me.MergeProjectRowsIntoLayerset("dcp_project", helper, SourceProjectData)

        Dim Layersets As System.Data.DataSet = Nothing
        ' Layersets is filled with the destination Evaluation_LayerSet table and the returned set
        ' holds its UID_LayerSet values; a structure whose UID is already there is skipped below
        ' rather than added again.
        Dim Layersets_Hash As HashSet(Of String) = Me.ExistingDestinationItems(helper, "Evaluation_LayerSet", "UID_LayerSet", Layersets)

        With SourceProjectData.Columns
            ' RepresentativeModel is not mapped to the destination; it only carries the flag read
            ' by the second pass.
            If Not .Contains("RepresentativeModel") Then .Add("RepresentativeModel")
        End With

        Dim RowCount As Integer = 1
        Dim MaxRows As Integer = SourceProjectData.Rows.Count
        For Each Row As System.Data.DataRow In SourceProjectData.Rows
            Dim SourceUID As String = AllowNull.StringValue(Row.Item("_StructUniqueID"))
            StandardConversionProgressReport(Progress, MaxRows, RowCount)

            If Not Layersets_Hash.Contains(SourceUID) Then
                Dim SourceLayersetUID As String = AllowNull.StringValue(Row.Item("_IUniqueID"))
                ' The structure's inspection UID is resolved to the destination DCP evaluation; an
                ' empty result means no evaluation was found and no layer set is created for that
                ' row.
                Dim EvaluationUID As String = helper.EvaluationUIDFromInspection(Evaluation_Test_Types.DCPTest, SourceLayersetUID)
                If EvaluationUID <> "" Then
                    Dim NewRow As DataRow = Layersets.Tables(0).NewRow()
                    Utilities.PreventNulls(NewRow)
                    With NewRow
                        .Item("UID_LayerSet") = SourceUID
                        .Item("UID_LayerSetEvaluation") = EvaluationUID
                        ' Only these two exact texts set the surface type and category; any other
                        ' value leaves the defaults written by PreventNulls.
                        Select Case AllowNull.StringValue(Row.Item("PavementType"))
                            Case "Pavement Type: Rigid"
                                .Item("UID_SurfaceType") = StaticLibraryTypes.LayerTypes.TypeIDs.PCC
                                .Item("UID_SurfaceTypeCategory") = StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory
                            Case "Pavement Type: Flexible"
                                .Item("UID_SurfaceType") = StaticLibraryTypes.LayerTypes.TypeIDs.AC
                                .Item("UID_SurfaceTypeCategory") = StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory
                        End Select
                        ' Every source row is flagged here, not just the current one, with
                        ' SortIndex 1 marking the representative model. Because this runs only
                        ' inside the creation branch, the flags are written only when at least one
                        ' new layer set is created.
                        For Each temprow As DataRow In SourceProjectData.Rows
                            Dim LowerDepth As Boolean
                            If AllowNull.IntegerValue(temprow.Item("SortIndex")) = 1.0 Then
                                LowerDepth = True
                            Else
                                LowerDepth = False
                            End If
                            temprow.Item("RepresentativeModel") = LowerDepth
                        Next

                    End With
                    Me.MapFieldValues(NewRow, Row, helper)
                    Layersets.Tables(0).Rows.Add(NewRow)
                End If
            End If
        Next
        helper.Destination.UpdateDestinationData(Layersets, "Evaluation_LayerSet", "")

        'Now that all new Layersets exist, map the Final UID to each Inspection 
        Dim Inspections As System.Data.DataSet = Nothing
        Dim InspectionsUIDs As HashSet(Of String) = Me.ExistingEvaluationDestinationItems(Evaluation_Test_Types.DCPTest, helper, Inspections)
        ' All DCP evaluations are loaded, filtered by the enum name of DCPTest, so UID_Final can
        ' be edited in memory and written back in one update.
        Dim AllDestinationDcpEvaluation As System.Data.DataSet = helper.Destination.OpenDataSet("SELECT * FROM Evaluation WHERE SYS_EvaluationType = '" & Evaluation_Test_Types.DCPTest.ToString & "'")
        For Each Row As System.Data.DataRow In SourceProjectData.Rows
            Dim RepresentativeModel As Boolean = AllowNull.BooleanValue(Row.Item("RepresentativeModel"))
            Dim LayersetUID As String = AllowNull.StringValue(Row.Item("_StructUniqueID"))
            Dim DCP_EvaluationUID As String = AllowNull.StringValue(Row.Item("_IUniqueID"))

            ' Example: source rows A and B share inspection X with SortIndex 1 and 2; only A is
            ' flagged, so each evaluation whose UID_DCPEvaluationFDR is X gets UID_Final = A. If
            ' two flagged rows share an inspection, the later one in row order wins.
            If InspectionsUIDs.Contains(DCP_EvaluationUID) Then
                Dim counter As Integer = 0
                For Each evalDcpRow As DataRow In AllDestinationDcpEvaluation.Tables(0).Rows
                    Dim evaluationrow As DataRow = AllDestinationDcpEvaluation.Tables(0).Rows(counter)
                    With evaluationrow
                        If RepresentativeModel = True And DCP_EvaluationUID = evaluationrow.Item("UID_DCPEvaluationFDR") Then .Item("UID_Final") = LayersetUID
                    End With
                    counter = counter + 1
                Next
            End If
        Next
        StandardWriteToDBProgressReport(Progress, MaxRows)
        ' Evaluations that no flagged row matched keep the UID_Final they were loaded with.
        helper.Destination.UpdateDestinationData(AllDestinationDcpEvaluation, "Evaluation", "")


    End Sub

End Class
