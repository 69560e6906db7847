' Turns source traffic patterns, which several projects could share, into one pattern per
' destination project before the base class copies them. MapData first derives the category,
' design-period, controlling-traffic and SYS_ flag columns on the source pattern table. It then
' builds TrafficPatternMappingTable in srcImportData, with a fresh pattern UID for every pairing
' of a pattern with a pcProjects row. buildTrafficPatternCopies uses that mapping to clone each
' pattern row and its traffic_Groups entries under the new UIDs, and then deletes the originals.
' AdjustProjectDefaults reads the same mapping table, so it depends on MapData having run.
Option Strict On
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports pcProjectImport.FieldMapping
Imports System.Linq
Imports System.Collections.Generic
Imports PavementCoreImport.ADOX


Imports PavementCoreImport

Friend Class TrafficPatterns
    Inherits OldToNewMapping

    ''' <summary>
    ''' Field Name created to help tie TrafficPatterns to the correct project in the Project File.
    ''' </summary>
    Friend Const p7TrafficPatternOwnerUIDField As String = "UID_PTRNProjectUniqueID"
    ''' <summary>
    ''' Holds the pattern key both in the pattern table and in each traffic_Groups entry, so this
    ''' one name links entries to their pattern. It is also the source-key column of the mapping
    ''' table.
    ''' </summary>
    Private Const p209PatternUIDField As String = "PatternId"
    ''' <summary>
    ''' This table is created in the SrcImportDataSet and helps tie the project to the traffic pattern that has been set as the default traffic pattern.
    ''' </summary>
    Friend Const TrafficPatternMappingTableName As String = "TrafficPatternMappingTable"
    ''' <summary>
    ''' Written to UID_SRCpattern on copies whose PatternName starts with the matching prefix
    ''' checked in buildTrafficPatternCopies; both values are used exactly as they stand.
    ''' </summary>
    Private Const mNew14GroupsPatternUID As String = "WESF8#<1(Z6D#>;+-K"
    Private Const mOld14GroupsPatternUID As String = "BELBEVIO#$C.?JPU+&Y/4LA"

    Public Sub New()
        MyBase.New("traffic_Patterns", "TrafficPatterns", p209PatternUIDField, "UID_PTRNUniqueID", "", "" _
                   , "Traffic Patterns", False, "", True)
        ' Several mapped columns, including the owner UID, the UID_TP columns, UID_SRCpattern and
        ' the SYS_ flags, are not read from the source file. The methods below add them to the
        ' source table before MyBase.MapData runs.
        Add(New FieldMapping(p7TrafficPatternOwnerUIDField))
        Add(New FieldMapping("UID_TPPavementUseCategory"))
        Add(New FieldMapping("UID_TPPavementSurfaceCategory"))
        Add(New FieldMapping("UID_TPPatternType"))
        Add(New FieldMapping("UID_TPDesignPeriodType"))
        Add(New FieldMapping("UID_SRCpattern"))
        Add(New FieldMapping("SYS_UseInDesign"))
        Add(New FieldMapping("SYS_UseInEvaluation"))
        Add(New FieldMapping("SYS_AllowChanges"))
        Add(New FieldMapping("SYS_AllowHeaderChanges"))
        Add(New FieldMapping("UID_TPSubgradeCategory"))
        Add(New FieldMapping("UID_TPTrafficArea"))
        Add(New FieldMapping("UID_TPControllingTraffic"))
        Add(New FieldMapping("PatternName"))
        Add(New FieldMapping("EquivalentPasses"))

        Add(New FieldMappingPoundAvoirdupois2Kilogram("Load"))
        Add(New FieldMapping("VehicleId", "UID_VehicleId"))
        Add(New FieldMapping("TrafficName", "VehicleName"))
        Add(New FieldMapping("AutoDetect"))
        Add(New FieldMapping("Passes"))
        Add(New FieldMapping("DesignPeriods"))
        Add(New FieldMapping("LoadTransfer"))
        Add(New FieldMapping("WanderWidth"))
        Add(New FieldMapping("VerifyId", ""))
        Add(New FieldMapping("PercentOfMix", ""))
        Add(New FieldMapping("AdjustedPasses", ""))
        Add(New FieldMapping("AllowableDamage", ""))
        Add(New FieldMapping("Changed", ""))
        Add(New FieldMapping("Position", ""))
        Add(New FieldMapping("Units", ""))
        Add(New FieldMapping("bitUnits", ""))

    End Sub

    ''' <summary>
    ''' Pairs every source pattern row with every row of the destination pcProjects table and
    ''' generates a new pattern UID per pair. Each pair is recorded both as a mapping-table row and
    ''' in the returned nested dictionary (source pattern UID → project UID → new pattern UID). For
    ''' example, 2 patterns and 3 projects give 6 rows and 6 UIDs. Tables.Add fails if srcImportData
    ''' already has a table of this name, so this runs once per import context.
    ''' </summary>
    Private Function buildTrafficPatternsMappingTable(helper As IAmAnImportContext) As Dictionary(Of String, Dictionary(Of String, String))
        Dim mapTable As New DataTable(TrafficPatternMappingTableName)
        Dim p209TrafficPatternPatternUIDToDestinationPatternDictionary As New Dictionary(Of String, Dictionary(Of String, String))

        Dim destinationProjectUID As String = helper.HistoricalDesignProjectUID
        mapTable.Columns.Add(New DataColumn(p209PatternUIDField, GetType(System.String)))
        mapTable.Columns.Add(New DataColumn(p7TrafficPatternOwnerUIDField, GetType(System.String)))
        mapTable.Columns.Add(New DataColumn("UID_PTRNUniqueID"))
        Dim patternTable As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        Dim destinationDataSet As DataSet
        destinationDataSet = helper.Destination.OpenDataSet("SELECT * FROM pcProjects")
        Dim DestinationProjectsTable As DataTable = destinationDataSet.Tables(0)
        For Each patternRow As DataRow In patternTable.Rows
            For Each destinationProjectRow As DataRow In DestinationProjectsTable.Rows
                Dim newMapRow As DataRow = mapTable.NewRow
                Dim p209TrafficPatternDictionary As Dictionary(Of String, String)
                Dim p209TrafficPatternPatternUID As String = AllowNull.StringValue(patternRow(p209PatternUIDField))
                Dim destinationTrafficPatternUID As String = Utilities.MakeUniqueID
                Dim destinationProjectUniqueID As String = AllowNull.StringValue(destinationProjectRow("UID_ProjectUniqueID"))
                ' Only the first new UID generated for a given pattern and project pair enters the
                ' dictionary; a later pass with the same pair leaves it as it is.
                If Not p209TrafficPatternPatternUIDToDestinationPatternDictionary.ContainsKey(p209TrafficPatternPatternUID) Then p209TrafficPatternPatternUIDToDestinationPatternDictionary.Add(p209TrafficPatternPatternUID, New Dictionary(Of String, String))

                p209TrafficPatternDictionary = p209TrafficPatternPatternUIDToDestinationPatternDictionary.Item(p209TrafficPatternPatternUID)
                If Not p209TrafficPatternDictionary.ContainsKey(destinationProjectUniqueID) Then p209TrafficPatternDictionary.Add(destinationProjectUniqueID, destinationTrafficPatternUID)
                newMapRow(p209PatternUIDField) = patternRow(p209PatternUIDField)
                newMapRow(p7TrafficPatternOwnerUIDField) = destinationProjectUniqueID
                newMapRow("UID_PTRNUniqueID") = destinationTrafficPatternUID
                mapTable.Rows.Add(newMapRow)
            Next
        Next
        ' AcceptChanges marks the mapping rows unchanged before the table joins srcImportData,
        ' where TrafficPatternUIDMappingInProject and firstTrafficPatternForProject later scan it.
        mapTable.AcceptChanges()
        helper.srcImportData.Tables.Add(mapTable)
        Return p209TrafficPatternPatternUIDToDestinationPatternDictionary
    End Function

    ''' <summary>
    ''' Creates a detached row from the table's schema and copies each column value from rowToCopy.
    ''' rowToCopy must have the same columns, and the caller must add the result to the table
    ''' itself.
    ''' </summary>
    Private Function copyDataRow(sourceTable As DataTable, rowToCopy As DataRow) As DataRow
        Dim newRow As DataRow = sourceTable.NewRow
        For Each usefulColumn As DataColumn In sourceTable.Columns
            newRow(usefulColumn) = rowToCopy(usefulColumn)
        Next
        Return newRow
    End Function

    ''' <summary>
    ''' Replaces each original pattern row with one copy per project listed for it in
    ''' patternKeyMappingDictionary. It copies the pattern's traffic entries for each copy, then
    ''' deletes the original row and its entries.
    ''' </summary>
    Private Sub buildTrafficPatternCopies(helper As IAmAnImportContext, patternKeyMappingDictionary As Dictionary(Of String, Dictionary(Of String, String)))
        'actually this step duplicates the pattern rows in traffic_patterns table.
        Dim patternTable As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        Dim patternsWeHaveCopied As New List(Of DataRow)
        ' Both columns are added only when absent, because every copy below writes them.
        If Not patternTable.Columns.Contains(p7TrafficPatternOwnerUIDField) Then
            patternTable.Columns.Add(p7TrafficPatternOwnerUIDField, GetType(System.String))
        End If
        If Not patternTable.Columns.Contains("UID_SRCpattern") Then
            patternTable.Columns.Add("UID_SRCpattern", GetType(System.String))
        End If

        ' Rows are first copied into a list because the loop below adds rows to patternTable,
        ' which would break an enumeration of patternTable.Rows. The list also keeps the new
        ' copies from being copied again.
        For Each row As DataRow In patternTable.Rows
            patternsWeHaveCopied.Add(row)
        Next

        For Each patternRow As DataRow In patternsWeHaveCopied
            Dim p209PatternUID As String = AllowNull.StringValue(patternRow(p209PatternUIDField))
            ' If pcProjects has no rows the dictionary is empty, so every pattern is deleted below
            ' without any copy. With 3 projects, one source pattern becomes 3 rows, each with its
            ' own PatternId and owner UID.
            If patternKeyMappingDictionary.ContainsKey(p209PatternUID) Then
                For Each destinationProjectUID As String In patternKeyMappingDictionary.Item(p209PatternUID).Keys
                    Dim newPatternRow As DataRow = copyDataRow(patternTable, patternRow)   'copy of the row containing one project per 7 others for p209 progreams; pretty much one other in most cases
                    Dim destinationTrafficPatternUID As String = patternKeyMappingDictionary.Item(p209PatternUID).Item(destinationProjectUID)
                    newPatternRow(p209PatternUIDField) = destinationTrafficPatternUID    'new pattern uid, based on 7 paver project uid
                    newPatternRow(p7TrafficPatternOwnerUIDField) = destinationProjectUID 'actually tie the pattern to the project
                    ' Entries are copied once per project copy, so each copy gets its own
                    ' TrafficIds. The returned old-to-new map is needed to rewire the controlling
                    ' traffic reference just below.
                    Dim oldToNewEntries As Dictionary(Of String, String) = buildTrafficPatternEntryCopies(helper, p209PatternUID, destinationTrafficPatternUID)
                    Dim controlPatternTrafficId As String = AllowNull.StringValue(patternRow("UID_TPControllingTraffic"))
                    ' A controlling traffic ID that no copied entry carries is cleared. Otherwise
                    ' it would be left pointing at an original entry that the deletion below
                    ' removes.
                    If controlPatternTrafficId <> "" Then
                        If oldToNewEntries.ContainsKey(controlPatternTrafficId) Then
                            newPatternRow("UID_TPControllingTraffic") = oldToNewEntries.Item(controlPatternTrafficId)
                        Else
                            newPatternRow("UID_TPControllingTraffic") = ""
                        End If
                    End If
                    Dim patternName As String = AllowNull.StringValue(patternRow("PatternName"))
                    ' The prefix match ignores case, so a name such as "Air Force 14 Groups New
                    ' (edited)" still takes the new-groups UID. Any other name gets a blank
                    ' source-pattern link.
                    If patternName.StartsWith("AIR FORCE 14 GROUPS NEW", StringComparison.OrdinalIgnoreCase) Then
                        newPatternRow("UID_SRCpattern") = mNew14GroupsPatternUID
                    ElseIf patternName.StartsWith("AIR FORCE 14 GROUPS OLD", StringComparison.OrdinalIgnoreCase) Then
                        newPatternRow("UID_SRCpattern") = mOld14GroupsPatternUID
                    Else
                        newPatternRow("UID_SRCpattern") = ""
                    End If
                    patternTable.Rows.Add(newPatternRow)
                Next
            End If
            ' Runs only after every copy of this pattern exists. The copied entries already carry
            ' new pattern UIDs, so only the original entries match and are removed.
            deleteTrafficEntriesForOldPattern(helper, AllowNull.StringValue(patternRow(p209PatternUIDField)))

            'Now delete the traffic pattern itself as it is a template and can't be associated exclusively with a project through the new model
            patternRow.Delete()
        Next
        ' AcceptChanges turns the Delete calls into real removals and marks the copies unchanged,
        ' so only per-project patterns remain for the base mapping.
        patternTable.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Removes every traffic_Groups row whose PatternId equals oldPatternUID. Matches are collected
    ''' first and deleted after the scan, and AcceptChanges then drops them from the table.
    ''' </summary>
    Private Sub deleteTrafficEntriesForOldPattern(helper As IAmAnImportContext, oldPatternUID As String)
        Dim trafficEntriesTable As DataTable = helper.srcImportData.Tables("traffic_Groups")
        Dim entriesToDelete As New List(Of DataRow)
        Dim oldToNewEntriesForAllProjects As New Dictionary(Of String, String)
        For Each row As DataRow In trafficEntriesTable.Rows
            If AllowNull.StringValue(row(p209PatternUIDField)) = oldPatternUID Then
                entriesToDelete.Add(row)
            End If
        Next

        For Each row As DataRow In entriesToDelete
            row.Delete()
        Next
        trafficEntriesTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Clones each traffic_Groups row of sourcePatternUID with a fresh TrafficId and
    ''' destinationPatternUID, and returns a map from old TrafficId to new TrafficId. It is called
    ''' once per project copy, so one pattern with 4 entries and 3 projects yields 12 new entries. A
    ''' TrafficId repeated among the pattern's entries makes Dictionary.Add throw.
    ''' </summary>
    Private Function buildTrafficPatternEntryCopies(helper As IAmAnImportContext, sourcePatternUID As String, destinationPatternUID As String) As Dictionary(Of String, String)
        Dim trafficEntriesTable As DataTable = helper.srcImportData.Tables("traffic_Groups")
        Dim entriesToCopy As New List(Of DataRow)
        Dim oldToNewEntriesForAllProjects As New Dictionary(Of String, String) 'for replacing the control pattern traffic's value for each copied project pattern - and there might be multiple copies because previously patterns were shared between projects
        ' Matches are gathered before any row is added, because the copies are appended to this
        ' same table and must not be scanned or copied again.
        For Each row As DataRow In trafficEntriesTable.Rows
            If AllowNull.StringValue(row(p209PatternUIDField)) = sourcePatternUID Then
                entriesToCopy.Add(row)
            End If
        Next

        For Each row As DataRow In entriesToCopy
            Dim copiedRow As DataRow = copyDataRow(trafficEntriesTable, row)
            Dim trafficId As String = AllowNull.StringValue(row("TrafficId"))
            Dim newTrafficId As String = Utilities.MakeUniqueID
            copiedRow("TrafficId") = newTrafficId
            copiedRow(p209PatternUIDField) = destinationPatternUID
            trafficEntriesTable.Rows.Add(copiedRow)
            oldToNewEntriesForAllProjects.Add(trafficId, newTrafficId)
        Next
        trafficEntriesTable.AcceptChanges()
        Return oldToNewEntriesForAllProjects
    End Function

    ''' <summary>
    ''' Finds the new UID of originalPatternUID within projectUID by a linear scan of the mapping
    ''' table. If no row matches, it returns originalPatternUID itself. For example, a mapping row
    ''' (P1, A, N1) turns (P1, A) into N1, while (P1, B) stays P1. The mapping table must already
    ''' exist.
    ''' </summary>
    Friend Shared Function TrafficPatternUIDMappingInProject(helper As IAmAnImportContext, originalPatternUID As String, projectUID As String) As String
        Dim returnPatternUID As String = originalPatternUID
        Dim trafficMappingTable As DataTable = helper.srcImportData.Tables(TrafficPatternMappingTableName)
        For Each row As DataRow In trafficMappingTable.Rows
            If AllowNull.StringValue(row(p209PatternUIDField)) = originalPatternUID And AllowNull.StringValue(row(p7TrafficPatternOwnerUIDField)) = projectUID Then
                returnPatternUID = AllowNull.StringValue(row("UID_PTRNUniqueID"))
                Exit For
            End If
        Next
        Return returnPatternUID
    End Function

    ''' <summary>
    ''' Returns the new pattern UID from the first mapping row owned by projectUID. Rows follow
    ''' source pattern order, so this comes from the earliest pattern. If the project has no row,
    ''' the initial blank value is returned.
    ''' </summary>
    Private Function firstTrafficPatternForProject(helper As IAmAnImportContext, projectUID As String) As String
        Dim returnPatternUID As String = ""
        Dim trafficMappingTable As DataTable = helper.srcImportData.Tables(TrafficPatternMappingTableName)
        For Each row As DataRow In trafficMappingTable.Rows
            If AllowNull.StringValue(row(p7TrafficPatternOwnerUIDField)) = projectUID Then
                returnPatternUID = AllowNull.StringValue(row("UID_PTRNUniqueID"))
                Exit For
            End If
        Next
        Return returnPatternUID
    End Function

    ''' <summary>
    ''' A DesignPeriods value of 1 gives SinglePeriod, and any other integer, such as 0 or 3, gives
    ''' MultiplePeriods. Columns.Add throws if the column already exists, so this method, like the
    ''' other map methods, can run only once per source table.
    ''' </summary>
    Private Sub mapDesignPeriods2UID_TPDesignPeriodType(Helper As IAmAnImportContext)
        Dim PatternTable As DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        PatternTable.Columns.Add("UID_TPDesignPeriodType")

        For Each PatternRow As DataRow In PatternTable.Rows
            Dim DesignPeriod As String = ""
            Dim designPeriodAsInteger As Integer = AllowNull.IntegerValue(PatternRow("DesignPeriods"))
            If designPeriodAsInteger = 1 Then
                'SinglePeriod
                DesignPeriod = "SinglePeriod"
            Else
                'Multi-Period
                DesignPeriod = "MultiplePeriods"
            End If
            PatternRow("UID_TPDesignPeriodType") = DesignPeriod
        Next
    End Sub

    ''' <summary>
    ''' Converts the integer DesignType into a pavement-use UID. If Convert throws, the row keeps
    ''' "unknown" and that value is carried into the mapping.
    ''' </summary>
    Private Sub mapDesignType2UID_TPPavementUse(helper As IAmAnImportContext)
        Dim patternTable As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        patternTable.Columns.Add("UID_TPPavementUseCategory")

        For Each row As DataRow In patternTable.Rows
            Dim designTypeAsInteger As Integer = AllowNull.IntegerValue(row("DesignType"))
            Dim designTypeCategoryUID As String = "unknown"
            Try
                designTypeCategoryUID = pcToolsCore.StaticLibraryTypes.PavementUseCategory.Convert(designTypeAsInteger)
            Catch exError As Exception
                'do nothing
            End Try
            row("UID_TPPavementUseCategory") = designTypeCategoryUID
        Next
    End Sub

    ''' <summary>
    ''' Same pattern as above for AnalysisType: a failed conversion leaves "unknown" in the row.
    ''' </summary>
    Private Sub mapAnalysisType2UID_TPPatternType(helper As IAmAnImportContext)
        Dim patternTable As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        patternTable.Columns.Add("UID_TPPatternType")

        For Each row As DataRow In patternTable.Rows
            Dim patternTypeAsInteger As Integer = AllowNull.IntegerValue(row("AnalysisType"))
            Dim patternTypeCategoryUID As String = "unknown"
            Try
                patternTypeCategoryUID = pcToolsCore.StaticLibraryTypes.TrafficPatternType.Convert(patternTypeAsInteger)
            Catch exError As Exception
                'do nothing
            End Try
            row("UID_TPPatternType") = patternTypeCategoryUID
        Next
    End Sub

    ''' <summary>
    ''' Same pattern for SubgradeCategory: a failed conversion leaves "unknown" in the row.
    ''' </summary>
    Private Sub mapSubgradeCategory2UID_TPSubgradeCategory(helper As IAmAnImportContext)
        Dim patternTable As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        patternTable.Columns.Add("UID_TPSubgradeCategory")

        For Each row As DataRow In patternTable.Rows
            Dim subgradeCategoryAsInteger As Integer = AllowNull.IntegerValue(row("SubgradeCategory"))
            Dim subgradeCategoryUID As String = "unknown"
            Try
                subgradeCategoryUID = pcToolsCore.StaticLibraryTypes.SubgradeCategory.Convert(subgradeCategoryAsInteger)
            Catch exError As Exception
                'do nothing
            End Try
            row("UID_TPSubgradeCategory") = subgradeCategoryUID
        Next
    End Sub

    Private Sub mapTrafficArea2UID_TPTrafficArea(helper As IAmAnImportContext)
        Dim patternTable As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        patternTable.Columns.Add("UID_TPTrafficArea")

        For Each row As DataRow In patternTable.Rows
            Dim TrafficAreaAsInteger As Integer = AllowNull.IntegerValue(row("TrafficArea"))
            Dim trafficAreaUID As String = "unknown"
            ' The raw DesignType code, not the converted pavement-use UID, chooses the conversion.
            ' A value of 1 selects ConvertRoad, and any other code selects ConvertAirfield.
            Dim isRoad As Boolean = AllowNull.IntegerValue(row("DesignType")) = 1 '1 is road, So we will use roads if '1' so true.
            Try
                If isRoad = True Then
                    trafficAreaUID = pcToolsCore.StaticLibraryTypes.TrafficArea.ConvertRoad(TrafficAreaAsInteger)
                Else
                    trafficAreaUID = pcToolsCore.StaticLibraryTypes.TrafficArea.ConvertAirfield(TrafficAreaAsInteger)
                End If
            Catch exError As Exception
                'do nothing
            End Try
            row("UID_TPTrafficArea") = trafficAreaUID
        Next
    End Sub

    ''' <summary>
    ''' Fills UID_TPPavementSurfaceCategory from PavementType, keeping "unknown" when the conversion
    ''' throws.
    ''' </summary>
    Private Sub mapPavementType2UID_TPPavementType(helper As IAmAnImportContext)
        Dim patternTable As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        patternTable.Columns.Add("UID_TPPavementSurfaceCategory")

        For Each row As DataRow In patternTable.Rows
            Dim PavementTypeAsInteger As Integer = AllowNull.IntegerValue(row("PavementType"))
            Dim pavementTypeUID As String = "unknown"
            Try
                pavementTypeUID = pcToolsCore.StaticLibraryTypes.TrafficSurfaceCategory.Convert(PavementTypeAsInteger)
            Catch exError As Exception
                'do nothing
            End Try
            row("UID_TPPavementSurfaceCategory") = pavementTypeUID
        Next
    End Sub

    ''' <summary>
    ''' Sets each pattern's controlling traffic to the TrafficId of a traffic_Groups entry with the
    ''' same pattern UID and VehicleId. For example, pattern P1 with vehicle V2 gives the key
    ''' "P1||V2". If several entries share a key, the later one overwrites; if none matches, the
    ''' column is blank. This must run before buildTrafficPatternCopies, which remaps these IDs.
    ''' </summary>
    Private Sub mapPatternIDAndVehicleID2UID_TPControllingTraffic(helper As IAmAnImportContext)
        'first we load the Traffic_Groups table into a pattern/vehicle to trafficId Dictionary
        Dim patternTable As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        patternTable.Columns.Add("UID_TPControllingTraffic")

        Dim trafficGroupsTable As DataTable = helper.srcImportData.Tables("traffic_Groups")
        Dim patternVehicleToTrafficIdDictionary As New Dictionary(Of String, String)
        For Each row As DataRow In trafficGroupsTable.Rows
            Dim patternUID As String = AllowNull.StringValue(row(p209PatternUIDField))
            Dim vehicleId As String = AllowNull.StringValue(row("VehicleId"))
            Dim key As String = patternUID & "||" & vehicleId
            Dim trafficId As String = AllowNull.StringValue(row("TrafficId"))
            patternVehicleToTrafficIdDictionary(key) = trafficId
        Next

        For Each row As DataRow In patternTable.Rows
            Dim controllingTrafficId As String = ""
            Dim patternUID As String = AllowNull.StringValue(row(p209PatternUIDField))
            Dim vehicleId As String = AllowNull.StringValue(row("VehicleId"))
            Dim key As String = patternUID & "||" & vehicleId
            If patternVehicleToTrafficIdDictionary.ContainsKey(key) Then
                controllingTrafficId = patternVehicleToTrafficIdDictionary(key)
            End If
            row("UID_TPControllingTraffic") = controllingTrafficId
        Next
    End Sub

    ''' <summary>
    ''' Sets both SYS_UseIn flags to True on every pattern. The design column is added only when
    ''' absent, but the evaluation column is added unconditionally, so it must not already exist.
    ''' </summary>
    Private Sub createSYS_UseInFields(helper As IAmAnImportContext)
        Dim patternTable As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        With patternTable.Columns
            If Not .Contains("SYS_UseInDesign") Then .Add("SYS_UseInDesign", Type.GetType("System.Boolean"))
            .Add("SYS_UseInEvaluation", Type.GetType("System.Boolean"))
        End With
        For Each row As DataRow In patternTable.Rows
            row("SYS_UseInDesign") = True
            row("SYS_UseInEvaluation") = True
        Next
    End Sub

    ''' <summary>
    ''' After the base step, adds the two SYS_Allow flag columns and sets them to True on every row.
    ''' Like the other Columns.Add calls, this fails if the columns already exist.
    ''' </summary>
    Friend Overrides Sub AddMissingUIDColumns(helper As IAmAnImportContext)
        MyBase.AddMissingUIDColumns(helper)
        Dim table As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        table.Columns.Add("SYS_AllowChanges", GetType(Boolean))
        table.Columns.Add("SYS_AllowHeaderChanges", GetType(Boolean))

        For Each row As DataRow In table.Rows
            row("SYS_AllowChanges") = True
            row("SYS_AllowHeaderChanges") = True
        Next
    End Sub

    ''' <summary>
    ''' The order matters. Derived columns must exist before copying so that each per-project copy
    ''' inherits them. Controlling traffic must be set before entries are copied so that it can be
    ''' remapped. The mapping table must be built before the copies that consume it, and the base
    ''' MapData then sees only per-project rows.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        mapDesignType2UID_TPPavementUse(helper)
        mapAnalysisType2UID_TPPatternType(helper)
        mapDesignPeriods2UID_TPDesignPeriodType(helper)
        mapPavementType2UID_TPPavementType(helper)
        mapSubgradeCategory2UID_TPSubgradeCategory(helper)
        mapTrafficArea2UID_TPTrafficArea(helper)
        mapPatternIDAndVehicleID2UID_TPControllingTraffic(helper)
        createSYS_UseInFields(helper)
        Dim patternKeyMappingDictionary As Dictionary(Of String, Dictionary(Of String, String)) = buildTrafficPatternsMappingTable(helper)

        buildTrafficPatternCopies(helper, patternKeyMappingDictionary)
        MyBase.MapData(helper, Progress)
    End Sub

    ''' <summary>
    ''' For each pcProjects row whose UID is in helper.ProjectUIDsCreated, a set default pattern is
    ''' replaced by its per-project copy when the mapping has one. A blank default is filled with
    ''' the project's first mapped pattern. The whole table is then written back, keyed on
    ''' UID_ProjectUniqueID.
    ''' </summary>
    Friend Overrides Sub AdjustProjectDefaults(helper As IAmAnImportContext, Inspections As Inspections)
        MyBase.AdjustProjectDefaults(helper, Inspections)
        Dim destinationDataSet As DataSet
        Dim destinationTable As DataTable
        destinationDataSet = helper.Destination.OpenDataSet("Select * From pcProjects")
        destinationTable = destinationDataSet.Tables(0)
        Dim destinationProjectUIDsThatExist As HashSet(Of String) = helper.ProjectUIDsCreated()
        For Each row As DataRow In destinationTable.Rows
            Dim originalDefaultPatternUID As String = AllowNull.StringValue(row("UID_DefaultTrafficPattern"))
            Dim projectUID As String = AllowNull.StringValue(row("UID_ProjectUniqueID"))
            If destinationProjectUIDsThatExist.Contains(projectUID) Then
                If originalDefaultPatternUID <> "" Then
                    Dim newPatternUID As String = TrafficPatternUIDMappingInProject(helper, originalDefaultPatternUID, projectUID)
                    ' A default that the mapping does not know comes back unchanged, so the row is
                    ' left as it was.
                    If newPatternUID <> originalDefaultPatternUID Then
                        row("UID_DefaultTrafficPattern") = newPatternUID
                    End If
                Else
                    row("UID_DefaultTrafficPattern") = firstTrafficPatternForProject(helper, projectUID)
                End If
            End If
        Next
        helper.Destination.UpdateDestinationData(destinationDataSet, "pcProjects", "UID_ProjectUniqueID")
    End Sub

End Class
