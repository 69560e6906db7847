' Imports an old table of evaluation structures into evaluation layer sets, evaluations and
' project defaults in a destination database. MapData walks each source structure row that has
' layers and, by its analysis type, builds either a LEEP or an APE Evaluation_LayerSet row. It
' appends that row to a dataset loaded from the destination, saves the rows, and then stamps
' UID_Final on the matching Evaluation rows. AdjustProjectDefaults queries the saved layer sets
' per project through Data and updateProjectField to fill PCProjects defaults with the most
' frequent values, then sets frost and design temperature fields. Design temperatures come from
' monthly climate readings, computed once and cached in two fields that both paths share. Two
' nested mapping classes list the columns copied from a source row into each kind of layer set
' row.
Imports pcToolsCore
Imports EngineeringModule

Public Class evaluation_Structures
    Inherits OldToNewMapping
    Public Sub New()
        MyBase.New("evaluation_Structures", "", "_StructUniqueID", "", "evaluation_project", "_IUniqueID", "Evaluation Layer Models", False, "", True)
    End Sub
    ''' <summary>
    ''' Cache for the design air temperature. NaN means not yet computed, so the first call to
    ''' getDesignTemperaturesFromClimateData fills it and every later call on this instance reuses
    ''' it.
    ''' </summary>
    Dim _designAirTemp As Double = Double.NaN
    ''' <summary>
    ''' Cache for the design pavement temperature, filled together with _designAirTemp. If either
    ''' one is NaN, both are computed again.
    ''' </summary>
    Dim _designPavementTemp As Double = Double.NaN
    Public Overrides Sub MapFieldValues(NewRow As DataRow, OldRow As DataRow, helper As IAmAnImportContext)
        MyBase.MapFieldValues(NewRow, OldRow, helper)
    End Sub
    Private Sub addNewFields(helper As IAmAnImportContext)
        Dim dt As DataTable = helper.srcImportData.Tables(OldTableName)
    End Sub
    ''' <summary>
    ''' Returns the design air and pavement temperatures through the ByRef arguments. It computes
    ''' them from the climate month readings only once per instance, so every project and every
    ''' structure row gets the same pair of values.
    ''' </summary>
    Private Sub getDesignTemperaturesFromClimateData(helper As IAmAnImportContext, ByRef designAirTemp As Double, ByRef designPavementTemp As Double)
        ' Or evaluates both tests, and either cache still at NaN causes the whole calculation to
        ' run.
        If Double.IsNaN(_designAirTemp) Or Double.IsNaN(_designPavementTemp) Then
            Dim climateRows As DataTable = helper.srcImportData.Tables("climate_Month Readings")
            ' Starting at 0 means only a month with a positive Mean can be picked. With no rows,
            ' or no positive Mean, both values stay 0 and the design air temperature is 0.
            Dim highestMeanMonthRead As Double = 0
            Dim MaximumMeanAtHighestMeanMonthRead As Double = 0
            For Each row As DataRow In climateRows.Rows
                Dim TempMeanMonthRead As Double = AllowNull.DoubleValue(row("Mean"))
                ' The comparison is strictly greater, so on a tie the first month read keeps its
                ' place, along with its MaximumMean.
                If TempMeanMonthRead > highestMeanMonthRead Then
                    highestMeanMonthRead = TempMeanMonthRead
                    MaximumMeanAtHighestMeanMonthRead = AllowNull.DoubleValue(row("MaximumMean"))
                End If
            Next
            ' The average of the hottest month's Mean and that same month's MaximumMean. For
            ' example, Mean 80 and MaximumMean 90 give 85.
            Dim meanDesignAirTemp As Double = (highestMeanMonthRead + MaximumMeanAtHighestMeanMonthRead) / 2.0
            ' The pavement temperature is derived from the averaged air value before any unit
            ' conversion, so the routine gets the Fahrenheit-based number.
            Dim meanDesignPavementTemp As Double = EngineeringModule.Utilities.engDesignPavementTemperatureFromDesignAirTemperature(meanDesignAirTemp)

            ' Both values are stored after conversion from Fahrenheit to
            ' pcTemperatureUnits.Starting, so callers always receive the converted units.
            _designAirTemp = Measurements.Temperature.Convert(pcTemperatureUnits.Fahrenheit, pcTemperatureUnits.Starting, meanDesignAirTemp)
            _designPavementTemp = Measurements.Temperature.Convert(pcTemperatureUnits.Fahrenheit, pcTemperatureUnits.Starting, meanDesignPavementTemp)
        End If
        ' The outputs always come from the cache, whether it was just filled or filled on an
        ' earlier call.
        designAirTemp = _designAirTemp
        designPavementTemp = _designPavementTemp

    End Sub
    ''' <summary>
    ''' For each project UID of the inspections, loads its PCProjects row and fills default fields
    ''' from the most common values among that project's saved layer sets. It then sets the frost
    ''' and design temperature fields and writes the row back.
    ''' </summary>
    Friend Overrides Sub AdjustProjectDefaults(helper As IAmAnImportContext, Inspections As Inspections)
        MyBase.AdjustProjectDefaults(helper, Inspections)

        For Each PCPurposeUID As String In Inspections.mProjectUIDs
            ' Single quotes in the UID are doubled so that the value stays inside the SQL string
            ' literal.
            Dim projectSql As String = "SELECT * FROM PCProjects WHERE UID_ProjectUniqueID = '" & Replace(PCPurposeUID, "'", "''") & "'"
            Dim dataSet As DataSet = helper.Destination.OpenDataSet(projectSql)
            ' Takes the first returned row as the project's row. All the setters below edit this
            ' row inside dataSet, which is what gets saved.
            Dim dr As DataRow = dataSet.Tables(0).Rows(0)
            'pcProjects Table: Fields to be set: 
            updateProjectField(PCPurposeUID, helper, dr, "UID_DefaultPavementUse", "UID_PavementUse", "UID_PavementUse", "Evaluation_LayerSet")
            ' No LEEP field name is given, so only the APE query runs, and updateProjectField
            ' copies its value into the LEEP side before choosing.
            updateProjectField(PCPurposeUID, helper, dr, "UID_DefaultRigidCriteria", "UID_RigidCriteria", "", "Evaluation_LayerSet")
            updateProjectField(PCPurposeUID, helper, dr, "UID_DefaultTrafficArea", "UID_TrafficArea", "UID_TrafficArea", "Evaluation_LayerSet")
            Try
                ' An exception from this one update is caught and discarded, so the frost and
                ' temperature steps still run and the row is still saved.
                updateProjectField(PCPurposeUID, helper, dr, "DefaultCalculateOverlays", "CalculateOverlays", "CalculateOverlays", "Evaluation_LayerSet")
            Catch ex As Exception

            End Try
            setProjectFrostProperties(PCPurposeUID, helper, dr)
            setProjectDesignTemperatures(PCPurposeUID, helper, dr)
            ' The row is saved once per project, after all default, frost and temperature fields
            ' have been set on it.
            helper.Destination.UpdateDestinationData(dataSet, "PCProjects", "UID_ProjectUniqueID")
        Next
    End Sub
    ''' <summary>
    ''' Counts, for one project, how often each value of FieldName occurs among the layer sets of
    ''' its evaluations. The result is ordered so that Rows(0) holds the most frequent value, with
    ''' its count in Expr1.
    ''' </summary>
    Friend Shared Function Data(projectuid As String, helper As IAmAnImportContext, FieldName As String) As DataSet
        ' FieldName is inserted verbatim in SELECT, GROUP BY and ORDER BY, so callers pass it
        ' already bracketed as [table].[column]. HAVING keeps only the groups of the given
        ' project.
        Dim sql As String = "Select   Evaluation.UID_EvaluationProject, " & FieldName & ", Count(" & FieldName & ") As Expr1 " &
            "FROM (Evaluation inner join [FeatureDataRecords] On [FeatureDataRecords].[UID_FDRUniqueID] = [Evaluation].[UID_EvaluationFDR]) " &
            "INNER JOIN Evaluation_LayerSet On Evaluation.UID_Evaluation = Evaluation_LayerSet.UID_LayerSetEvaluation " &
            "GROUP BY Evaluation.UID_EvaluationProject, " & FieldName & " HAVING Evaluation.UID_EvaluationProject = '" & Replace(projectuid, "'", "''") & "' " &
            "ORDER BY COUNT(" & FieldName & ") DESC"
        Dim apedataset As DataSet = helper.Destination.OpenDataSet(sql)
        Return apedataset
    End Function
    ''' <summary>
    ''' Sets one PCProjects column to the most frequent value from the APE field or the LEEP field
    ''' of the project's layer sets. Both field names may point to the same column. An empty field
    ''' name skips that side.
    ''' </summary>
    Private Sub updateProjectField(projectUID As String, helper As IAmAnImportContext, pcProjectRow As DataRow, pcProjectFieldToUpdate As String, APEFieldName As String, LEEPFieldName As String, Optional TableName As String = "Evaluation_LayerSet")
        Dim apedataset As DataSet = Nothing
        Dim leepdataset As DataSet = Nothing
        ' With an empty field name the dataset stays Nothing, and that side keeps an empty value
        ' with a count of 0.
        If APEFieldName <> "" Then
            apedataset = Data(projectUID, helper, String.Format("[{0}].[{1}]", TableName, APEFieldName))
        End If
        If LEEPFieldName <> "" Then
            leepdataset = Data(projectUID, helper, String.Format("[{0}].[{1}]", TableName, LEEPFieldName))
        End If
        Dim pceLeep As String = ""
        Dim pceApe As String = ""
        Dim pceLeepCount As Integer = 0
        Dim pceApeCount As Integer = 0
        ' Only the top row of each query matters, because Data orders the groups by count
        ' descending.
        If apedataset IsNot Nothing AndAlso apedataset.Tables(0).Rows.Count > 0 Then
            Dim row As DataRow = apedataset.Tables(0).Rows(0)
            pceApe = AllowNull.StringValue(row(APEFieldName))
            pceApeCount = AllowNull.IntegerValue(row("Expr1"))
        End If
        If leepdataset IsNot Nothing AndAlso leepdataset.Tables(0).Rows.Count > 0 Then
            Dim row As DataRow = leepdataset.Tables(0).Rows(0)
            pceLeep = AllowNull.StringValue(row(LEEPFieldName))
            pceLeepCount = AllowNull.IntegerValue(row("Expr1"))
        End If
        ' Each side falls back to the other's value, so a single available value wins outright.
        ' For example, APE "X" with LEEP empty gives "X" for both.
        If pceLeep = "" Then pceLeep = pceApe
        If pceApe = "" Then pceApe = pceLeep
        ' When neither side has a value and the target column is Boolean, both become "False" so
        ' that the column gets a usable boolean text.
        If pceLeep = "" AndAlso pcProjectRow.Table.Columns(pcProjectFieldToUpdate).DataType.Name = "Boolean" Then
            pceLeep = "False"
            pceApe = "False"
        End If
        Dim updateValue As String = ""

        ' Equal values are taken directly. Otherwise the side with the higher count wins, and on
        ' equal counts LEEP wins. For example, APE "A" with count 5 against LEEP "B" with count 3
        ' gives "A", while counts of 3 and 3 give "B".
        If pceLeep = pceApe Then
            updateValue = pceApe
        ElseIf pceApeCount > pceLeepCount Then
            updateValue = pceApe
        Else
            updateValue = pceLeep
        End If
        pcProjectRow(pcProjectFieldToUpdate) = updateValue
    End Sub
    ''' <summary>
    ''' Marks whether any feature data record of the project shows frost damage. If one does, it
    ''' sets the project's thaw season months from the first layer set that has non-'0' thaw values,
    ''' or to 3 and 4 when none qualifies.
    ''' </summary>
    Private Sub setProjectFrostProperties(projectUID As String, helper As IAmAnImportContext, pcProjectRow As DataRow)
        Dim sql As String = String.Format("Select * From [FeatureDataRecords] Where [UID_FDRProjectUniqueID]='{0}' AND [EvidenceOfFrostDamage]=True", Replace(projectUID, "'", "''"))
        Dim ds As DataSet = helper.Destination.OpenDataSet(sql)
        ' True exactly when at least one record in the project has EvidenceOfFrost set.
        pcProjectRow("EvidenceOfFrost") = ds.Tables(0).Rows.Count > 0
        If ds.Tables(0).Rows.Count > 0 Then
            ' Layer sets whose ThawSeasonStart or ThawSeasonEnd equals '0' are excluded by the
            ' query, and only the first remaining row is used.
            sql = String.Format("Select [Evaluation_LayerSet].* FROM (Evaluation INNER JOIN Evaluation_LayerSet On Evaluation.UID_Evaluation = Evaluation_LayerSet.UID_LayerSetEvaluation) WHERE Evaluation.UID_EvaluationProject = '{0}' And [Evaluation_LayerSet].[ThawSeasonStart]<>'0' AND [Evaluation_LayerSet].[ThawSeasonEnd]<>'0'", Replace(projectUID, "'", "''"))
            Dim ds2 As DataSet = helper.Destination.OpenDataSet(sql)
            Dim frostBackCalc As Boolean = False
            If ds2.Tables(0).Rows.Count > 0 Then
                Dim pceRow As DataRow = ds2.Tables(0).Rows(0)
                Dim ThawSeasonStart As String = AllowNull.StringValue(pceRow("ThawSeasonStart"))
                Dim ThawSeasonEnd As String = AllowNull.StringValue(pceRow("ThawSeasonEnd"))
                Dim sts As Integer, ste As Integer
                ' Both texts must parse as integers. If either fails, frostBackCalc stays False.
                If Int32.TryParse(ThawSeasonStart, sts) And Int32.TryParse(ThawSeasonEnd, ste) Then
                    ' Each parsed month is shifted up by one before the 1 to 12 check. For
                    ' example, stored "2" and "4" become 3 and 5, while 12 becomes 13 and is
                    ' rejected.
                    sts += 1
                    ste += 1
                    If sts >= 1 AndAlso ste >= 1 AndAlso sts <= 12 AndAlso ste <= 12 Then
                        pcProjectRow("SeasonThawStart") = sts
                        pcProjectRow("SeasonThawStop") = ste
                        frostBackCalc = True
                    End If
                End If
            End If
            ' The fallback months 3 and 4 apply only when frost was found. Without frost evidence
            ' the thaw columns are left as they were.
            If Not frostBackCalc Then
                pcProjectRow("SeasonThawStart") = 3
                pcProjectRow("SeasonThawStop") = 4
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies the cached climate-based design temperatures into the project row. projectUID is not
    ''' used, so every project receives the same pair.
    ''' </summary>
    Private Sub setProjectDesignTemperatures(projectUID As String, helper As IAmAnImportContext, row As DataRow)
        Dim designAirTemp As Double, designPavementTemp As Double
        getDesignTemperaturesFromClimateData(helper, designAirTemp, designPavementTemp)
        row("DesignAirTemp") = designAirTemp
        row("DesignPavTemp") = designPavementTemp
    End Sub
    ''' <summary>
    ''' Builds LEEP or APE layer set rows for each source structure that has layers, registers the
    ''' matching feature data records through the helper, and saves the layer sets. It then loads
    ''' the LEEP and APE evaluations, sets UID_Final from the project rows, sets each evaluation's
    ''' type, and saves them.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        Dim dt As DataTable = helper.srcImportData.Tables(OldTableName)

        ' Both calls run before the row loop, so the row reads below see whatever they add to or
        ' merge into dt.
        AddNameColumn(dt)
        MergeProjectRowsIntoLayerset("evaluation_project", helper, dt)

        Dim dts As DataTable = helper.srcImportData.Tables("evaluation_BelbevioDefLayerExtensions")

        Dim HasLayer As New HashSet(Of String)
        ' Collects the distinct _StructUniqueID values of the extension table.
        For Each row As DataRow In dts.Rows
            Dim layerId As String = AllowNull.StringValue(row("_StructUniqueID"))

            If (Not HasLayer.Contains(layerId)) Then
                HasLayer.Add(layerId)
            End If
        Next


        Dim existingLEEPLayerRows As DataSet = Nothing
        Dim existingAPELayerRows As DataSet = Nothing
        Dim existingAPEEvalrows As DataSet = Nothing
        Dim existingLEEPEvalrows As DataSet = Nothing

        ' Each analysis kind gets its own set of existing UID_LayerSet values and its own dataset.
        ' The process routines add new structure IDs to the set and append new rows to that
        ' dataset's first table.
        Dim existingAPELayersets As HashSet(Of String) = ExistingDestinationItems(helper, "Evaluation_LayerSet", "UID_LayerSet", existingAPELayerRows)
        Dim existingLEEPLayersets As HashSet(Of String) = ExistingDestinationItems(helper, "Evaluation_LayerSet", "UID_LayerSet", existingLEEPLayerRows)

        Dim rowCount As Integer = dt.Rows.Count
        Dim ct As Integer = 1

        ' Structures not in this set are skipped entirely, with no layer set row and no feature
        ' data record.
        Dim StructWithLayers As HashSet(Of String) = evaluation_layers.StructureUIDsWithLayers(helper)
        For Each row As DataRow In dt.Rows
            Dim _StructUniqueID As String = AllowNull.StringValue(row("_StructUniqueID"))
            Dim INSPUniqueID As String = AllowNull.StringValue(row("_IUniqueID"))
            Dim RigidOrFlex As String = AllowNull.StringValue(row("PavementType"))
            Dim EvalType As Integer = AllowNull.IntegerValue(row("EvalType"))
            Dim TrafficArea As Integer = AllowNull.IntegerValue(row("TrafficArea"))
            Dim AnalysisType As Integer = AllowNull.IntegerValue(row("AnalysisType"))
            ' The frost depth is read as an integer and scaled by 25.4. For example, 10 becomes
            ' 254.
            Dim DepthFrostPenetration As Double = AllowNull.IntegerValue(row("DepthFrostPenetration")) * 25.4
            Dim EvidenceOfFrost As Boolean = AllowNull.BooleanValue(row("EvidenceOfFrost"))
            Dim Condition As Integer = AllowNull.IntegerValue(row("Condition"))
            Dim RigidCriteria As Integer = AllowNull.IntegerValue(row("RigidCriteria")) '0=First Crack
            Dim EvalFrequency As Integer = AllowNull.IntegerValue(row("EvalFrequency"))
            Dim ReportStructureKey As String = AllowNull.StringValue(row("ReportStructureKey"))
            Dim JointDeflectionRatio As Double = AllowNull.DoubleValue(row("JointDeflectionRatio"))
            Dim LoadTransfer As Double = AllowNull.DoubleValue(row("LoadTransfer"))
            Dim SCI As Double = AllowNull.DoubleValue(row("SCI"))
            Dim Cb As Double = AllowNull.DoubleValue(row("Cb"))
            Dim Cr As Double = AllowNull.DoubleValue(row("Cr"))
            Dim FailureSCI As Double = AllowNull.DoubleValue(row("FailureSCI"))

            Dim NewLayerUniqueID As String = ""
            StandardConversionProgressReport(Progress, rowCount, ct)
            Dim TrafficPatternKey As String = AllowNull.StringValue(row("TrafficPatternKey"))
            ' This key is blanked in the source row before the layer set routines read it, so no
            ' traffic pattern mapping is looked up for it.
            If TrafficPatternKey = "PPP" Then
                row("TrafficPatternKey") = ""
            End If
            If StructWithLayers.Contains(_StructUniqueID) Then
                Dim designAirTemperature As Double, designPaveTemp As Double
                ' After the first row this returns the cached values, so the climate table is
                ' scanned only once per import.
                getDesignTemperaturesFromClimateData(helper, designAirTemperature, designPaveTemp)

                ' Any AnalysisType other than 0 takes the APE branch.
                If AnalysisType = 0 Then 'LEEP
                    processLEEPLayerSetRecord(helper, _StructUniqueID, row, INSPUniqueID, existingLEEPLayersets, existingLEEPLayerRows, DepthFrostPenetration, EvidenceOfFrost, designAirTemperature, designPaveTemp,
                                              JointDeflectionRatio, LoadTransfer, RigidOrFlex, EvalFrequency)
                    ' The feature data record is registered after the layer set row is built,
                    ' using the same test type, frequency, pavement, traffic and SCI values read
                    ' from the row.
                    helper.FeatureDataRecordUIDFromINSPUniqueID(INSPUniqueID, NewLayerUniqueID, Evaluation_Test_Types.LEEP, EvalFrequency, RigidOrFlex, EvalType, TrafficArea, Condition, FailureSCI, SCI, Cb, Cr, designAirTemperature, EvidenceOfFrost)
                Else
                    ProcessAPELayerSetRecord(helper, _StructUniqueID, row, INSPUniqueID, existingAPELayersets, existingAPELayerRows, DepthFrostPenetration, EvidenceOfFrost,
                                             RigidCriteria, RigidOrFlex)
                    helper.FeatureDataRecordUIDFromINSPUniqueID(INSPUniqueID, NewLayerUniqueID, Evaluation_Test_Types.APE, EvalFrequency, RigidOrFlex, EvalType, TrafficArea, Condition, FailureSCI, SCI, Cb, Cr, designAirTemperature, EvidenceOfFrost)
                End If
            End If
        Next

        ' The layer set rows appended during the loop are saved before the evaluation rows are
        ' loaded below.
        helper.Destination.UpdateDestinationData(existingAPELayerRows, "Evaluation_LayerSet", "")
        helper.Destination.UpdateDestinationData(existingLEEPLayerRows, "Evaluation_LayerSet", "")
        ' The LEEP and APE evaluation rows are each loaded into their own dataset, which the loop
        ' below edits and the final steps save.
        Dim existingAPEEvals As HashSet(Of String) = ExistingEvaluationDestinationItems(Evaluation_Test_Types.LEEP, helper, existingLEEPEvalrows)
        Dim existingInspEvals As HashSet(Of String) = ExistingEvaluationDestinationItems(Evaluation_Test_Types.APE, helper, existingAPEEvalrows)


        Dim projDT As DataTable = helper.srcImportData.Tables("evaluation_Project")
        ' Every project row is applied to both evaluation datasets, so any LEEP or APE evaluation
        ' whose feature data record matches the row's _IUniqueID gets its ReportStructureKey.
        For Each row As DataRow In projDT.Rows
            Dim reportStructureKey As String = AllowNull.StringValue(row("ReportStructureKey"))
            Dim IUniqueID As String = AllowNull.StringValue(row("_IUniqueID"))

            'this will update both backcalc evals and apeEvals for the correct INSPUniqueIDs with the correct final UID

            processEvalRecord(helper, existingAPEEvals, row, reportStructureKey, IUniqueID, existingLEEPEvalrows)
            processEvalRecord(helper, existingInspEvals, row, reportStructureKey, IUniqueID, existingAPEEvalrows)
        Next

        ' Each dataset has its evaluation type set before it is saved under the UID_Evaluation
        ' key.
        SetEvaluationType(existingLEEPEvalrows.Tables(0), Evaluation_Test_Types.LEEP)
        helper.Destination.UpdateDestinationData(existingLEEPEvalrows, "Evaluation", "UID_Evaluation")
        SetEvaluationType(existingAPEEvalrows.Tables(0), Evaluation_Test_Types.APE)
        helper.Destination.UpdateDestinationData(existingAPEEvalrows, "Evaluation", "UID_Evaluation")

    End Sub
    ''' <summary>
    ''' Scans every row of the evaluation dataset and sets UID_Final to ReportStructureKey on each
    ''' row whose UID_EvaluationFDR equals IUniqueID. Rows that do not match are left unchanged. The
    ''' comparison uses Equals on the boxed column value, so a DBNull or a non-string value never
    ''' matches.
    ''' </summary>
    Private Sub processEvalRecord(helper As IAmAnImportContext, existingEvaluation As HashSet(Of String), row As DataRow, ReportStructureKey As String, IUniqueID As String, dsExistingEval As DataSet)
        Dim r As Integer = 0
        For Each pcerow As DataRow In dsExistingEval.Tables(0).Rows
            Dim importrow As DataRow = dsExistingEval.Tables(0).Rows(r)
            If (importrow("UID_EvaluationFDR").Equals(IUniqueID)) Then
                importrow("UID_Final") = ReportStructureKey
            End If
            importrow = Nothing
            r += 1
        Next
    End Sub

    ''' <summary>
    ''' Builds one LEEP layer set row for a structure and appends it to existingRows, but only when
    ''' the inspection has a LEEP evaluation and the structure has not been added yet. It sets fixed
    ''' options and values derived from temperature and load transfer, then applies mLEEPmapping.
    ''' </summary>
    Private Sub processLEEPLayerSetRecord(helper As IAmAnImportContext, _StructUniqueID As String, row As DataRow, INSPUniqueID As String, existingLEEP As HashSet(Of String), existingRows As DataSet,
                                         DepthFrostPenetration As Double, EvidenceOfFrost As Boolean, DesignAirTemp As Double, DesignPavementTemp As Double,
                                          JointDeflectionRatio As Double, LoadTransfer As Double, RigidOrFlex As String, EvalFrequency As Double)
        ' An empty evaluation UID means the inspection has no LEEP evaluation, and nothing is
        ' added.
        Dim EvaluationUID As String = helper.EvaluationUIDFromInspection(Evaluation_Test_Types.LEEP, INSPUniqueID)
        Dim projectUID As String = helper.ProjectUID(INSPUniqueID)
        If EvaluationUID <> "" Then
            ' The first source row for a structure ID wins. Later rows with the same ID are
            ' ignored.
            If Not existingLEEP.Contains(_StructUniqueID) Then
                existingLEEP.Add(_StructUniqueID)
                Dim newRow As DataRow = existingRows.Tables(0).NewRow
                ' This runs on the fresh row before any column is set, so the assignments below
                ' override whatever it fills in.
                PreventNulls(newRow)

                With newRow
                    .Item("UID_LayerSet") = _StructUniqueID
                    .Item("UID_LayerSetEvaluation") = EvaluationUID
                    .Item("DesignAirTemp") = DesignAirTemp
                    .Item("DesignPavTemp") = DesignPavementTemp
                    ' The cached pavement temperature is converted back to Fahrenheit, then passed
                    ' with the evaluation frequency to the FORTRAN routine. Its psi result is
                    ' converted to MegaPascal.
                    .Item("Modulus") = Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, WelleRia.pcFORTRAN.RTNs.P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE(Measurements.Temperature.Convert(pcTemperatureUnits.Starting, pcTemperatureUnits.Fahrenheit, DesignPavementTemp), EvalFrequency))

                    .Item("UID_TrafficMode") = "0 - UseDefaultFromPattern"

                    ' Only these two exact texts set a surface type. Any other text leaves both
                    ' surface columns as PreventNulls left them.
                    If RigidOrFlex = "Pavement Type: Rigid" Then
                        .Item("UID_SurfaceType") = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC
                        .Item("UID_SurfaceTypeCategory") = pcToolsCore.StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory
                    ElseIf RigidOrFlex = "Pavement Type: Flexible" Then
                        .Item("UID_SurfaceType") = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.AC
                        .Item("UID_SurfaceTypeCategory") = pcToolsCore.StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory
                    End If
                    ' A user-defined frost depth is written only when the source shows frost
                    ' evidence.
                    If EvidenceOfFrost = True Then
                        .Item("UserDefinedDepthOfFrost") = True
                        .Item("DefaultDepthOfFrost") = DepthFrostPenetration

                    End If
                    ' A ratio of 0 counts as not given, and the ratio is then derived from the
                    ' load transfer percentage.
                    If JointDeflectionRatio = 0 Then
                        .Item("JointDeflectionRatio") = helper.Destination.P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(LoadTransfer)
                    Else
                        .Item("JointDeflectionRatio") = JointDeflectionRatio
                    End If
                    ' The RMSE limits come from the import settings, and the History column
                    ' mirrors the active value.
                    .Item("SYS_RMSELimits") = helper("RMSELimits")
                    .Item("SYS_HistoryRMSELimits") = .Item("SYS_RMSELimits")
                    ' The default 3 is written first. The setting is then parsed into the same
                    ' column, which VB passes by reference with copy-back, and the History column
                    ' copies the result.
                    .Item("RMSEDeflectionBasin") = 3
                    Integer.TryParse(helper("RMSEBasin"), .Item("RMSEDeflectionBasin"))
                    .Item("HistoryRMSEDeflectionBasin") = .Item("RMSEDeflectionBasin")

                    .Item("RMSEModulusValues") = 3
                    Integer.TryParse(helper("RMSEModulus"), .Item("RMSEModulusValues"))
                    .Item("HistoryRMSEModulusValues") = .Item("RMSEModulusValues")

                    ' The same pattern applies to the maximum number of iterations: default 20,
                    ' then the MaxIterations setting.
                    .Item("MaxIterationsIn") = 20
                    Integer.TryParse(helper("MaxIterations"), .Item("MaxIterationsIn"))
                    .Item("HistoryMaxIterationsIn") = .Item("MaxIterationsIn")

                    Dim TrafficPatternKey As String = AllowNull.StringValue(row("TrafficPatternKey"))
                    ' The source row's key is rewritten to the project-specific traffic pattern
                    ' UID before the mapping below copies TrafficPatternKey into
                    ' UID_TrafficPattern.
                    If TrafficPatternKey <> "" Then row("TrafficPatternKey") = TrafficPatterns.TrafficPatternUIDMappingInProject(helper, TrafficPatternKey, projectUID)
                    .Item("SYS_UseRMSE") = True
                    .Item("SYS_HistoryUseRMSE") = True
                    .Item("UID_LECalculationOption") = pcToolsCore.StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.BELBEVIO5Method
                    .Item("UID_HistoryLECalculationOption") = pcToolsCore.StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.BELBEVIO5Method
                    .Item("UID_VehicleCalculationOption") = pcToolsCore.StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea
                End With
                ' The mapping runs after every explicit assignment and after the key rewrite.
                mLEEPmapping.MapFieldValues(newRow, row, helper)
                ' The new row is only appended here. MapData saves the whole dataset after the
                ' loop.
                existingRows.Tables(0).Rows.Add(newRow)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds one APE layer set row for a structure under the same rules as the LEEP version: an
    ''' APE evaluation must exist and the first row per structure wins. It sets surface type, frost,
    ''' rigid criteria and traffic pattern, then applies mApemapping.
    ''' </summary>
    Private Sub ProcessAPELayerSetRecord(helper As IAmAnImportContext, _StructUniqueID As String, row As DataRow, INSPUniqueID As String, existingAPE As HashSet(Of String), existingRows As DataSet,
                                         DepthFrostPenetration As Double, EvidenceOfFrost As Boolean, RigidCriteria As Integer, RigidOrFlex As String)
        Dim EvaluationUID As String = helper.EvaluationUIDFromInspection(Evaluation_Test_Types.APE, INSPUniqueID)
        Dim projectUID As String = helper.ProjectUIDFromInspection(INSPUniqueID)

        If EvaluationUID <> "" Then
            If Not existingAPE.Contains(_StructUniqueID) Then
                existingAPE.Add(_StructUniqueID)
                Dim newRow As DataRow = existingRows.Tables(0).NewRow
                PreventNulls(newRow)

                With newRow
                    .Item("UID_LayerSet") = _StructUniqueID
                    .Item("UID_LayerSetEvaluation") = EvaluationUID
                    ' Unlike the LEEP path, any pavement type text other than Rigid or Flexible is
                    ' treated as unsurfaced.
                    If RigidOrFlex = "Pavement Type: Rigid" Then
                        .Item("UID_SurfaceTypeCategory") = pcToolsCore.StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory
                        .Item("UID_SurfaceType") = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC
                    ElseIf RigidOrFlex = "Pavement Type: Flexible" Then
                        .Item("UID_SurfaceTypeCategory") = pcToolsCore.StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory
                        .Item("UID_SurfaceType") = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.AC
                    Else 'Unsurfaced
                        .Item("UID_SurfaceTypeCategory") = pcToolsCore.StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory
                        .Item("UID_SurfaceType") = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.UNS
                    End If

                    .Item("UID_TrafficMode") = "0 - UseDefaultFromPattern"
                    If EvidenceOfFrost = True Then
                        .Item("UserDefinedDepthOfFrost") = True
                        .Item("DefaultDepthOfFrost") = DepthFrostPenetration

                    End If
                    ' 0 gives "First Crack", and every other value gives "Shatter Slab". For
                    ' example, 1 or 2 both give "Shatter Slab".
                    If RigidCriteria = 0 Then
                        .Item("UID_RigidCriteria") = "First Crack"
                    Else
                        .Item("UID_RigidCriteria") = "Shatter Slab"
                    End If
                    Dim TrafficPatternKey As String = AllowNull.StringValue(row("TrafficPatternKey"))
                    ' The traffic pattern key is remapped for the project before the mapping on
                    ' the next line copies it into UID_TrafficPattern.
                    If TrafficPatternKey <> "" Then row("TrafficPatternKey") = TrafficPatterns.TrafficPatternUIDMappingInProject(helper, TrafficPatternKey, projectUID)
                    mApemapping.MapFieldValues(newRow, row, helper)
                End With
                existingRows.Tables(0).Rows.Add(newRow)
            End If
        End If
    End Sub


    ''' <summary>
    ''' One instance of each mapping is created with this object and reused for every structure row.
    ''' </summary>
    Private mApemapping As New APELayerSetMapping
    Private mLEEPmapping As New LEEPLayerSetMapping

    ''' <summary>
    ''' Column list used to copy an APE source row into an Evaluation_LayerSet row. The first name
    ''' is the source column and the second is the layer set column, as the SeasonThaw to ThawSeason
    ''' pairs show.
    ''' </summary>
    Private Class APELayerSetMapping
        Inherits OldToNewMapping
        Public Sub New()
            MyBase.New("", "", "", "", "", "", "APE Layers", False, "", True)
            Add(New FieldMapping("Name", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "Comments", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "XMLtabularData", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("CalculateOverlays", "CalculateOverlays", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Cb", "Cb", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Cr", "Cr", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("TrafficPatternKey", "UID_TrafficPattern", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("SeasonThawStart", "ThawSeasonStart", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("SeasonThawStop", "ThawSeasonEnd", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("SCI", "SCIOverlay", FieldMapping.UnitConversions.None))

            ' The two overlay strength and modulus columns are converted from psi to MegaPascal as
            ' they are copied.
            Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("OVFlex", "PCCOVFlexStrength"))
            Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("OVModulus", "PCCOVModulus"))

            Add(New FieldMapping("FailureSCI", "SCIEvaluation", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("LoadTransfer", "LoadTransfer", FieldMapping.UnitConversions.None))

            Add(New FieldMapping("ModulusTolerance", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("DeflectionTolerance", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("MaximumIterations", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("GraphIterations", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("CutOffBasins", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("PercentSteelInOverlay", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("USENdt", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("UseAvgTemperature", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("LoadFrequency", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("ACStrainCriteria", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("JointDeflectionRatio", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("ReportBasinKey", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("PavementAGE", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("CheckHasLayers", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("StartingDepth", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Source", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Method", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Identifier", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("ACCriteria", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("ACCriteriaString", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("PavementTypeCode", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("StayInLimits", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("SortIndex", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("BaseNameDescription", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Criteria", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "Modulus", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "LoadDistress", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "LoadPercent", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "PassesPercent", FieldMapping.UnitConversions.None))

        End Sub

    End Class
    ''' <summary>
    ''' Column list used to copy a LEEP source row into an Evaluation_LayerSet row. It follows the
    ''' same source-to-destination pairing as the APE list, and also maps fields such as the NDT
    ''' basin, load frequency and average temperature options.
    ''' </summary>
    Private Class LEEPLayerSetMapping
        Inherits OldToNewMapping
        Public Sub New()
            MyBase.New("", "", "", "", "", "", "LEEP Layer Models", False, "", True)
            Add(New FieldMapping("Name", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "Comments", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "XMLtabularData", FieldMapping.UnitConversions.None))
            ' Maps into MaxIterationsIn, the same column processLEEPLayerSetRecord set earlier
            ' from the import settings. This mapping runs after that assignment.
            Add(New FieldMapping("MaximumIterations", "MaxIterationsIn", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("TrafficPatternKey", "UID_TrafficPattern", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("CalculateOverlays", "CalculateOverlays", FieldMapping.UnitConversions.None))

            Add(New FieldMapping("SeasonThawStart", "ThawSeasonStart", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("SeasonThawStop", "ThawSeasonEnd", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Cb", "Cb", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Cr", "Cr", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("ReportBasinKey", "UID_NDTBasin", FieldMapping.UnitConversions.None))

            ' Overlay modulus and flexural strength are converted from psi to MegaPascal, as in
            ' the APE list.
            Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("OVModulus", "PCCOVModulus"))
            Add(New FieldMapping("FailureSCI", "SCIEvaluation", FieldMapping.UnitConversions.None))

            Add(New FieldMapping("SCI", "SCIOverlay", FieldMapping.UnitConversions.None))
            Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("OVFlex", "PCCOVFlexStrength"))

            Add(New FieldMapping("LoadTransfer", "LoadTransfer", FieldMapping.UnitConversions.None))
            ' The source load frequency goes to BCLoadFrequency. The modulus calculation uses the
            ' EvalFrequency argument instead.
            Add(New FieldMapping("LoadFrequency", "BCLoadFrequency", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("USENdt", "UseNDT", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("UseAvgTemperature", "UseAverageETemp", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "Mean5Day", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "AverageETemp", FieldMapping.UnitConversions.None))

            Add(New FieldMapping("GraphIterations", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("CutOffBasins", "", FieldMapping.UnitConversions.None))

            Add(New FieldMapping("ACStrainCriteria", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("PavementAGE", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("CheckHasLayers", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("StartingDepth", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Source", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Method", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Identifier", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("ACCriteria", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("ACCriteriaString", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("PavementTypeCode", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("RigidCriteria", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Criteria", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("BaseNameDescription", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("BaseNameDescription", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("SortIndex", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "LoadDistress", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "LoadPercent", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "PassesPercent", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "Modulus", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("MaximumIterations", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("StayInLimits", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "LowVolumeScreens", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "AvgDepthOfBedrock", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "MinDepthOfBedrock", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "MaxDepthOfBedrock", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("PercentSteelInOverlay", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "UID_LECalculationOption", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("", "UID_VehicleCalculationOption", FieldMapping.UnitConversions.None))
        End Sub

    End Class


End Class
