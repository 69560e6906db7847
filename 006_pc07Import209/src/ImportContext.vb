''' <summary>
''' ImportContext carries one import run from a source DataSet into a destination database, and the
''' mapping objects use it through IAmAnImportContext to reach the source data, the destination, the
''' old-table-name lookup and project lookups by inspection or date. The constructor indexes every
''' mapping that has both table names by its old table name, then builds the Inspections collection
''' with this context. ImportData runs in a fixed order: inventory mappings, then inspections, then
''' the other groupings' MapData, then their AdjustProjectDefaults. Project-related values
''' (historical design UID, latest project, date map) are computed on first use and cached in
''' fields, so what a method returns can depend on what was read before it.
''' </summary>
Public Class ImportContext
    Implements IAmAnImportContextProcessor

    Private mDestination As IManageDestinationDatabaseData
    Private mImport As DataSet

    ''' <summary>
    ''' Keyed by OldTableName; only mappings with both an old and a new table name are added, and a
    ''' repeated old name makes the constructor throw.
    ''' </summary>
    Private mtabledefsOLD As Dictionary(Of String, Import209.OldToNewMapping)
    Private Mapper As ImportDatabaseMappings

    Private mInspections As Inspections

    ''' <summary>
    ''' Stays Nothing until the first ProjectUIDByDate call builds it; ProjectUIDsCreated adds
    ''' nothing from it while it is Nothing.
    ''' </summary>
    Private mProjectsByDate As Dictionary(Of DateTime, String) = Nothing
    ''' <summary>
    ''' An empty string means "not yet computed" for this cache and the historical design UID below.
    ''' </summary>
    Private mProjectUIDLatest As String = ""
    Private mHistoricalDesignProjectUID As String = ""

    Private mDefaultValues As IDictionary(Of String, String)
    Public ReadOnly Property DefaultValue(WhichOne As String) As String Implements IAmAnImportContext.DefaultValue
        Get
            ' A missing key gives "" rather than an exception, so callers cannot tell an absent
            ' default from an empty one.
            If mDefaultValues.ContainsKey(WhichOne) Then
                Return mDefaultValues(WhichOne)
            Else
                Return ""
            End If
        End Get
    End Property

    Public Sub New(ByVal Destination As IManageDestinationDatabaseData, ByVal Import As DataSet, ByVal Mapper As Import209.ImportDatabaseMappings, StemName As String, ByVal DefaultValues As IDictionary(Of String, String), Optional ByVal Progress As IProgress(Of System.Tuple(Of String, Integer)) = Nothing)
        mDestination = Destination
        mImport = Import
        mDefaultValues = DefaultValues
        mtabledefsOLD = New Dictionary(Of String, Import209.OldToNewMapping)

        ' Starts at 1 and counts only mappings that pass the name check, so progress reports run
        ' 1, 2, 3… over the mappings actually indexed.
        Dim lclCount As Integer = 1
        For Each ThisOne In Mapper
            For Each ThisMap In ThisOne
                If ThisMap.OldTableName <> "" AndAlso ThisMap.NewTableName <> "" Then
                    If Progress IsNot Nothing Then
                        Progress.Report(New System.Tuple(Of String, Integer)(String.Format("Mapping tables {0}", ThisMap.UserFriendlyName), lclCount))
                    End If
                    lclCount += 1

                    ' Dictionary.Add throws ArgumentException if two mappings share an old table
                    ' name, which aborts construction.
                    mtabledefsOLD.Add(ThisMap.OldTableName, ThisMap)
                End If
            Next

        Next

        ' Me is required because the Mapper parameter shadows the field of the same name.
        Me.Mapper = Mapper

        ' Created last, after tabledefsOLD is complete, and handed this context.
        mInspections = New Import209.Inspections(Me, StemName)

    End Sub


    Private Sub logerror(message As String, ex As Exception) Implements IAmAnImportContext.logerror
        mDestination.logerror(message, ex)
    End Sub

    Private ReadOnly Property HistoricalDesignProjectUID As String Implements IAmAnImportContext.HistoricalDesignProjectUID
        Get
            ' Computed once; later reads return the cached hash without touching the database.
            If mHistoricalDesignProjectUID = "" Then
                Dim lclDesignIDs As New List(Of String)
                Dim lclDesignAssoc As DataTable = mImport.Tables("designs_Design")

                For Each thisRow As DataRow In lclDesignAssoc.Rows
                    lclDesignIDs.Add(AllowNull.StringValue(thisRow("DesignId")))
                Next
                ' Sorting makes the hash independent of row order: IDs "B","A" become "A","B",
                ' concatenated to "AB" and hashed, the same as for rows "A","B".
                lclDesignIDs.Sort()

                Dim lclRecombinant As String = ""

                For Each thisID As String In lclDesignIDs
                    lclRecombinant &= thisID
                Next

                ' The field is set before the destination query, so a failure below still leaves
                ' the UID cached.
                mHistoricalDesignProjectUID = Import209.Inspections.MakeSHA1uid(lclRecombinant)

                ' open the pcProjects table, if it doesn't already exist, make it so
                Dim dsProjects As DataSet = Destination.OpenDataSet("SELECT * FROM pcProjects WHERE UID_ProjectUniqueID ='" & mHistoricalDesignProjectUID & "'")
                With dsProjects.Tables(0)
                    ' A row is inserted only when none exists with this UID, so importing the same
                    ' set of designs again reuses the existing historical project.
                    If .Rows.Count = 0 Then
                        Dim lclRow As DataRow = .NewRow

                        ' Defaults are applied first so the explicit values set next overwrite
                        ' them.
                        PreventNulls(lclRow)

                        lclRow("DefaultDate") = New Date(1980, 1, 1)
                        lclRow("UID_ProjectUniqueID") = mHistoricalDesignProjectUID
                        Dim lclProjectName As String = "Historical Design " & mInspections.StemProjectName
                        ' Truncated to 50 characters, presumably to fit the ProjectName column
                        ' width.
                        If lclProjectName.Length > 50 Then lclProjectName = lclProjectName.Substring(0, 50)
                        lclRow("ProjectName") = lclProjectName

                        lclRow("SYS_ShowInDesign") = True
                        lclRow("PreventChanges") = True
                        lclRow("UID_Service") = "0 - Air Force"

                        .Rows.Add(lclRow)

                        ' Writes the new row back to pcProjects through the destination manager.
                        Destination.UpdateDestinationData(dsProjects, "pcProjects", "")
                    End If

                End With

            End If

            Return mHistoricalDesignProjectUID
        End Get
    End Property

    ''' <summary>
    ''' Reads the field directly rather than the property, so the result includes the historical UID
    ''' only if HistoricalDesignProjectUID has already been read.
    ''' </summary>
    Private Function MakeDesignPatternOrTrafficUID(UID_OldItem As String) As String
        Return Import209.Inspections.MakeSHA1uid(UID_OldItem & mHistoricalDesignProjectUID)
    End Function

    ' the "latest" project will be the vestigial project into which will be imported data not directly associated with a Project in the 209 database
    ' it will be located in date terms as the most recent inspection in the source data
    Public ReadOnly Property ProjectUIDLatest As String
        Get
            ' Strict ">" means the first inspection met with the latest date wins ties; if there
            ' are no inspections, or all dates are DateTime.MinValue, the result stays "" and is
            ' recomputed on each read.
            If mProjectUIDLatest = "" Then
                Dim lclLatestDate As DateTime = DateTime.MinValue

                For Each kvp As KeyValuePair(Of String, Inspection) In mInspections
                    With kvp.Value
                        If .InspectionDate > lclLatestDate Then
                            mProjectUIDLatest = .ProjectUID
                            lclLatestDate = .InspectionDate
                        End If

                    End With
                Next
            End If

            Return mProjectUIDLatest
        End Get
    End Property

    Private Function ProjectUIDByDate(ByVal thisDate As Date) As String Implements IAmAnImportContext.ProjectUIDByDate
        ' The date map is built lazily on the first lookup.
        If mProjectsByDate Is Nothing Then getDefaultProjectDates()

        With mProjectsByDate
            ' Keys are full DateTime values, so a match needs the same time of day as the stored
            ' inspection date.
            If .ContainsKey(thisDate) Then
                Return .Item(thisDate)
            Else
                ' the .ContainsKey(thisDate) test is a dicey way to do it
                ' b/c of tiny errors in data and rounding differences affecting the millisecond values of date.time
                ' but I don't really know of another way to do it.
                logerror("No project found for date " & thisDate.ToString, New KeyNotFoundException)
                ' Logs the miss and returns "" so the caller decides how to handle an unmatched
                ' date.
                Return ""
            End If
        End With

    End Function

    ''' <summary>
    ''' Each inspection with a non-empty ProjectUID claims its own date plus 210 days either side,
    ''' skipping dates already claimed, so overlaps go to whichever inspection is enumerated first.
    ''' Example: P1 on Jan 1 and P2 on Mar 1, with P1 first, gives Feb 1 to P1.
    ''' </summary>
    Private Sub getDefaultProjectDates()
        mProjectsByDate = New Dictionary(Of Date, String)

        With mProjectsByDate

            For Each thisinspection In mInspections.Values
                ' If an earlier inspection's window already covers this inspection's exact date,
                ' this inspection adds neither its date nor its window.
                If thisinspection.ProjectUID <> "" AndAlso .ContainsKey(thisinspection.InspectionDate) = False Then
                    .Item(thisinspection.InspectionDate) = thisinspection.ProjectUID

                    ' add an epoch of 210 days either side of the inspection date for inspections with flaky date values
                    For lclCount As Integer = 1 To 210
                        ' DateAdd keeps the time of day of InspectionDate, so window keys share
                        ' that time component.
                        Dim preEpochDate As Date = DateAdd(DateInterval.Day, -1 * lclCount, thisinspection.InspectionDate)
                        Dim postEpochDate As Date = DateAdd(DateInterval.Day, +1 * lclCount, thisinspection.InspectionDate)

                        If .ContainsKey(preEpochDate) = False Then .Add(preEpochDate, thisinspection.ProjectUID)
                        If .ContainsKey(postEpochDate) = False Then .Add(postEpochDate, thisinspection.ProjectUID)
                    Next
                End If
            Next
        End With
    End Sub

    Public Function EvaluationUIDFromInspection(WhichType As Evaluation_Test_Types, INSPUniqueID As String) As String Implements IAmAnImportContext.EvaluationUIDFromInspection
        ' An unknown inspection gives "" without querying the destination.
        If Not mInspections.ContainsKey(INSPUniqueID) Then Return ""

        With mInspections.Item(INSPUniqueID)
            ' Resolves the evaluation from the inspection's section UID and project UID through
            ' the destination manager.
            Return Destination.EvaluationUIDfromSectionUID(WhichType, .SUniqueID, .ProjectUID, True)
        End With

    End Function

    Public Function ProjectUIDFromInspection(InspUniqueID As String) As String Implements IAmAnImportContext.ProjectUIDFromInspection
        If Not mInspections.ContainsKey(InspUniqueID) Then Return ""

        With mInspections.Item(InspUniqueID)
            Return .ProjectUID
        End With

    End Function

    Public Function ProjectUIDsCreated() As HashSet(Of String) Implements IAmAnImportContext.ProjectUIDsCreated
        Dim lclReturn As New HashSet(Of String)

        ' determine ProjectUIDs created for importing all this stuff
        ' ensure that we add it to consideration for subsequent sweeps
        lclReturn.Add(HistoricalDesignProjectUID)

        ' Only date-map projects from ProjectUIDByDate calls made so far are included.
        If mProjectsByDate IsNot Nothing Then
            For Each kvp In mProjectsByDate
                If Not lclReturn.Contains(kvp.Value) Then
                    lclReturn.Add(kvp.Value)
                End If
            Next
        End If

        Return lclReturn

    End Function



    Private Function FeatureDataRecordUIDFromINSPUniqueID(INSPUniqueID As String, ByRef ProjectUID As String, EvalType As Evaluation_Test_Types, Optional EvalFrequ As Integer = 0, Optional RigidOrFlex As String = "", Optional PavementUse As Integer = 0, Optional TrafficArea As Integer = 0, Optional Condition As Integer = 0, Optional FailureSCI As Double = 0, Optional SCI As Double = 0, Optional Cb As Double = 0, Optional Cr As Double = 0, Optional DesignAirTemp As Double = 0, Optional EvidenceOfFrost As Boolean = False) As String Implements IAmAnImportContext.FeatureDataRecordUIDFromINSPUniqueID
        ' first run - must cover every Inspection referred to by a child table
        ' must make note of each Inspection for which we need to evaluate period of records
        Dim lclFDRUID As String = mInspections.FeatureDataRecordUIDFromINSPUniqueID(INSPUniqueID, ProjectUID)

        ' Usage is recorded only when a record UID was found; otherwise "" goes back to the
        ' caller.
        If lclFDRUID <> "" Then
            Destination.FeatureDataRecordSetUsage(ProjectUID, lclFDRUID, EvalType, EvalFrequ, RigidOrFlex, PavementUse, TrafficArea, Condition, FailureSCI, SCI, Cb, Cr, DesignAirTemp, EvidenceOfFrost)
        End If

        Return lclFDRUID
    End Function

    Private Function AddFeatureDataRecordWithNoInspection(ProjectUID As String, EvalType As Evaluation_Test_Types, PavementUse As Integer) As String Implements IAmAnImportContext.AddFeatureDataRecordWithNoInspection
        ' Creates a record with empty inspection-related arguments and sets usage with frequency 0
        ' and no rigid/flex value.
        Dim lclFDRUID As String = Destination.FDR_Create(ProjectUID, "", "", "")
        If lclFDRUID <> "" Then Destination.FeatureDataRecordSetUsage(ProjectUID, lclFDRUID, EvalType, 0, "", PavementUse)
        Return lclFDRUID
    End Function

    Private Function IsValidReference(INSPUniqueID As String) As Boolean Implements IAmAnImportContext.IsValidReference
        Return mInspections.IsValidInspectionReference(INSPUniqueID)
    End Function

    Private Function ProjectUID(INSPUniqueID As String) As String Implements IAmAnImportContext.ProjectUID
        With mInspections
            ' Same lookup as ProjectUIDFromInspection: "" for an unknown inspection.
            If .ContainsKey(INSPUniqueID) Then Return mInspections(INSPUniqueID).ProjectUID

        End With
        Return ""
    End Function

    Private ReadOnly Property Destination() As IManageDestinationDatabaseData Implements IAmAnImportContext.Destination
        Get
            Return mDestination
        End Get
    End Property

    Private ReadOnly Property srcImportData() As DataSet Implements IAmAnImportContext.srcImportData
        Get
            Return mImport
        End Get
    End Property

    Private ReadOnly Property tabledefsOLD() As Dictionary(Of String, Import209.OldToNewMapping) Implements IAmAnImportContext.tabledefsOLD
        Get
            Return mtabledefsOLD
        End Get
    End Property

    Private Sub PreProcessTables() Implements IAmAnImportContextProcessor.PreProcessTables
        ' The three steps run per grouping in this order: obsolete tables are dropped before
        ' consolidation, and UID columns are added to the consolidated tables.
        For Each thisMapping In Mapper
            thisMapping.RemoveObsoleteTables(mImport)
            ' need any consolidation 
            ' especially dnTrafficArea

            ' pre-processing on raw table to set the initial state of the table ready for migration
            thisMapping.ConsolidateOldTables(mImport, Me)

            thisMapping.AddMissingUIDColumns(Me)
        Next

    End Sub

    Private Sub ImportData(Optional ByVal Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing) Implements IAmAnImportContextProcessor.ImportData
        ' start with the Inspections crud
        ' map between the inspection tables in each mapping grouping

        ' manage Inventory Item Mappings
        For Each thismapping In Mapper.Inventory
            ' Inventory mappings are mapped before inspections and are excluded from both sweeps
            ' below.
            thismapping.MapData(Me)
        Next

        ' Inspections are mapped between the inventory and the other tables, so the later sweeps
        ' can look inspections up.
        mInspections.MapData(Mapper, Progress)

        ' next sweep grab ONLY all the tables but the inventory mappings
        Dim lclCount As Integer = 0
        For Each ThisGrouping In Mapper
            ' A reference comparison skips the inventory grouping object itself.
            If ThisGrouping IsNot Mapper.Inventory Then
                For Each ThisMapping In ThisGrouping
                    lclCount += 1
                    If Progress IsNot Nothing Then Progress.Report(New System.Tuple(Of String, Integer)(String.Format("Importing {0}", ThisMapping.UserFriendlyName), lclCount))

                    ThisMapping.MapData(Me, Progress)
                Next
            End If
        Next

        ' Project defaults are adjusted only after every non-inventory mapping has run MapData.
        For Each thisGrouping In Mapper
            If thisGrouping IsNot Mapper.Inventory Then
                For Each thisMapping In thisGrouping
                    lclCount += 1
                    If Progress IsNot Nothing Then Progress.Report(New System.Tuple(Of String, Integer)(String.Format("Adjusting project defaults for {0}", thisMapping.UserFriendlyName), lclCount))

                    thisMapping.AdjustProjectDefaults(Me, mInspections)
                Next
            End If
        Next
    End Sub


End Class
