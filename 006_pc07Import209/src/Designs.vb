' Maps the old design tables into the new evaluation tables. The shared base class stamps the
' historical design project UID into owner and season-set fields. designs_Design.MapData prepares
' its source table in order: owner column, season-set rewrite, merged drainage columns, evaluation
' type, then the base mapping. designs_FDR builds its source table from UIDs that
' ImportDatabaseMapping_Design.ConsolidateOldTables registers through AddFDRForDesign, so those
' calls must come first. designs_LayerSets maps a renamed copy of the design table and then fixes
' the compaction class and traffic pattern UID on each new row.
Option Strict On

#Region " Designs "

Friend Class designs_table_baseClass 
    Inherits OldToNewMapping

    Public Sub New(oldTableName As String, NewTableName As String, oldPrimaryKeyFieldName As String, newPrimaryKeyFieldName As String, userFriendlyName As String)
        MyBase.New(oldTableName, NewTableName, oldPrimaryKeyFieldName, newPrimaryKeyFieldName, "", "", userFriendlyName, False, "", False)
    End Sub

    ''' <summary>
    ''' Adds the owner column when it is missing and sets it to HistoricalDesignProjectUID on every
    ''' row. It returns without changes if the source table is absent. Because of the Contains
    ''' check, a second call only overwrites the values.
    ''' </summary>
    Protected Sub PreprocessProjectOwnerData(helper As IAmAnImportContext, NewOwnerFieldName As String)
        Dim dt As DataTable = helper.srcImportData.Tables(MyBase.OldTableName)
        If dt Is Nothing Then Exit Sub
        If Not dt.Columns.Contains(NewOwnerFieldName) Then
            ' Added without a type, so the column holds strings.
            dt.Columns.Add(NewOwnerFieldName)
        End If

        Dim UID As String = helper.HistoricalDesignProjectUID
        For Each r As DataRow In dt.Rows
            r(NewOwnerFieldName) = UID
        Next
    End Sub

    ''' <summary>
    ''' Rewrites every row whose FieldNameToCheck equals OldUID to the historical project UID. If a
    ''' verify field is named, it gets a copy of the new value. For example, with the defaults a
    ''' SeasonSetId of "A" becomes the project UID and so does SeasonSetVerifyId, while a row
    ''' holding "B" is left as it was.
    ''' </summary>
    Protected Sub MapAnnualSeasonSetsAndSeasons(helper As IAmAnImportContext, OldTableName As String, FieldNameToCheck As String, VerifyFieldName As String, Optional OldUID As String = "A")

        Dim dt As DataTable = helper.srcImportData.Tables(OldTableName)
        For Each r As DataRow In dt.Rows
            If AllowNull.StringValue(r(FieldNameToCheck)) = OldUID Then
                r(FieldNameToCheck) = helper.HistoricalDesignProjectUID
                ' An empty VerifyFieldName skips the copy, so only the checked field changes.
                If VerifyFieldName <> "" Then
                    r(VerifyFieldName) = r(FieldNameToCheck)
                End If
            End If
        Next
    End Sub

End Class

#Region " Design tables and fields "
Friend Class designs_Design
    Inherits designs_table_baseClass

    Friend Const SourceTableName As String = "designs_Design"

    ''' <summary>
    ''' PreprocessProjectOwnerData creates a column with this name, and the constructor registers it
    ''' as a field mapping, so the stamped UID is carried into the target.
    ''' </summary>
    Private Const newOwnerField As String = "UID_EvaluationProject"

    Public Sub New()
        MyBase.New(SourceTableName, "Evaluation", "DesignId", "UID_Evaluation", "Designs")
        MyBase.Add(New FieldMapping(newOwnerField))
        MyBase.Add(New FieldMapping("DesignName", "Name"))
        MyBase.Add(New FieldMapping("SeasonSetVerifyId", "UID_DSGNSSVUniqueID"))
        MyBase.Add(New FieldMapping("SeasonSetId", "UID_SEASNSETUniqueID"))
        MyBase.Add(New FieldMapping("UID_FDRUniqueID", "UID_EvaluationFDR"))
        MyBase.Add(New FieldMapping("Information", "Information"))
        MyBase.Add(New FieldMapping("Information", ""))
        MyBase.Add(New FieldMapping("EffectiveK", "EffectiveK", FieldMapping.UnitConversions.PoundsPerCubicInch2KiloPascalsPerMillimeter))
        MyBase.Add(New FieldMapping("ReducedSubgradeEffectiveK", "ReducedSubgradeEffectiveK", FieldMapping.UnitConversions.PoundsPerCubicInch2KiloPascalsPerMillimeter))
        MyBase.Add(New FieldMapping("StructuralConditionIndex", "StructuralConditionIndex"))
        MyBase.Add(New FieldMapping("Recalculate", "Recalculate"))
        MyBase.Add(New FieldMapping("", "UID_DesignOverlayType")) ' new in 8.02 ' no map
        MyBase.Add(New FieldMapping("DesignStormIndex", "DesignStormIndex", FieldMapping.UnitConversions.InchesToMillimeters)) ' new in 8.02
        MyBase.Add(New FieldMapping("LengthOfDrainagePath", "LengthOfDrainagePath", FieldMapping.UnitConversions.InchesToMillimeters)) ' new in 8.02
        MyBase.Add(New FieldMapping("PermeabilityOfDrainageMaterial", "PermeabilityOfDrainageMaterial")) ' new in 8.02
        MyBase.Add(New FieldMapping("EffectivePorosity", "EffectivePorosity")) ' new in 8.02
        MyBase.Add(New FieldMapping("PercentSlopeOfDrainagePath", "PercentSlopeOfDrainagePath")) ' new in 8.02
        MyBase.Add(New FieldMapping("InfiltrationCoefficient", "InfiltrationCoefficient")) ' new in 8.02
        MyBase.Add(New FieldMapping("EnableDrainagePathCalculations", "EnableDrainagePathCalculations")) ' new in 8.02
        MyBase.Add(New FieldMapping("PercentTransverseSlope", "PercentTransverseSlope")) ' new in 8.02
        MyBase.Add(New FieldMapping("LengthofTransverseSlope", "LengthofTransverseSlope", FieldMapping.UnitConversions.InchesToMillimeters)) ' new in 8.02
        MyBase.Add(New FieldMapping("PercentLongitudinalSlope", "PercentLongitudinalSlope")) ' new in 8.02
        MyBase.Add(New FieldMapping("TimeFor85PercentDrainage", "TimeFor85PercentDrainage")) ' new in 8.02
        MyBase.Add(New FieldMapping("CalculatedLayerThickness", "DrainageLayerThickness", FieldMapping.UnitConversions.InchesToMillimeters))
    End Sub

    ''' <summary>
    ''' The order matters. The owner, season-set and drainage columns must exist and be filled
    ''' before MyBase.MapData reads rows, because the drainage mappings read columns that only
    ''' JoinDrainage adds.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        ' assign old designs to a target project UID for historical evaluation purposes
        MyBase.PreprocessProjectOwnerData(helper, newOwnerField)
        MyBase.MapAnnualSeasonSetsAndSeasons(helper, designs_Design.SourceTableName, "SeasonSetId", "SeasonSetVerifyId", "A")

        JoinDrainage(helper)

        Dim dt As DataTable = helper.srcImportData.Tables(designs_Design.SourceTableName)
        SetEvaluationType(dt, Evaluation_Test_Types.Design)

        MyBase.MapData(helper, Progress)
    End Sub

    ''' <summary>
    ''' Widens the design table with every non-reserved drainage column. Each drainage row's values
    ''' are then copied onto the design row that has the same OldUIDFieldName value.
    ''' </summary>
    Private Sub JoinDrainage(helper As IAmAnImportContext)
        Dim dt As DataTable = helper.srcImportData.Tables(designs_Design.SourceTableName)
        Dim dtDrainage = helper.srcImportData.Tables("designs_Drainage")
        ' The key and unit columns are excluded. Adding a column name that already exists throws a
        ' DuplicateNameException, and copying them would overwrite design values. Any other
        ' drainage column whose name already exists in the design table would still throw.
        Dim reserved As New HashSet(Of String)
        With reserved
            .Add("DrainageId")
            .Add("DesignId")
            .Add("Units")
            .Add("bitUnits")
        End With

        For Each col As DataColumn In dtDrainage.Columns
            If Not reserved.Contains(col.ColumnName) Then
                dt.Columns.Add(col.ColumnName, col.DataType)
            End If
        Next

        ' Index of design rows by key. If two rows share a key, the later row wins.
        Dim dict As New Dictionary(Of String, DataRow)
        For Each r As DataRow In dt.Rows
            dict(AllowNull.StringValue(r(OldUIDFieldName))) = r
        Next
        For Each sourcer As DataRow In dtDrainage.Rows
            ' A drainage row without a matching design throws a KeyNotFoundException. Designs
            ' without a drainage row keep DBNull in the added columns.
            Dim r As DataRow = dict(AllowNull.StringValue(sourcer(OldUIDFieldName)))
            For Each col As DataColumn In dtDrainage.Columns
                If Not reserved.Contains(col.ColumnName) Then
                    r(col.ColumnName) = sourcer(col.ColumnName)
                End If
            Next
            r = Nothing
        Next

    End Sub

End Class

Friend Class designs_FDR
    Inherits OldToNewMapping

    Friend Const FDROldTableName As String = "designs_FDR"

    Friend Const FDR_UniqueIDField As String = "UID_FDRUniqueID"
    Friend Const FDR_OwnerUIDField As String = "UID_FDRProjectUniqueID"
    Friend Const FDR_UseCategoryField As String = "SYS_FDRUseCategoryUID"
    ''' <summary>
    ''' Filled by AddFDRForDesign and read by MapData to give each design row its FDR UID.
    ''' </summary>
    Private mDesignIDToFDRUIDMapping As New Dictionary(Of String, String)

    Public Sub New()
        MyBase.New(FDROldTableName, "FeatureDataRecords", FDR_UniqueIDField, FDR_UniqueIDField, "", "", "Design Features", False, "", True)

        Add(New FieldMapping(FDR_OwnerUIDField, FDR_OwnerUIDField)) ' part of a PK in CYREVIA.FDR
        Add(New FieldMapping(FDR_UseCategoryField, FDR_UseCategoryField)) ' part of a PK in CYREVIA.FDR
    End Sub

    ''' <summary>
    ''' Creates a new unique ID for the design and records it. Dictionary.Add throws on a repeated
    ''' designID, so each design can be registered only once.
    ''' </summary>
    Friend Function AddFDRForDesign(designID As String) As String
        Dim uid = Utilities.MakeUniqueID()
        mDesignIDToFDRUIDMapping.Add(designID, uid)
        Return uid
    End Function

    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)

        ' Tables.Add throws if a table with this name already exists, so this MapData can run only
        ' once per source data set.
        Dim dtTarget As DataTable = helper.srcImportData.Tables.Add(FDROldTableName)

        ' map the designs to a UID_FDRUniqueID in the CYREVIAEvaluation database
        Dim dtSource As DataTable = helper.srcImportData.Tables(designs_Design.SourceTableName)
        With dtTarget
            .Columns.Add(designs_FDR.FDR_UniqueIDField, GetType(String))
            .Columns.Add(designs_FDR.FDR_OwnerUIDField, GetType(String))
            .Columns.Add(designs_FDR.FDR_UseCategoryField, GetType(String))

            Dim TotalRows As Integer = dtSource.Rows.Count
            Dim rowIndex As Integer = 1

            For Each srcDesignRow As DataRow In dtSource.Rows
                Dim r As DataRow = dtTarget.NewRow
                If Progress IsNot Nothing Then
                    Progress.Report(New Tuple(Of String, Integer)(String.Format("Adding Features for Designs ({0}/{1}", rowIndex, TotalRows), rowIndex))
                End If
                rowIndex += 1

                ' Throws a KeyNotFoundException for any design that was not registered through
                ' AddFDRForDesign.
                r(designs_FDR.FDR_UniqueIDField) = mDesignIDToFDRUIDMapping(srcDesignRow("DesignId").ToString)
                r(designs_FDR.FDR_OwnerUIDField) = helper.HistoricalDesignProjectUID ' force all older designs into the target historical design project, which may be new

                ' categorize the design data as either roadway or airfield, in the target FDR. note: worksheet layer sets not categorized here.
                Dim designType As Integer = AllowNull.IntegerValue(srcDesignRow("DesignTypeCode"))
                ' Only code 1 gives "Roadway/Parking". Code 0 and any other value fall to
                ' "Airfield".
                If designType = 1 Then ' roadway
                    r(FDR_UseCategoryField) = "Roadway/Parking"
                Else ' presume airfield
                    r(designs_FDR.FDR_UseCategoryField) = "Airfield"
                End If

                .Rows.Add(r)
            Next
        End With

        ' The base mapping runs only after the synthetic table holds one row per design.
        MyBase.MapData(helper, Progress)
    End Sub


End Class

Friend Class designs_LayerSets
    Inherits OldToNewMapping

    Public Sub New()
        MyBase.New("designs_DesignLayersets", "Evaluation_LayerSet", "DesignId", "UID_LayerSet", "", "", "Design Layer Models", False, "", True)

        ' The design key is used both as this table's key and as the link back to the evaluation,
        ' so there is one layer set per design.
        Add(New FieldMapping("DesignId", "UID_LayerSetEvaluation"))
        Add(New FieldMapping("DesignName", "Name"))
        Add(New FieldMapping("WanderWidth", "WanderWidth", FieldMapping.UnitConversions.InchesToMillimeters))
        Add(New FieldMapping("UID_PavementSurfaceType", "UID_DesignType"))
        Add(New FieldMapping("TrafficPatternId", "UID_TrafficPattern"))
        ' This mapped value is replaced in MapFieldValues by the UID that
        ' TrafficPatternUIDMappingInProject resolves.
        Add(New FieldMapping("TrafficPatternId", "UID_DSGNTPUniqueId"))
        Add(New FieldMapping("UID_TrafficArea", "UID_TrafficArea"))
        Add(New FieldMapping("UID_AnalysisTypeCode", "UID_DSAnalysisTypeCode"))
        Add(New FieldMapping("DepthOfFrostPenetration", "DepthOfFrostPenetration", FieldMapping.UnitConversions.InchesToMillimeters))
        Add(New FieldMapping("", "CalcFactRigidOverlayCb"))
        Add(New FieldMapping("", "CalcFactRigidOverlayCr"))
        Add(New FieldMapping("SortIndex", "SortIndex"))
    End Sub

    ''' <summary>
    ''' Runs the base field mapping first, so the values set here overwrite any the mappings
    ''' produced.
    ''' </summary>
    Public Overrides Sub MapFieldValues(NewRow As DataRow, OldRow As DataRow, helper As IAmAnImportContext)
        MyBase.MapFieldValues(NewRow, OldRow, helper)
        Dim designType As String = OldRow("DesignTypeCode").ToString
        ' "0" = AF, "1" = Road, all are Structures........
        If designType = "0" Then
            NewRow("SYS_DepthOfCompactionClass") = "2 - AirforceMedium"
        Else
            NewRow("SYS_DepthOfCompactionClass") = "26 - RoadsStructural"
        End If

        ' The old traffic pattern ID is turned into a UID within the historical design project.
        NewRow("UID_DSGNTPUniqueId") = TrafficPatterns.TrafficPatternUIDMappingInProject(helper, AllowNull.StringValue(OldRow("TrafficPatternId")), helper.HistoricalDesignProjectUID)
    End Sub

    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)

        ' A copy is used because a DataSet cannot hold the same table twice. Renaming before Add
        ' avoids a duplicate-name error and leaves the original design table untouched. The copy
        ' holds whatever columns the design table has at this point.
        Dim dt As DataTable = helper.srcImportData.Tables(designs_Design.SourceTableName).Copy()
        dt.TableName = "designs_DesignLayersets"
        helper.srcImportData.Tables.Add(dt)
        MyBase.MapData(helper, Progress)
    End Sub
End Class

''' <summary>
''' Has empty target names. Its data reaches the target only through designs_Design.JoinDrainage.
''' </summary>
Friend Class designs_Drainage
    Inherits designs_table_baseClass

    Public Sub New()
        MyBase.New("designs_Drainage", "", "", "", "Design Drainage Data")
        Add(New FieldMapping("", ""))
        Add(New FieldMapping("", ""))
    End Sub
End Class


#End Region ' Design tables and fields # # #

#End Region ' Designs
