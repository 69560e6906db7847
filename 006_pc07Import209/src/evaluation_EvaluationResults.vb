Option Explicit On
Option Strict On
Imports System.Data
''' <summary>
''' Maps evaluation result rows into Evaluation_Results as children of a layerset keyed by
''' structure. MapData adds four computed source columns and prunes basin rows before the base
''' mapping runs.
''' </summary>
Friend Class evaluation_EvaluationResults
    Inherits ChildOfLayerset

    Private Const compositeUIDFieldName As String = "UID_Composite"

    '*******************************************************
    ' Consructor
    '*******************************************************
    Friend Sub New()
        ' The third argument must match compositeUIDFieldName, the column that
        ' AddMissingUIDColumns adds to the source table.
        MyBase.New("evaluation_EvaluationResults",
                   "Evaluation_Results",
                   "UID_Composite",
                   "UID_EvaluationResults",
                    "evaluation_Structures",
                    "_StructureUniqueID",
                    "Evaluation Results",
                    "UID_EvaluationResultsLayerset")

        'project and child relationship fields
        Me.Add(New FieldMapping("_StructureUniqueID", _
                       "UID_EvaluationResultsLayerset", _
                       FieldMapping.UnitConversions.None))
        'values
        Me.Add(New FieldMapping("VehicleID", "UID_Vehicle", FieldMapping.UnitConversions.None))
        ' Loads are converted from pounds to kilograms (1 lb = 0.45359237 kg). Overlay thicknesses
        ' are converted from inches to millimetres (2 in = 50.8 mm).
        Me.Add(New FieldMappingPoundAvoirdupois2Kilogram("AllowableLoad", "AGL"))
        Me.Add(New FieldMapping("AllowablePasses", "AllowablePasses", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("DesignPasses", "TotalPasses", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMappingIn2MM("OverlayAC", "AC_Overlay"))
        Me.Add(New FieldMappingIn2MM("OverlayPCC", "PCC_Unbonded_Overlay"))
        Me.Add(New FieldMappingIn2MM("OverlayPCCNB", "PCC_Partially_Bonded_Overlay"))
        Me.Add(New FieldMappingIn2MM("OverlayPCCFB", "PCC_Fully_Bonded_Overlay"))
        Me.Add(New FieldMappingPoundAvoirdupois2Kilogram("FrostAllowableLoad", "Frost_AGL"))
        Me.Add(New FieldMapping("FrostAllowablePasses", "Frost_AllowablePasses", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("FrostACN", "Frost_ACN", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("FrostPCN", "Frost_PCN", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("ACN", "ACN", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("PCN", "PCN", FieldMapping.UnitConversions.None))
        ' ACNPCN, PCNString, Frost_PCNString and TotalPasses do not exist in the source table
        ' until AddACNPCN, AddPCNStrings and AddTotalPasses add them. Those steps must therefore
        ' run before MyBase.MapData.
        Me.Add(New FieldMapping("ACNPCN", FieldMapping.UnitConversions.None)) 'computed later
        Me.Add(New FieldMapping("PCNString", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("Frost_PCNString", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "Frost_TotalPasses", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMappingIn2MM("FrostOverlayAC", "Frost_AC_Overlay"))
        Me.Add(New FieldMappingIn2MM("FrostOverlayPCC", "Frost_PCC_Unbonded_AC"))
        Me.Add(New FieldMappingIn2MM("FrostOverlayPCCNB", "Frost_PCC_Partially_Bonded_AC"))
        Me.Add(New FieldMappingIn2MM("FrostOverlayPCCFB", "Frost_PCC_Fully_Bonded_AC"))
        'fields for making links
        Me.Add(New FieldMapping("PatternID", "UID_Traffic", FieldMapping.UnitConversions.None))

        'New fields added to Evaluation_Results table in PC 6.0
        Me.Add(New FieldMappingPoundAvoirdupois2Kilogram("Load", "EvaluationLoad"))
        Me.Add(New FieldMapping("DesignPasses", "EvaluationPasses", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("FrostDesignPasses", "FrostEvaluationPasses", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("TotalPasses", FieldMapping.UnitConversions.None)) 'computed later from DesignPasses and FrostDesignPasses (see AddTotalPasses)
        Me.Add(New FieldMapping("", "AnalysisLoadForPasses", FieldMapping.UnitConversions.None))

        ' These are listed with no destination name. SubgradeCode, FrostSubgradeCode, FrostStart
        ' and FrostEnd are read by AddPCNStrings and AddTotalPasses before the base mapping.
        Me.Add(New FieldMapping("FrostSubKCBR", "", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("SubKCBR", "", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("SubgradeCode", "", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("FrostSubgradeCode", "", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("NormalStart", "", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("NormalEnd", "", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("FrostStart", "", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("FrostEnd", "", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("EffectiveK", "", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("FrostEffectiveK", "", FieldMapping.UnitConversions.None))

        'In PC 6.0, the evaluation_structures and the evaluation_BasinAssignment tables are combined in the Evaluation_Results
        '*****Basin key fields *******
        Me.Add(New FieldMapping("_BasinUniqueID", "", FieldMapping.UnitConversions.None))

    End Sub

    ' Add a composite key field and fill it with a new unique ID for each row.
    Friend Overrides Sub AddMissingUIDColumns(ByVal helper As IAmAnImportContext)
        ' Columns.Add throws a DuplicateNameException if the column already exists, so this must
        ' run only once per source data set.
        Dim srcTbl As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        srcTbl.Columns.Add(compositeUIDFieldName)

        Dim uniquecompositevalues As New HashSet(Of String)
        For Each row As DataRow In srcTbl.Rows
            With row
                Dim strUIDStruct As String = AllowNull.StringValue(row.Item("_StructureUniqueID"))
                Dim strUIDBasin As String = AllowNull.StringValue(row.Item("_BasinUniqueID"))
                Dim strUIDVehicle As String = AllowNull.StringValue(row.Item("_VehicleUniqueID"))
                ' Example: structure "S1", basin "B1" and vehicle "V1" give "S1||B1||V1".
                Dim composite As String = String.Format("{0}||{1}||{2}", strUIDStruct, strUIDBasin, strUIDVehicle)

                Dim newUID As String = Utilities.MakeUniqueID()

                If uniquecompositevalues.Contains(composite) = False Then
                    uniquecompositevalues.Add(composite)
                End If
                ' Every row gets a fresh ID, including rows whose structure/basin/vehicle triple
                ' repeats an earlier row. The key is therefore unique per row.
                .Item(compositeUIDFieldName) = newUID
            End With
        Next row

    End Sub


    ''' <summary>
    ''' Remove Basin records from evaluation_BasinAssignment table that are not references in any Project's report defaults for basins. 
    ''' Note that records in evaluation_BasinAssignment table are there to define which basin is used to report the structure when
    ''' that structure has more than 1 basin.
    ''' </summary>
    ''' <param name="Helper"></param>
    ''' <remarks></remarks>
    Private Sub removeNonReportBasinRows(ByVal Helper As IAmAnImportContext)
        'create the data structure that contains the set of report defaults for the basins associated with a structure
        'remember that in PC 3.5, when there is a report basin override, there are 2 records in the evaluation_structures table for the
        'same structure with each having a different report default basin.
        Dim StrucBasins As New Dictionary(Of String, HashSet(Of String))
        ' Maps each structure to the distinct _IUniqueID values of its evaluation_Structures rows.
        ' These values are later looked up as keys of ReportDefault.
        Dim tblStructures As DataTable = Helper.srcImportData.Tables("evaluation_Structures")
        For Each row As DataRow In tblStructures.Rows
            Dim _StructUniqueID As String = AllowNull.StringValue(row.Item("_StructUniqueID"))
            If StrucBasins.ContainsKey(_StructUniqueID) = False Then
                Dim aset As New HashSet(Of String)
                aset.Add(AllowNull.StringValue(row.Item("_IUniqueID")))
                ' A new set always starts with one item, so no set in StrucBasins is ever empty.
                StrucBasins.Add(_StructUniqueID, aset)
            Else
                Dim aset As HashSet(Of String) = StrucBasins(_StructUniqueID)
                Dim strItem As String = AllowNull.StringValue(row.Item("_IUniqueID"))
                If aset.Contains(strItem) = False Then aset.Add(strItem)
            End If
        Next

        'Create the data that represent each project's report defaults.
        'For each project, there is only one basin that is the report default
        'key:project unique id. Value:(UID_Structure,UID_Basin used for reporting)
        Dim ReportDefault As New Dictionary(Of String, Tuple(Of String, String))
        Dim tblProject As DataTable = Helper.srcImportData.Tables("evaluation_Project")
        For Each row As DataRow In tblProject.Rows
            Dim ProjectUID As String = AllowNull.StringValue(row.Item("_IUniqueID"))
            ' When project IDs repeat, the first row's report structure and basin are kept.
            If ReportDefault.ContainsKey(ProjectUID) = False Then
                ReportDefault.Add(ProjectUID, New Tuple(Of String, String)(AllowNull.StringValue(row.Item("ReportStructureKey")), AllowNull.StringValue(row.Item("ReportBasinKey"))))
            End If
        Next

        'Unless a basin was referenced as a report default for a project that uses this structure and basin, that structure-basin association will be removed, 
        'Get the list of structure-basin associations that are not referenced by any project
        Dim RowsToDelete As New List(Of DataRow)
        ' Table lookup by name ignores case when only one table matches, so this resolves to the
        ' table named by OldTableName.
        Dim tblBasinAssignment As DataTable = Helper.srcImportData.Tables("Evaluation_EvaluationResults")
        For Each row As DataRow In tblBasinAssignment.Rows
            With row
                Dim StructUID As String = AllowNull.StringValue(.Item("_StructureUniqueID"))
                Dim BasinUID As String = AllowNull.StringValue(.Item("_BasinUniqueID"))

                ' Rows with basin "NoNDT" are never removed.
                If BasinUID <> "NoNDT" Then
                    'do the check only when the basin uid is in the structbasins
                    'otherwise do not touch the row.
                    If StrucBasins.ContainsKey(StructUID) Then
                        Dim BasinList As HashSet(Of String) = StrucBasins(StructUID)
                        Dim DeadRow As Boolean = True
                        ' A row is dead only if every ID in the set has a report default naming
                        ' this same structure with a different basin. Any ID without a default, or
                        ' with a default for another structure, keeps the row. Once DeadRow is
                        ' False, nothing sets it back to True.
                        For Each ProjectUID As String In BasinList
                            If ReportDefault.ContainsKey(ProjectUID) Then
                                Dim refTuple As Tuple(Of String, String) = ReportDefault(ProjectUID)
                                If refTuple.Item1 = StructUID And refTuple.Item2 = BasinUID Then
                                    'the current row is referenced by a project
                                    DeadRow = False
                                    Exit For 'no more checking is needed
                                End If
                                If refTuple.Item1 = StructUID Then
                                    'not in the same report basin for the same struct. so this could be a dead basin
                                    'but we have to check other basins for the structure to make sure we are not missing the one
                                Else
                                    'the row is not referenced by a project that use the structure in question
                                    DeadRow = False
                                    Exit For 'no more checking is needed
                                End If
                            Else
                                'report default for the project that uses the basin assignment in question is missing
                                'do not touch the basin assignment
                                DeadRow = False
                            End If
                        Next

                        If DeadRow Then 'removed this combo of struct+basin since it is not referenced by any project
                            RowsToDelete.Add(row)
                        End If
                    End If

                End If
            End With
        Next
        'remove all dead rows
        For Each row As DataRow In RowsToDelete
            ' Removal is deferred to this loop because changing Rows while enumerating them throws
            ' an InvalidOperationException.
            tblBasinAssignment.Rows.Remove(row)
        Next
        ' Commits the row removals so that later steps see a table with no pending changes.
        tblBasinAssignment.AcceptChanges()

    End Sub

    ' Calculate ACN/PCN raio and populate PC60 field.
    Private Sub AddACNPCN(ByVal Helper As IAmAnImportContext)
        Dim srcTbl As DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        ' The column is added with the default String type, so the ratio is stored as text.
        srcTbl.Columns.Add("ACNPCN")
        For Each row As DataRow In srcTbl.Rows
            Dim dblResult As Double = 0
            Dim ADacn As Double = AllowNull.DoubleValue(row.Item("ACN"))
            Dim ADpcn As Double = AllowNull.DoubleValue(row.Item("PCN"))
            ' Example: ACN 45 and PCN 60 give 0.75. A PCN of 0 gives 0 instead of the Infinity or
            ' NaN that Double division would produce.
            If ADpcn <> 0 Then
                dblResult = ADacn / ADpcn
            Else
                dblResult = 0
            End If
            row.Item("ACNPCN") = dblResult
        Next
    End Sub


    'Set "TotalPasses" to "DesignPasses" when the result has no frost analysis,
    'otherwise to the sum of "DesignPasses" and "FrostDesignPasses".
    Private Sub AddTotalPasses(ByVal Helper As IAmAnImportContext)

        Dim srcTbl As DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        ' Like the other added columns, this is String typed, and adding it a second time throws.
        srcTbl.Columns.Add("TotalPasses")
        Const NoFrostCause As Integer = 13

        For Each row As DataRow In srcTbl.Rows
            'Physically design PC 6.0 to be a union of two similar sets of information,the "standard" vs the "Frost" analysis.
            Dim StandardPasses As Double = AllowNull.DoubleValue(row.Item("DesignPasses"))
            Dim FrostPasses As Double = AllowNull.DoubleValue(row.Item("FrostDesignPasses"))
            Dim FrostStartMonth As Integer = AllowNull.IntegerValue(row.Item("FrostStart"))
            Dim FrostEndMonth As Integer = AllowNull.IntegerValue(row.Item("FrostEnd"))
            ' Frost passes are left out only when both months equal NoFrostCause. A single 13
            ' still adds them. Example: 1000 design passes and 200 frost passes give 1200, or 1000
            ' when both months are 13.
            If FrostStartMonth = NoFrostCause And FrostEndMonth = NoFrostCause Then 'this results is not analyzed for frost component
                row.Item("TotalPasses") = StandardPasses
            Else
                row.Item("TotalPasses") = StandardPasses + FrostPasses
            End If
        Next

    End Sub

    ' Populate PCN String value (used for reporting).
    Private Sub AddPCNStrings(ByVal Helper As IAmAnImportContext)
        Dim srcTbl As DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        With srcTbl.Columns
            .Add("PCNString")
            .Add("Frost_PCNString")
        End With

        For Each row As DataRow In srcTbl.Rows
            Dim StrFlexPCN As String = ""
            Dim StrFrostPCN As String = ""
            Dim letterADpcn As String = ""
            Dim letterFrostPCN As String = ""
            Dim strType As String = AllowNull.StringValue(row.Item("PavementType"))
            Dim stringPCN As String = AllowNull.StringValue(row.Item("PCN"))
            Dim stringFrostPCN As String = AllowNull.StringValue(row.Item("FrostPCN"))
            Dim SubgradeCode As Integer = AllowNull.IntegerValue(row.Item("SubgradeCode"))
            Dim FrostSubgradeCode As Integer = AllowNull.IntegerValue(row.Item("FrostSubgradeCode"))

            'get letter code from the subgrade code
            Select Case SubgradeCode
                Case 0
                    letterADpcn = "A"
                Case 1
                    letterADpcn = "B"
                Case 2
                    letterADpcn = "C"
                Case 3
                    letterADpcn = "D"
            End Select

            'get letter code from the frost subgrade code
            Select Case FrostSubgradeCode
                Case 0
                    letterFrostPCN = "A"
                Case 1
                    letterFrostPCN = "B"
                Case 2
                    letterFrostPCN = "C"
                Case 3
                    letterFrostPCN = "D"
            End Select

            ' This is an exact, case-sensitive match. Any other text, including an empty value,
            ' produces the "F" form. Example: PCN "45", rigid, subgrade code 1 gives "45/R/B/W/T".
            If strType = "Pavement Type: Rigid" Then
                StrFlexPCN = stringPCN & "/R/" & letterADpcn & "/W/T"
                ' The frost string is built even for results with no frost analysis.
                StrFrostPCN = stringFrostPCN & "/R/" & letterFrostPCN & "/W/T"
            Else
                StrFlexPCN = stringPCN & "/F/" & letterADpcn & "/W/T"
                StrFrostPCN = stringFrostPCN & "/F/" & letterFrostPCN & "/W/T"
            End If

            row.Item("PCNString") = StrFlexPCN
            row.Item("Frost_PCNString") = StrFrostPCN
        Next
    End Sub

    ' Replace Structure:Basin pair UIDs with Pattern & Traffic UID from report defaults.
    Private Sub mapResultTrafficUIDs(ByVal helper As IAmAnImportContext, ByVal resultsTable As DataTable)
        ' Collect parents of exported traffic patterns.
        Dim evalTbl As DataTable = helper.Destination.OpenDataSet("Select * From Evaluation").Tables(0)
        Dim layersetTable As DataTable = helper.Destination.OpenDataSet("Select * From [Evaluation_LayerSet]").Tables(0)
        Dim donewprojectuids As HashSet(Of String) = helper.ProjectUIDsCreated()

        ' Calculate lookup from evaluation to project.
        Dim resultUIDs As New Dictionary(Of String, String)
        ' When evaluation UIDs repeat, the first project UID is kept.
        For Each dr As DataRow In evalTbl.Rows
            Dim evalProjectUID As String = AllowNull.StringValue(dr.Item("UID_EvaluationProject"))
            Dim evaluationUID As String = AllowNull.StringValue(dr.Item("UID_Evaluation"))
            If resultUIDs.ContainsKey(evaluationUID) = False Then
                resultUIDs.Add(evaluationUID, evalProjectUID)
            End If
        Next

        Dim layersets As New Dictionary(Of String, String)
        Dim newResultID As String
        Dim oldResultId As String
        For Each dr As DataRow In layersetTable.Rows
            newResultID = AllowNull.StringValue(dr.Item("UID_LayerSet"))
            oldResultId = AllowNull.StringValue(dr.Item("UID_LayerSetEvaluation"))
            ' Layersets whose evaluation has no row in Evaluation are left out of the lookup.
            If layersets.ContainsKey(newResultID) = False AndAlso
                resultUIDs.ContainsKey(oldResultId) Then
                layersets.Add(newResultID, resultUIDs(oldResultId))
            End If
        Next

        For Each dr As DataRow In resultsTable.Rows
            Dim oldUIDResult As String = AllowNull.StringValue(dr.Item("UID_EvaluationResultsLayerset"))
            ' Rows with no layerset link, with an unknown layerset, or belonging to a project not
            ' created in this import keep their current UID_Traffic.
            If oldUIDResult = "" Then
                Continue For
            End If
            If layersets.ContainsKey(oldUIDResult) = False Then
                Continue For
            End If
            Dim newUIDProject As String = layersets.Item(oldUIDResult)
            If donewprojectuids.Contains(newUIDProject) = False Then
                Continue For
            End If
            dr.Item("UID_Traffic") = TrafficPatterns.TrafficPatternUIDMappingInProject(helper, AllowNull.StringValue(dr.Item("UID_Traffic")), newUIDProject)
        Next


    End Sub

    Friend Overloads Overrides Sub AdjustProjectDefaults(ByVal helper As IAmAnImportContext, ByVal Inspections As Inspections)
        ' The base adjustment runs first; the traffic remapping below then works on the
        ' destination data it leaves.
        MyBase.AdjustProjectDefaults(helper, Inspections)

        ' Need to adjust UID_Traffic on Results to account for reassigned traffic pattern UIDs.
        ' Differs from AdjustProjectDefaults in RehabStructure because we are not replacing results.
        Dim resultsDS As DataSet = helper.Destination.OpenDataSet("Select * From [Evaluation_Results]")
        Dim resTbl As DataTable = resultsDS.Tables(0)
        mapResultTrafficUIDs(helper, resTbl)
        ' The changed UID_Traffic values are written back keyed by UID_EvaluationResults.
        helper.Destination.UpdateDestinationData(resultsDS, "Evaluation_Results", "UID_EvaluationResults")

    End Sub

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of System.Tuple(Of String, Integer)) = Nothing)
        'Overridden to remove any Echo Basin assignments for a Structure/Basin permutation not referred to by any basin association that is a report default
        'While such records add value to a Structure in PC 3.5, PC 6.0 only views the last row with the same StructureID as a report default permutation.
        removeNonReportBasinRows(helper)
        AddACNPCN(helper)
        AddTotalPasses(helper)
        AddPCNStrings(helper)
        MyBase.MapData(helper, Progress)
    End Sub
End Class
