''' <summary>
''' Prepares DCP test data from an older database layout and imports it into the destination tables.
''' ImportDatabaseMapping_DCP registers four table mappings. Its ConsolidateOldTables first rewrites
''' the old data set in place: result values are folded into readings, pavement codes are copied
''' onto layers, project settings are copied onto tests with inch values scaled to millimetres, and
''' each test's hammer and soil correlation are picked by majority vote over its readings. DCPTest
''' and DCPReadings then copy rows into the destination. Tests keep their old _DUniqueID as the new
''' UID, and each reading links to its test through that same value as UID_DCPTestID. DCPReadings
''' also splits the merged CBR value into CBR, K value or modulus, using the strength type copied
''' down from its test.
''' </summary>
Friend Class ImportDatabaseMapping_DCP
    Inherits ImportDatabaseMapping_pcase

    Dim DCPTestmapping As DCPTest
    Dim DCPreadingMapping As DCPReadings
    Dim DCPStructuresMapping As DCPLayerSets
    Dim DCPLayersMapping As DCPLayers

    Public Sub New()
        MyBase.New("dcp")

        DCPTestmapping = New DCPTest()
        DCPreadingMapping = New DCPReadings()
        DCPStructuresMapping = New DCPLayerSets()
        DCPLayersMapping = New DCPLayers()

        Add(DCPTestmapping)
        Add(DCPreadingMapping)
        Add(DCPStructuresMapping)
        Add(DCPLayersMapping)
    End Sub

    ''' <summary>
    ''' Reports through its ByRef arguments which old table and field hold the inspection UID: the
    ''' Project table's _IUniqueID column.
    ''' </summary>
    Public Overrides Sub GetInspectionUsage(ByRef TableName As String, ByRef FieldName As String)
        TableName = "Project"
        FieldName = "_IUniqueID"

    End Sub

    ''' <summary>
    ''' Reshapes the old data set in place before any mapping runs; each later step reads columns
    ''' added by an earlier one, so the steps keep their order. Each join builds a dictionary over
    ''' one table and then looks up rows of the other. A duplicate key keeps only the last row seen,
    ''' and rows with no match keep DBNull in the new columns.
    ''' </summary>
    Public Overrides Sub ConsolidateOldTables(OldDataSet As DataSet, helper As IAmAnImportContext)


        Dim DCPReadings = OldDataSet.Tables("dcp_Readings")
        Dim DCPresultsTable = OldDataSet.Tables("dcp_Results")
        Dim DCPReadingsDictionary = New Dictionary(Of String, DataRow)
        ' These columns receive merged result values and resolved destination UIDs; adding them
        ' throws if they already exist, so this method can run only once on a given data set.
        With DCPReadings.Columns
            .Add("CBR", GetType(Double))
            .Add("Depth", GetType(Double))
            .Add("Comments", GetType(String))
            .Add("UID_HammerSize", GetType(String))
            .Add("UID_SoilCorrelation", GetType(String))
        End With
        For Each crow As DataRow In DCPReadings.Rows
            Dim key As String
            ' Readings are keyed by test UID plus reading number. For example, test A1 reading 3
            ' gives A1||3, which matches the result with ResultNumber 3 of the same test below.
            key = AllowNull.StringValue(crow.Item("_DUniqueID")) & "||" & AllowNull.IntegerValue(crow.Item("ReadingNumber"))
            ' Old hammer codes 1 and 2 become the destination's large and small hammer UIDs; any
            ' other code leaves UID_HammerSize null.
            Select Case crow.Item("HammerType").ToString()
                Case "1"
                    crow.Item("UID_HammerSize") = helper.Destination.DCPHammer_Large

                Case "2"
                    crow.Item("UID_HammerSize") = helper.Destination.DCPHammer_Small
            End Select
            ' Correlation codes 1, 2 and 3 map to the all-soils, heavy-clay and lean-clay UIDs;
            ' any other code leaves the column null.
            Select Case crow.Item("CorrelationNumber").ToString()
                Case "1"
                    crow.Item("UID_SoilCorrelation") = helper.Destination.DCPSoilCorrelation_AllSoils
                Case "2"
                    crow.Item("UID_SoilCorrelation") = helper.Destination.DCPSoilCorrelation_HeavyClay
                Case "3"
                    crow.Item("UID_SoilCorrelation") = helper.Destination.DCPSoilCorrelation_LeanClay
            End Select
            DCPReadingsDictionary(key) = crow
        Next
        ' Each result supplies CBR, depth and comments to the reading with the same test and
        ' number; results without a matching reading are lost when the table is removed below.
        For Each srcrow As DataRow In DCPresultsTable.Rows
            Dim key As String = AllowNull.StringValue(srcrow.Item("_DUniqueID")) & "||" & AllowNull.IntegerValue(srcrow.Item("ResultNumber"))
            If DCPReadingsDictionary.ContainsKey(key) Then
                With DCPReadingsDictionary.Item(key)
                    .Item("CBR") = srcrow.Item("CBR")
                    .Item("Depth") = srcrow.Item("Depth")
                    .Item("Comments") = srcrow.Item("Comments")
                End With
            End If
        Next
        ' dcp_Results is dropped once its values live on the readings, so later steps see only the
        ' merged table.
        OldDataSet.Tables.Remove("dcp_Results")

        Dim DCPStructures = OldDataSet.Tables("dcp_Structures")
        Dim DCPLayers = OldDataSet.Tables("dcp_Layers")
        Dim DCPDictionary = New Dictionary(Of String, DataRow)
        ' Layers take PavementTypeCode from their structure, joined on _StructUniqueID.
        DCPLayers.Columns.Add("PavementTypeCode", GetType(Integer))
        For Each crow As DataRow In DCPStructures.Rows
            Dim key As String = AllowNull.StringValue(crow.Item("_StructUniqueID"))
            DCPDictionary(key) = crow
        Next
        For Each crow As DataRow In DCPLayers.Rows
            Dim key As String = AllowNull.StringValue(crow.Item("_StructUniqueID"))
            If DCPDictionary.ContainsKey(key) Then
                With DCPDictionary.Item(key)
                    crow.Item("PavementTypeCode") = AllowNull.IntegerValue(.Item("PavementTypeCode"))
                End With
            End If
        Next
        DCPLayers.AcceptChanges()
        ' Tests take units, depths and strength type from their project row, joined on _IUniqueID.
        Dim ProjectTable = OldDataSet.Tables("dcp_Project")
        Dim DCPTestsTable = OldDataSet.Tables("dcp_DCPTests")
        Dim DCPTestDictionary = New Dictionary(Of String, DataRow)
        With DCPTestsTable.Columns
            .Add("StartDepth", GetType(Double))
            .Add("SurfStartDepth", GetType(Double))
            .Add("SurfLayThick", GetType(Double))
            .Add("HammerType", GetType(String))
            .Add("CorrelationNumber", GetType(String))
            .Add("InUnits", GetType(Integer))
            .Add("StrengthType", GetType(Integer))
        End With
        For Each crow As DataRow In ProjectTable.Rows
            Dim key As String = AllowNull.StringValue(crow.Item("_IUniqueID"))
            DCPTestDictionary(key) = crow
        Next
        For Each crow As DataRow In DCPTestsTable.Rows
            Dim key As String = AllowNull.StringValue(crow.Item("_IUniqueID"))
            If DCPTestDictionary.ContainsKey(key) Then
                With DCPTestDictionary.Item(key)
                    crow.Item("InUnits") = AllowNull.IntegerValue(.Item("InUnits"))
                    ' InUnits 1 marks inch values, which are scaled by 25.4 to millimetres; for
                    ' example, a StartDepth of 2 becomes 50.8. Any other InUnits value copies the
                    ' depths unchanged.
                    If AllowNull.IntegerValue(.Item("InUnits")) = 1 Then
                        crow.Item("StartDepth") = AllowNull.DoubleValue(.Item("StartDepth")) * 25.4
                        crow.Item("SurfStartDepth") = AllowNull.DoubleValue(.Item("SurfStartDepth")) * 25.4
                        crow.Item("SurfLayThick") = AllowNull.DoubleValue(.Item("SurfLayThick")) * 25.4
                    Else
                        crow.Item("StartDepth") = AllowNull.DoubleValue(.Item("StartDepth"))
                        crow.Item("SurfStartDepth") = AllowNull.DoubleValue(.Item("SurfStartDepth"))
                        crow.Item("SurfLayThick") = AllowNull.DoubleValue(.Item("SurfLayThick"))
                    End If
                    crow.Item("StrengthType") = AllowNull.IntegerValue(.Item("StrengthType"))
                End With
            End If
        Next
        ' For each test, every reading is scanned. Penetration is converted for inch tests, and
        ' the hammer and correlation UIDs among that test's readings are counted, so this costs
        ' tests times readings row visits.
        For Each crow As DataRow In DCPTestsTable.Rows
            Dim InUnits As Integer = AllowNull.IntegerValue(crow.Item("InUnits"))
            Dim DUnique As String = AllowNull.StringValue(crow.Item("_DUniqueID"))
            Dim SoilCorrelation As String
            Dim LargeHammers As Integer = 0
            Dim SmallHammers As Integer = 0
            Dim AllSoils As Integer = 0
            Dim HeavyClay As Integer = 0
            Dim LeanClay As Integer = 0
            For Each crow1 As DataRow In DCPReadings.Rows
                Dim DUnique1 As String = AllowNull.StringValue(crow1.Item("_DUniqueID"))
                ' This conversion depends on the test's units and runs only for the readings of
                ' this test.
                If InUnits = 1 AndAlso DUnique = DUnique1 Then
                    crow1.Item("Penetration") = CDbl(crow1.Item("Penetration")) * 25.4
                End If
                If DUnique = DUnique1 Then
                    ' Any hammer other than the large UID counts as small, including a null one.
                    ' Any correlation other than all-soils or heavy-clay counts as lean clay.
                    Dim Hammer As String = crow1.Item("UID_HammerSize").ToString()
                    SoilCorrelation = crow1.Item("UID_SoilCorrelation").ToString()
                    Select Case Hammer
                        Case helper.Destination.DCPHammer_Large
                            LargeHammers = LargeHammers + 1
                        Case Else
                            SmallHammers = SmallHammers + 1
                    End Select
                    Select Case SoilCorrelation
                        Case helper.Destination.DCPSoilCorrelation_AllSoils
                            AllSoils = AllSoils + 1
                        Case helper.Destination.DCPSoilCorrelation_HeavyClay
                            HeavyClay = HeavyClay + 1
                        Case Else
                            LeanClay = LeanClay + 1
                    End Select
                End If
            Next

            ' Majority vote with ties going to small: 3 large and 3 small readings give the small
            ' hammer, as does a test with no readings.
            If LargeHammers > SmallHammers Then crow.Item("HammerType") = helper.Destination.DCPHammer_Large Else crow.Item("Hammertype") = helper.Destination.DCPHammer_Small
            ' A correlation wins only with a strict majority over both others. Otherwise the test
            ' gets lean clay, including ties such as 2 all-soils and 2 heavy-clay, and tests with
            ' no readings.
            If AllSoils > HeavyClay And AllSoils > LeanClay Then
                crow.Item("CorrelationNumber") = helper.Destination.DCPSoilCorrelation_AllSoils
            ElseIf HeavyClay > AllSoils And HeavyClay > LeanClay Then
                crow.Item("CorrelationNumber") = helper.Destination.DCPSoilCorrelation_HeavyClay
            Else
                crow.Item("CorrelationNumber") = helper.Destination.DCPSoilCorrelation_LeanClay
            End If
        Next
        DCPTestsTable.AcceptChanges()
        ' Readings receive the strength type of their test, joined on _DUniqueID;
        ' DCPReadings.CBRKModulus later reads it to decide which column gets the CBR value.
        Dim DCPTestDictionary2 = New Dictionary(Of String, DataRow)
        DCPReadings.Columns.Add("StrengthType", GetType(Integer))
        For Each crow As DataRow In DCPTestsTable.Rows
            Dim key As String = AllowNull.StringValue((crow.Item("_DUniqueID")))
            DCPTestDictionary2(key) = crow
        Next
        For Each crow As DataRow In DCPReadings.Rows
            Dim Key As String = AllowNull.StringValue(crow.Item("_DUniqueID"))
            If DCPTestDictionary2.ContainsKey(Key) Then
                With DCPTestDictionary2(Key)
                    crow.Item("StrengthType") = AllowNull.IntegerValue(.Item("StrengthType"))
                End With
            End If
        Next
        DCPReadings.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Removes whatever the base removes, then three more old tables.
    ''' </summary>
    Public Overrides Sub RemoveObsoleteTables(OldDataset As DataSet)
        MyBase.RemoveObsoleteTables(OldDataset)
        removetable(OldDataset, "EvalLayerExtension")
        removetable(OldDataset, "EvaluationResults")
        removetable(OldDataset, "BasinAssignment")
    End Sub


End Class
''' <summary>
''' Shared base for the DCP mappings; it fixes the last three base constructor arguments, so
''' subclasses pass only table, UID, owner and display names.
''' </summary>
MustInherit Class DCP
    Inherits OldToNewMapping

    Sub New(OldTableName As String, NewTableName As String, OldUIDFieldName As String, NewUIDFieldName As String, OwnerTableName As String, OldOwnerfieldName As String, UserFriendlyName As String)
        MyBase.New(OldTableName, NewTableName, OldUIDFieldName, NewUIDFieldName, OwnerTableName, OldOwnerfieldName, UserFriendlyName, False, "", True)

    End Sub

End Class
''' <summary>
''' Base for mappings whose rows hang under an evaluation found from the old inspection UID.
''' mWhichType picks the evaluation kind, and mNewOwnerField names the destination column that
''' stores it.
''' </summary>
MustInherit Class DCPTestBase
    Inherits DCP

    Protected mWhichType As Evaluation_Test_Types
    Protected mNewOwnerField As String

    Sub New(OldTableName As String, NewTableName As String, OldUIDFieldName As String, NewUIDFieldName As String, OwnerTableName As String, OldOwnerfieldName As String, NewOwnerField As String, userFriendlyName As String, WhichType As Evaluation_Test_Types)
        MyBase.New(OldTableName, NewTableName, OldUIDFieldName, NewUIDFieldName, OwnerTableName, OldOwnerfieldName, userFriendlyName)
        mWhichType = WhichType
        mNewOwnerField = NewOwnerField
    End Sub

    ''' <summary>
    ''' Copies each old row whose owner UID is a valid reference and whose UID is not yet in the
    ''' destination, parenting it to the evaluation that EvaluationUIDFromInspection returns. Rows
    ''' whose evaluation comes back empty are skipped but still counted in progress. The destination
    ''' is written once at the end, and only if a row was added.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        Dim newData As DataTable = ExistingNewItemRows(helper)
        Dim existingUids As HashSet(Of String) = ExistingNewItemUIDs(newData)
        Dim olddata As DataTable = helper.srcImportData.Tables(OldTableName)

        Dim datahaschanged As Boolean = False
        Dim itemsimported As Integer = 1
        Dim totalitemCount As Integer = olddata.Rows.Count
        For Each row As DataRow In olddata.Rows
            Dim OldOwnerUid As String = AllowNull.StringValue(row.Item(OldOwnerfieldName))
            Dim OldUid As String = AllowNull.StringValue(row.Item(OldUIDFieldName))
            If helper.IsValidReference(OldOwnerUid) AndAlso Not existingUids.Contains(OldUid) Then
                StandardConversionProgressReport(Progress, totalitemCount, itemsimported)

                If Progress IsNot Nothing Then
                    Progress.Report(New Tuple(Of String, Integer)($"Importing {UserFriendlyName} ({itemsimported}/{totalitemCount})", itemsimported))
                End If
                itemsimported = itemsimported + 1
                ' An empty parent UID means the inspection has no evaluation of this type, so the
                ' row is not imported.
                Dim parentUid As String = helper.EvaluationUIDFromInspection(mWhichType, OldOwnerUid)
                If parentUid <> "" Then
                    Dim newrow As DataRow = newData.NewRow
                    Utilities.PreventNulls(newrow)
                    ' The old UID is reused as the new UID. Readings store this same value as
                    ' UID_DCPTestID, and the existingUids check uses it to skip rows already
                    ' imported.
                    newrow.Item(NewUIDFieldName) = row.Item(OldUIDFieldName)
                    newrow.Item(mNewOwnerField) = parentUid
                    MapFieldValues(newrow, row, helper)
                    newData.Rows.Add(newrow)
                    datahaschanged = True
                End If
            End If
        Next
        If datahaschanged Then
            helper.Destination.UpdateDestinationData(newData.DataSet, NewTableName, "")
        End If
    End Sub

End Class
''' <summary>
''' Maps old tests to DCPTest rows owned by the inspection's DCP evaluation; hammer and correlation
''' come from the majority vote done in ConsolidateOldTables.
''' </summary>
Class DCPTest
    Inherits DCPTestBase

    Sub New()
        MyBase.New("dcp_DCPTests", "DCPTest", "_DUniqueID", "UID_DCPTestID", "pavement_Inspections", "_IUniqueID", "UID_DCPTestIDDCP_Evaluation", "DCP Tests", Evaluation_Test_Types.DCPTest)
        Add(New FieldMapping("ZeroBlowReading", "ZeroBlowReading", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("TestNumber", "TestNumber", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("TestName", "TestName", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("", "Comments", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("", "XMLtabularData", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("StartDepth", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("SurfStartDepth", "SurfaceDepth", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("SurfLayThick", "Thickness", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("HammerType", "UID_HammerSize", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("CorrelationNumber", "UID_SoilCorrelation", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("", "UID_SurfaceTypeID", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("", "TestDate", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("", "Altitude", FieldMapping.UnitConversions.None))
    End Sub
    ''' <summary>
    ''' Builds a two-digit TestName from TestNumber before the base mapping copies it: 7 becomes 07
    ''' and 12 stays 12, while numbers of three or more digits are left as they are.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        Dim ImportData As DataTable = helper.srcImportData.Tables(OldTableName)

        ' The column is added to the source table so the TestName field mapping has a value to
        ' read; adding it a second time would throw.
        ImportData.Columns.Add("TestName")
        For Each row As DataRow In ImportData.Rows
            Dim testnumberS As String = AllowNull.IntegerValue(row.Item("TestNumber")).ToString
            If Len(testnumberS) < 2 Then testnumberS = "0" & testnumberS
            row.Item("TestName") = testnumberS
        Next
        MyBase.MapData(helper, Progress)
    End Sub

End Class
''' <summary>
''' Maps old readings to DCPReadings rows. Old readings have no UID of their own, so one is built
''' from the test UID and reading number, and the parent test is found by the old test UID.
''' </summary>
Class DCPReadings
    Inherits DCP

    Public Sub New()
        MyBase.New("dcp_Readings", "DCPReadings", "", "UID_DCPReadingID", "dcp_DCPTests", "_DUniqueID", "DCP Readings")
        Add(New FieldMapping("NumberOfBlows", "Blows", FieldMapping.UnitConversions.None))
        Add(New FieldMappingIn2MM("Depth", "Depth"))
        Add(New FieldMapping("Penetration", "Penetration", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("ReadingNumber", "SortNumber", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("UID_HammerSize", "UID_HammerSize", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("UID_SoilCorrelation", "UID_SoilCorrelation", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("NewCBR", "CBR", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("KValue", "KValue", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("Modulus", "Modulus", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("", "BearingCapacity", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("", "TotalPenetration", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("", "UID_SurfaceTypeID", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("StrengthType", "Strength", FieldMapping.UnitConversions.None))
    End Sub
    ''' <summary>
    ''' Returns the new reading UID and sets OwnerUID to the test UID; for example, test T7 reading
    ''' 3 gives T7, the separator and then 3. The same inputs always give the same UID, so
    ''' existingUids can recognise rows imported before.
    ''' </summary>
    Protected Function GetUIDValue(OldRow As DataRow, ByRef OwnerUID As String) As String
        OwnerUID = OldRow.Item(OldOwnerfieldName).ToString
        Dim crowNum As Integer = AllowNull.IntegerValue(OldRow.Item("ReadingNumber"))
        Return OwnerUID & "::      " & crowNum.ToString
    End Function
    ''' <summary>
    ''' Moves the merged CBR value into exactly one of CBR, K value or modulus by the reading's
    ''' strength type: 0 keeps it as CBR, 1 makes it the K value, and any other type makes it the
    ''' modulus. For example, a value of 12 with type 1 gives CBR 0, K 12 and modulus 0. It reads
    ''' CBR and StrengthType, which exist only after ConsolidateOldTables adds them.
    ''' </summary>
    Private Sub CBRKModulus(helper As IAmAnImportContext)
        Dim DCPReadings As DataTable = helper.srcImportData.Tables(OldTableName)

        With DCPReadings.Columns
            .Add("NewCBR")
            .Add("KValue")
            .Add("Modulus")
        End With
        For Each cr As DataRow In DCPReadings.Rows
            Dim CBR As Double = 0
            Dim K As Double = 0
            Dim M As Double = 0
            Dim oldCBR As Double = AllowNull.DoubleValue(cr.Item("CBR"))
            Dim strengthtype As Integer = AllowNull.IntegerValue(cr.Item("StrengthType"))
            If strengthtype = 0 Then
                CBR = oldCBR
                K = 0
                M = 0
            ElseIf strengthtype = 1 Then
                CBR = 0
                K = oldCBR
                M = 0
            Else
                CBR = 0
                K = 0
                M = oldCBR
            End If
            ' CBR is overwritten as well, so after this step the old column no longer holds a K
            ' value or modulus; the field mapping reads NewCBR.
            cr.Item("CBR") = CBR
            cr.Item("NewCBR") = CBR
            cr.Item("Kvalue") = K
            cr.Item("Modulus") = M
        Next


    End Sub
    ''' <summary>
    ''' Readings are imported only when their test UID is in OldParentUIDList and their built UID is
    ''' not already in the destination. CBRKModulus runs first because the field mappings read the
    ''' columns it adds.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        CBRKModulus(helper)
        Dim newData As DataTable = ExistingNewItemRows(helper)
        Dim existingUids As HashSet(Of String) = ExistingNewItemUIDs(newData)
        Dim oldTables As DataTable = helper.srcImportData.Tables(OldOwnerTableName)

        Dim oldUids As HashSet(Of String) = OldParentUIDList(helper)
        Dim olddata As DataTable = helper.srcImportData.Tables(OldTableName)
        Dim totalitemCount As Integer = olddata.Rows.Count
        Dim itemsimported As Integer = 1
        For Each row As DataRow In olddata.Rows
            Dim OwnerUid = ""
            Dim oldUid As String = GetUIDValue(row, OwnerUid)
            StandardConversionProgressReport(Progress, totalitemCount, itemsimported)

            If oldUids.Contains(OwnerUid) AndAlso Not existingUids.Contains(oldUid) Then

                Dim newrow As DataRow = newData.NewRow
                Utilities.PreventNulls(newrow)

                newrow.Item(NewUIDFieldName) = oldUid
                ' The owner is the old test UID, which DCPTest stored as the new test's
                ' UID_DCPTestID.
                newrow.Item("UID_DCPTestID") = OwnerUid
                MapFieldValues(newrow, row, helper)
                newData.Rows.Add(newrow)
            End If
        Next
        ' Writes back only when newData holds rows.
        If newData.Rows.Count > 0 Then helper.Destination.UpdateDestinationData(newData.DataSet, NewTableName, "")

    End Sub


End Class
