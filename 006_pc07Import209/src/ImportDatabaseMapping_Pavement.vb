''' <summary>
''' Carries a pavement data set from an older database into new tables. The constructor registers
''' one OldToNewMapping per table; each names its old and new table, its unique-ID columns, the old
''' owner table and column it hangs from, and a list of FieldMapping entries. Networks, branches and
''' sections each come with a history and an extension mapping, followed by family assignments,
''' inspections, conditions and work history. Several mappings override AddMissingUIDColumns to add
''' or fill columns in helper.srcImportData before mapping. Conditions overrides MapData to add a
''' PCI row of 100 for each construction inspection that lacks one, then hands the table to the base
''' mapping.
''' </summary>
Friend Class ImportDatabaseMapping_Pavement
    Inherits ImportDatabaseMapping

    Sub New()
        MyBase.New("pavement")

        ' Mappings are registered with each owner before the tables that name it as
        ' OldOwnerTableName: Network before Branch, Branch before Section, Section before
        ' Inspections, and Inspections before Conditions.
        Add(New Network)
        Add(New Network_History)
        Add(New Network_Extension)
        Add(New Branch)
        Add(New Branch_History)
        Add(New Branch_Extension)
        Add(New Section)
        Add(New Section_History)
        Add(New Section_Extension)

        ' FamilyAssignment passes an empty owner table and builds its own unique ID in
        ' AddMissingUIDColumns, because the old table carries only the three foreign keys.
        Add(New FamilyAssignment)

        Add(New Inspections)
        Add(New Conditions)
        Add(New WorkHistory)

    End Sub

    ''' <summary>
    ''' Both ByRef outputs are set to empty strings, so a caller reading them gets no table or field
    ''' name for inspection usage in this data set.
    ''' </summary>
    Public Overrides Sub GetInspectionUsage(ByRef TableName As String, ByRef FieldName As String)
        TableName = ""
        FieldName = ""
    End Sub

    ''' <summary>
    ''' Intentionally empty override: no old pavement tables are dropped from the data set.
    ''' </summary>
    Public Overrides Sub RemoveObsoleteTables(OldDataSet As DataSet)

    End Sub

    ''' <summary>
    ''' Intentionally empty override: the old tables are left as they are, with no merging before
    ''' mapping.
    ''' </summary>
    Public Overrides Sub ConsolidateOldTables(OldDataSet As DataSet, helper As IAmAnImportContext)

    End Sub

    Friend Class Network
        Inherits OldToNewMapping
        Public Sub New()
            ' Networks are the top of the ownership chain, so both old owner arguments are empty
            ' strings.
            MyBase.New(
                oldTableName:="pavement_Network",
                newTableName:="Network",
                OldUIDFieldName:="_NUniqueID",
                NewUIDFieldName:="UID_NUniqueID",
                OldOwnerTableName:="",
                OldOwnerfieldName:="",
                UserFriendlyName:="Networks",
                IsExtension:=False)

            Add(New FieldMapping("NetworkID"))
            Add(New FieldMapping("Name"))
            Add(New FieldMapping("Comments"))

        End Sub
    End Class

    Friend Class Network_History
        Inherits OldToNewMapping
        Public Sub New()
            ' History rows have their own ID column and point back to their network through
            ' _NUNIQUEID, which is also the owner column given here.
            MyBase.New(
                oldTableName:="pavement_Network-History",
                newTableName:="Network-History",
                OldUIDFieldName:="_Network-HistoryID",
                NewUIDFieldName:="UID_Network-HistoryID",
                OldOwnerTableName:="pavement_Network",
                OldOwnerfieldName:="_NUNIQUEID",
                UserFriendlyName:="Network Histories",
                IsExtension:=False)

            ' Copies the owning network key into the history row's own UID column so the link
            ' survives in the new table.
            Add(New FieldMapping("_NUNIQUEID", "UID_NHNUNIQUEID"))
            Add(New FieldMapping("Comments"))

        End Sub
    End Class

    Friend Class Network_Extension
        Inherits OldToNewMapping
        Public Sub New()
            ' An extension row is keyed by the network's own _NUNIQUEID, which serves as both UID
            ' and owner column, and it also names the network history table.
            MyBase.New(
                oldTableName:="pavement_Network-Extension",
                newTableName:="Network-Extension",
                OldUIDFieldName:="_NUNIQUEID",
                NewUIDFieldName:="UID_NENUniqueID",
                OldOwnerTableName:="pavement_Network",
                OldOwnerfieldName:="_NUNIQUEID",
                UserFriendlyName:="Network User Fields",
                IsExtension:=True,
                HistoryTablename:="pavement_Network-History")
        End Sub
    End Class

    Friend Class Branch
        Inherits OldToNewMapping
        Public Sub New()
            ' Branches hang from networks through _NUNIQUEID, carried into UID_BNUniqueID by the
            ' first field mapping below.
            MyBase.New(
                oldTableName:="pavement_Branch",
                newTableName:="Branch",
                OldUIDFieldName:="_BUniqueID",
                NewUIDFieldName:="UID_BUniqueID",
                OldOwnerTableName:="pavement_Network",
                OldOwnerfieldName:="_NUNIQUEID",
                UserFriendlyName:="Branches",
                IsExtension:=False)

            Add(New FieldMapping("_NUNIQUEID", "UID_BNUniqueID"))
            Add(New FieldMapping("BranchID"))
            Add(New FieldMapping("Name"))
            Add(New FieldMapping("Sections"))
            Add(New FieldMapping("Comments"))
            Add(New FieldMapping("Use", "UID_BUse"))
            ' Old columns with a leading underscore go to SYS_ names, while keys and lookups go to
            ' UID_ names; the same pattern repeats in the other mappings.
            Add(New FieldMapping("_Area", "SYS_Area"))
            Add(New FieldMapping("_Area Adjustment", "SYS_Area Adjustment"))

        End Sub

        ''' <summary>
        ''' Fills blank branch Use values in the source table so the Use to UID_BUse mapping has a
        ''' value to carry. Because this runs through AddMissingUIDColumns, it must run before the
        ''' branch data is mapped.
        ''' </summary>
        Friend Overrides Sub AddMissingUIDColumns(helper As IAmAnImportContext)
            ' The base columns are added first; the inference below then only edits values in the
            ' existing Use column.
            MyBase.AddMissingUIDColumns(helper)

            'Branch Uses were not defined in the pre-2.08.01 DBs - infer the
            'branch use from the section surface type

            'Check to see if there are any blank branch uses. If so,
            'go through each branch and look at the section surfaces
            'to assign the Use
            Dim b As DataTable = helper.srcImportData.Tables("pavement_Branch")
            ' Scans for at least one blank Use and stops at the first. When none is found, the
            ' section, inspection and project tables are never read.
            Dim blankUse As Boolean = False
            For Each br As DataRow In b.Rows
                If AllowNull.StringValue(br("Use")) = "" Then
                    blankUse = True
                    Exit For
                End If
            Next

            If blankUse Then
                'Use in CHIPS 2.06 DB for branches with no sections - 
                'we don't want to use the import default
                Dim DefaultUse As Integer = -1

                Dim s As DataTable = helper.srcImportData.Tables("pavement_Section")
                Dim i As DataTable = helper.srcImportData.Tables("pavement_Inspections")
                Dim p As DataTable = helper.srcImportData.Tables("evaluation_Project")

                'Get project level pavement types
                Dim projectSurface As New Dictionary(Of String, Integer)
                ' Builds inspection ID to PavementType from the project table. The first row for
                ' each ID wins, and rows with an empty _IUniqueID are skipped.
                For Each row As DataRow In p.Rows
                    Dim INSPUniqueID As String = AllowNull.StringValue(row("_IUniqueID"))
                    If INSPUniqueID <> "" _
                        AndAlso projectSurface.ContainsKey(INSPUniqueID) = False Then
                        projectSurface.Add(INSPUniqueID, AllowNull.IntegerValue(row("PavementType")))
                        ' The pavement type of the first usable project row becomes the fallback
                        ' for branches whose sections yield no surface.
                        If DefaultUse = -1 Then DefaultUse = AllowNull.IntegerValue(row("PavementType"))
                    End If
                Next
                ' With no usable project rows, the fallback becomes 0, so branches without a known
                ' surface are treated as surface 0 below.
                If DefaultUse = -1 Then DefaultUse = 0 'As in "Flexible Pavement"

                'For now, this assumes that every pavement only has one surface type for all inspections.
                'This assumption was noted in the October 2018 requirements document and is not likely to
                'change.
                Dim surfaceByInspection As New Dictionary(Of String, Integer)
                ' Maps section ID to surface type by joining each inspection's _INSPUniqueID to
                ' the project dictionary. Only the first inspection found for a section counts.
                For Each row As DataRow In i.Rows
                    Dim INSPUniqueID As String = AllowNull.StringValue(row("_INSPUniqueID"))
                    Dim SUNIQUEID As String = AllowNull.StringValue(row("_SUNIQUEID"))

                    ' Inspections with no section ID, with a section already mapped, or with no
                    ' matching project row are skipped.
                    If SUNIQUEID <> "" _
                        AndAlso surfaceByInspection.ContainsKey(SUNIQUEID) = False _
                        AndAlso projectSurface.ContainsKey(INSPUniqueID) = True Then
                        surfaceByInspection.Add(SUNIQUEID, projectSurface(INSPUniqueID))
                    End If
                Next

                Dim surfaceBySection As New Dictionary(Of String, Integer)
                ' Maps branch ID to surface type through the section's first known inspection
                ' surface. The first section in table order with a known surface decides the
                ' branch.
                For Each row As DataRow In s.Rows
                    Dim SUNIQUEID As String = AllowNull.StringValue(row("_SUNIQUEID"))
                    Dim BUNIQUEID As String = AllowNull.StringValue(row("_BUNIQUEID"))
                    If BUNIQUEID <> "" _
                        AndAlso surfaceBySection.ContainsKey(BUNIQUEID) = False _
                        AndAlso surfaceByInspection.ContainsKey(SUNIQUEID) = True Then

                        surfaceBySection.Add(BUNIQUEID, surfaceByInspection(SUNIQUEID))
                    End If
                Next

                ' Only rows whose Use is still blank are rewritten; branches that already had a
                ' Use keep it.
                For Each row As DataRow In b.Rows
                    If AllowNull.StringValue(row("Use")) = "" Then
                        Dim BUNIQUEID As String = AllowNull.StringValue(row("_BUNIQUEID"))
                        Dim BranchID As String = AllowNull.StringValue(row("BranchID"))
                        Dim SurfaceType As Integer
                        ' Branches whose sections gave no surface fall back to DefaultUse, which
                        ' is the first project pavement type or 0.
                        If surfaceBySection.ContainsKey(BUNIQUEID) Then
                            SurfaceType = surfaceBySection(BUNIQUEID)
                        Else
                            SurfaceType = DefaultUse
                        End If

                        Dim Use As String = ""
                        ' Surface 0 gives an apron or an airfield use read from the BranchID
                        ' prefix, and any other surface gives ROADWAY. Example: BranchID "tw-01"
                        ' with surface 0 has the prefix "TW" after ToUpper, so Use becomes
                        ' TAXIWAY.
                        If SurfaceType = 0 Then
                            Use = "APRON" 'Was FLEXIBLE PAVEMENT before 2.08.01
                            ' A BranchID shorter than two characters, or one with an unknown
                            ' prefix, keeps APRON; the length check stops Substring from throwing
                            ' on short IDs.
                            If BranchID.Length >= 2 Then
                                Select Case BranchID.Substring(0, 2).ToUpper
                                    Case "RW" : Use = "RUNWAY"
                                    Case "AP" : Use = "APRON"
                                    Case "TW" : Use = "TAXIWAY"
                                    Case "HP" : Use = "HELIPAD"
                                End Select
                            End If
                        Else
                            ' Every nonzero surface value gives the same ROADWAY use, whatever its
                            ' number.
                            Use = "ROADWAY"
                        End If

                        ' The value is written into the source DataRow, so the later field mapping
                        ' of Use to UID_BUse carries it into the new table.
                        row("Use") = Use
                    End If
                Next
            End If

        End Sub
    End Class

    Friend Class Branch_History
        Inherits OldToNewMapping
        Public Sub New()
            ' Branch history rows link to their branch through _BUNIQUEID and also keep the
            ' network key and the owning network history UID.
            MyBase.New(
                oldTableName:="pavement_Branch-History",
                newTableName:="Branch-History",
                OldUIDFieldName:="_Branch-HistoryID",
                NewUIDFieldName:="UID_Branch-HistoryID",
                OldOwnerTableName:="pavement_Branch",
                OldOwnerfieldName:="_BUNIQUEID",
                UserFriendlyName:="Branch Histories",
                IsExtension:=False)

            Add(New FieldMapping("Use", "UID_BUse"))
            Add(New FieldMapping("Sections"))
            Add(New FieldMapping("_Area", "SYS_Area"))
            Add(New FieldMapping("Comments"))
            Add(New FieldMapping("_Area Adjustment", "SYS_Area Adjustment"))
            Add(New FieldMapping("_NUNIQUEID", "UID_BHNUNIQUEID"))
            Add(New FieldMapping("_BUNIQUEID", "UID_BHBUNIQUEID"))
            ' Keeps the link from this branch history row to its network history row.
            Add(New FieldMapping("_BNetworkHistoryUID", "UID_BNetworkHistoryUID"))

        End Sub
    End Class

    Friend Class Branch_Extension
        Inherits OldToNewMapping
        Public Sub New()
            ' Keyed by the branch's own _BUNIQUEID, like the network extension; it reuses the
            ' friendly name "Branches".
            MyBase.New(
                oldTableName:="pavement_Branch-Extension",
                newTableName:="Branch-Extension",
                OldUIDFieldName:="_BUNIQUEID",
                NewUIDFieldName:="UID_BEBUniqueID",
                OldOwnerTableName:="pavement_Branch",
                OldOwnerfieldName:="_BUNIQUEID",
                UserFriendlyName:="Branches",
                IsExtension:=True,
                HistoryTablename:="pavement_Branch-History")
        End Sub
    End Class

    Friend Class Section
        Inherits OldToNewMapping
        Public Sub New()
            ' Sections hang from branches through _BUNIQUEID, which is copied into UID_SBUniqueID
            ' below.
            MyBase.New(
                oldTableName:="pavement_Section",
                newTableName:="Section",
                OldUIDFieldName:="_SUniqueID",
                NewUIDFieldName:="UID_SUniqueID",
                OldOwnerTableName:="pavement_Branch",
                OldOwnerfieldName:="_BUNIQUEID",
                UserFriendlyName:="Sections",
                IsExtension:=False)

            Add(New FieldMapping("_BUNIQUEID", "UID_SBUniqueID"))
            Add(New FieldMapping("SectionID"))
            Add(New FieldMapping("From"))
            Add(New FieldMapping("To"))
            Add(New FieldMapping("Slabs"))
            Add(New FieldMapping("Grade"))
            Add(New FieldMapping("Lanes"))
            Add(New FieldMapping("Comments"))
            Add(New FieldMapping("Const_Date"))
            ' Coded section attributes such as surface, zone, category, shoulder, street type and
            ' rank map to UID_ columns.
            Add(New FieldMapping("Surface", "UID_SSurface"))
            Add(New FieldMapping("Zone", "UID_SZone"))
            Add(New FieldMapping("Category", "UID_SCategory"))
            Add(New FieldMapping("Shoulder", "UID_SShoulder"))
            Add(New FieldMapping("Street_Type", "UID_SStreet_Type"))
            Add(New FieldMapping("Rank", "UID_SRank"))
            Add(New FieldMapping("_Length", "SYS_Length"))
            Add(New FieldMapping("_Width", "SYS_Width"))
            Add(New FieldMapping("_Area Adjustment", "SYS_Area Adjustment"))
            Add(New FieldMapping("_Slab_Width", "SYS_Slab_Width"))
            Add(New FieldMapping("_Slab_Leng", "SYS_Slab_Leng"))
            Add(New FieldMapping("_Joint_Len", "SYS_Joint_Len"))

        End Sub
    End Class

    Friend Class Section_History
        Inherits OldToNewMapping
        Public Sub New()
            ' Section history mirrors the section fields and adds links to the section, branch and
            ' branch history. Unlike Section, it has no Surface mapping.
            MyBase.New(
                oldTableName:="pavement_Section-History",
                newTableName:="Section-History",
                OldUIDFieldName:="_Section-HistoryID",
                NewUIDFieldName:="UID_Section-HistoryID",
                OldOwnerTableName:="pavement_Section",
                OldOwnerfieldName:="_SUNIQUEID",
                UserFriendlyName:="Section Histories",
                IsExtension:=False)

            Add(New FieldMapping("From"))
            Add(New FieldMapping("To"))
            Add(New FieldMapping("Slabs"))
            Add(New FieldMapping("Grade"))
            Add(New FieldMapping("Lanes"))
            Add(New FieldMapping("Comments"))
            ' Links this section history row to the branch history row it was recorded under.
            Add(New FieldMapping("_SBranchHistoryUID", "UID_SBranchHistoryUID"))
            Add(New FieldMapping("_SUNIQUEID", "UID_SHSUNIQUEID"))
            Add(New FieldMapping("_BUNIQUEID", "UID_SHBUNIQUEID"))
            Add(New FieldMapping("Zone", "UID_SZone"))
            Add(New FieldMapping("Category", "UID_SCategory"))
            Add(New FieldMapping("Shoulder", "UID_SShoulder"))
            Add(New FieldMapping("Street_Type", "UID_SStreet_Type"))
            Add(New FieldMapping("Rank", "UID_SRank"))
            Add(New FieldMapping("_Length", "SYS_Length"))
            Add(New FieldMapping("_Width", "SYS_Width"))
            Add(New FieldMapping("_Area Adjustment", "SYS_Area Adjustment"))
            Add(New FieldMapping("_Slab_Width", "SYS_Slab_Width"))
            Add(New FieldMapping("_Slab_Leng", "SYS_Slab_Leng"))
            Add(New FieldMapping("_Joint_Len", "SYS_Joint_Len"))

        End Sub
    End Class

    Friend Class Section_Extension
        Inherits OldToNewMapping
        Public Sub New()
            ' Keyed by the section's own _SUNIQUEID and tied to the section history table, in the
            ' same pattern as the other extensions.
            MyBase.New(
                oldTableName:="pavement_Section-Extension",
                newTableName:="Section-Extension",
                OldUIDFieldName:="_SUNIQUEID",
                NewUIDFieldName:="UID_SESUniqueID",
                OldOwnerTableName:="pavement_Section",
                OldOwnerfieldName:="_SUNIQUEID",
                UserFriendlyName:="Section User Fields",
                IsExtension:=True,
                HistoryTablename:="pavement_Section-History")
        End Sub
    End Class

    Friend Class FamilyAssignment
        Inherits OldToNewMapping

        ''' <summary>
        ''' Passes an empty owner table; links to section, family and type are kept as the three UID
        ''' columns below.
        ''' </summary>
        Sub New()
            MyBase.New(
                oldTableName:="pavement_Family Assignment",
                newTableName:="Family Assignment",
                OldUIDFieldName:="_FAUniqueID",
                NewUIDFieldName:="UID_FAUniqueID",
                OldOwnerTableName:="",
                OldOwnerfieldName:="",
                UserFriendlyName:="Family Model Assignments",
                IsExtension:=False)

            Add(New FieldMapping("_SUNIQUEID", "UID_FASUniqueID"))
            Add(New FieldMapping("_FAMUNIQUEID", "UID_FAFAMUniqueID"))
            Add(New FieldMapping("_FTUNIQUEID", "UID_FAFTUniqueID"))

        End Sub

        ''' <summary>
        ''' Adds the _FAUniqueID column the constructor names as the old UID field when it is
        ''' missing, and fills it on every row.
        ''' </summary>
        Friend Overrides Sub AddMissingUIDColumns(helper As IAmAnImportContext)
            MyBase.AddMissingUIDColumns(helper)

            Dim t As DataTable = helper.srcImportData.Tables("pavement_Family Assignment")
            ' The column is created only when absent, but every row is overwritten below either
            ' way.
            If Not t.Columns.Contains("_FAUniqueID") Then
                t.Columns.Add("_FAUniqueID")
            End If
            'Populate the _FAUniqueID column
            For Each r As DataRow In t.Rows
                ' DataRow values are read with ToString, so a DBNull key gives an empty string and
                ' adds nothing to the combined ID.
                Dim SUNIQUEID As String = r("_SUNIQUEID").ToString
                Dim FAMUNIQUEID As String = r("_FAMUNIQUEID").ToString
                Dim FTUNIQUEID As String = r("_FTUNIQUEID").ToString
                'Replicate the Convert08.sql logic
                Dim UniqueID As String = Right(SUNIQUEID, 20) & Right(FAMUNIQUEID, 6) & Right(FTUNIQUEID, 6)
                ' The ID joins the last 20 characters of the section ID with the last 6 of the
                ' family and type IDs. Shorter values are kept whole, so the result is at most 32
                ' characters. Example: section "S1", family "F1234567" and type "T9" give "S1" &
                ' "234567" & "T9" = "S1234567T9".
                r("_FAUniqueID") = UniqueID

            Next
        End Sub
    End Class

    Friend Class Inspections
        Inherits OldToNewMapping

        Sub New()
            ' Inspections hang from sections through _SUNIQUEID and are the owner for Conditions.
            MyBase.New(
                oldTableName:="pavement_Inspections",
                newTableName:="Inspections",
                OldUIDFieldName:="_INSPUniqueID",
                NewUIDFieldName:="UID_InspUniqueID",
                OldOwnerTableName:="pavement_Section",
                OldOwnerfieldName:="_SUNIQUEID",
                UserFriendlyName:="Inspections",
                IsExtension:=False)


            Add(New FieldMapping("_SUNIQUEID", "UID_INSPSUniqueID"))
            Add(New FieldMapping("Date"))
            Add(New FieldMapping("Samples"))
            Add(New FieldMapping("Details", "Comments"))
            Add(New FieldMapping("Source"))
            Add(New FieldMapping("Inspected Slabs"))
            Add(New FieldMapping("Inspected Const Date"))
            Add(New FieldMapping("_SURVEYED", "SYS_SURVEYED"))
            Add(New FieldMapping("_Dirty", "SYS_Dirty"))
            Add(New FieldMapping("_HistoryUniqueID", "UID_HistoryUniqueID"))
            Add(New FieldMapping("Inspected Area", "SYS_Inspected Area"))

            ' These category columns map to UID_ names, so their values are treated as lookup
            ' keys.
            Add(New FieldMapping("_Surface Category", "UID_Surface Category"))
            Add(New FieldMapping("_Use Category", "UID_Use Category"))

            Add(New FieldMapping("_ConstructionInspection", "SYS_ConstructionInspection"))
            Add(New FieldMapping("_DistressInspection", "SYS_DistressInspection"))
            Add(New FieldMapping("_OtherCondInspection", "SYS_OtherCondInspection"))
            Add(New FieldMapping("_DataIsMissing", "SYS_DataIsMissing"))

            Add(New FieldMapping("_Flag1", "SYS_Flag1"))
            Add(New FieldMapping("_Flag2", "SYS_Flag2"))
            Add(New FieldMapping("_Flag3", "SYS_Flag3"))
            Add(New FieldMapping("_Flag4", "SYS_Flag4"))

            ' These two columns do not exist in the old table; AddMissingUIDColumns creates and
            ' fills them, so it must run before MapData reads them.
            Add(New FieldMapping("UID_Inspected Surface"))
            Add(New FieldMapping("UID_Inspected Use"))
        End Sub

        ''' <summary>
        ''' Derives each inspection's surface and use from the section history row named in its
        ''' _HistoryUniqueID, going through the branch history for the use.
        ''' </summary>
        Friend Overrides Sub AddMissingUIDColumns(helper As IAmAnImportContext)
            MyBase.AddMissingUIDColumns(helper)
            'Create the UIDs column to populate in MapData
            Dim i As DataTable = helper.srcImportData.Tables("pavement_Inspections")
            ' Columns.Add throws on a duplicate name, so this override can run only once per
            ' source table.
            With i.Columns
                .Add("UID_Inspected Surface")
                .Add("UID_Inspected Use")
            End With

            'Create crosswalks from branch history and section history hierarchically
            Dim bh As DataTable = helper.srcImportData.Tables("pavement_Branch-History")
            ' Maps the value in the second column of each branch history row to its Use. The
            ' indexer overwrites, so the last row with a given key wins.
            Dim bhCrosswalk As New Dictionary(Of String, String)
            For Each bhRow As DataRow In bh.Rows
                Dim BUNIQUEID As String = bhRow(1).ToString
                Dim BranchUse As String = AllowNull.StringValue(bhRow("Use"))
                bhCrosswalk(BUNIQUEID) = BranchUse
            Next

            Dim sh As DataTable = helper.srcImportData.Tables("pavement_Section-History")
            Dim shSurfaceCrosswalk As New Dictionary(Of String, String)
            Dim shUseCrosswalk As New Dictionary(Of String, String)

            'Had BUniqueID and SBranchHistoryUID columns been added to the section history in 2.07.02? Allow for older databases
            Dim useNewSectionHistory As Integer = sh.Columns.IndexOf("_SBranchHistoryUID")
            ' Reads the key from the second column of each section history row and maps it to
            ' Surface; the last row with a given key wins.
            For Each shRow As DataRow In sh.Rows
                Dim SHUniqueID As String = shRow(1).ToString
                Dim SectionSurface As String = AllowNull.StringValue(shRow("Surface"))
                shSurfaceCrosswalk(SHUniqueID) = SectionSurface
                ' IndexOf returns -1 when _SBranchHistoryUID is absent. In that case no use
                ' crosswalk is built and every inspection gets an empty use.
                If useNewSectionHistory >= 0 Then
                    Dim BranchHistoryUniqueID As String = AllowNull.StringValue(shRow("_SBranchHistoryUID"))
                    ' A section history row is given a use only when its _SBranchHistoryUID
                    ' matches a key in the branch history crosswalk.
                    If bhCrosswalk.ContainsKey(BranchHistoryUniqueID) Then shUseCrosswalk(SHUniqueID) = bhCrosswalk(BranchHistoryUniqueID)
                End If
            Next

            'Populate the fields with the crosswalks
            For Each i_r As DataRow In i.Rows
                ' ToString turns a DBNull history ID into an empty string, which matches a
                ' crosswalk key only if some history row has an empty key.
                Dim SectionHistoryUniqueID As String = i_r("_HistoryUniqueID").ToString
                'For Chips 2.07.02, use the branch use from the branch history
                If shUseCrosswalk.ContainsKey(SectionHistoryUniqueID) Then
                    ' When there is no match, the columns are given empty strings rather than left
                    ' as DBNull.
                    i_r("UID_Inspected Use") = shUseCrosswalk(SectionHistoryUniqueID)
                Else
                    i_r("UID_Inspected Use") = ""
                End If
                ' Example: an inspection whose _HistoryUniqueID has no section history row ends
                ' with both UID_Inspected Surface and UID_Inspected Use set to an empty string.
                If shSurfaceCrosswalk.ContainsKey(SectionHistoryUniqueID) Then
                    i_r("UID_Inspected Surface") = shSurfaceCrosswalk(SectionHistoryUniqueID)
                Else
                    i_r("UID_Inspected Surface") = ""
                End If

            Next

        End Sub

    End Class

    ''' <summary>
    ''' Conditions hang from inspections through _INSPUniqueID and also keep the section ID.
    ''' </summary>
    Friend Class Conditions
        Inherits OldToNewMapping

        Sub New()
            MyBase.New(
                oldTableName:="pavement_Conditions",
                newTableName:="Conditions",
                OldUIDFieldName:="_CUniqueID",
                NewUIDFieldName:="UID_CUniqueID",
                OldOwnerTableName:="pavement_Inspections",
                OldOwnerfieldName:="_INSPUniqueID",
                UserFriendlyName:="Conditions",
                IsExtension:=False)

            Add(New FieldMapping("Condition"))
            Add(New FieldMapping("TextValue"))
            Add(New FieldMapping("Pct Load"))
            Add(New FieldMapping("Climate/Durability"))
            Add(New FieldMapping("Other"))
            Add(New FieldMapping("Source"))
            Add(New FieldMapping("_Latest", "SYS_Latest"))
            Add(New FieldMapping("_SUniqueID", "UID_CSUniqueID"))
            Add(New FieldMapping("_INSPUniqueID", "UID_CINSPUniqueID"))
            Add(New FieldMapping("Method", "UID_CMeasureUniqueID"))

        End Sub

        ''' <summary>
        ''' Adds missing construction PCI rows to the old conditions table and then calls the base
        ''' MapData, so the added rows are mapped with the existing ones.
        ''' </summary>
        Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
            Dim oldInspectionTable As DataTable = helper.srcImportData.Tables("pavement_Inspections")
            Dim oldConditionTable As DataTable = helper.srcImportData.Tables("pavement_Conditions")

            'Get section IDs to check against the PCI Condition measure rows
            'Create crosswalk between INSPUniqueID and date (to set latest)
            'Need to use dates rather than inspection IDs because the 2.06 DBs
            'currently have dates embedded in the ID strings.
            Dim sectionInitialPCI As New Dictionary(Of String, Date)

            ' Maps each construction inspection ID to its section and date. Add throws if two
            ' construction inspections share the same _INSPUniqueID.
            Dim sectionPCIInspectionDate As New Dictionary(Of String, Tuple(Of String, Date))
            ' Only inspections with a section and a construction or distress flag are used. The
            ' non-short-circuit And and Or still read every flag.
            For Each row As DataRow In oldInspectionTable.Rows
                Dim sectionID As String = AllowNull.StringValue(row("_SUniqueID"))
                If sectionID <> "" _
                    And (AllowNull.BooleanValue(row("_ConstructionInspection")) _
                         Or AllowNull.BooleanValue(row("_DistressInspection"))) Then
                    Dim inspDate As Date = AllowNull.DateValue(row("Date"))
                    ' Keeps the latest date per section across construction and distress
                    ' inspections, despite the dictionary's name; this date later decides _Latest.
                    If sectionInitialPCI.ContainsKey(sectionID) Then
                        Dim previousDate As Date = sectionInitialPCI(sectionID)
                        If inspDate > previousDate Then
                            sectionInitialPCI.Remove(sectionID)
                            sectionInitialPCI.Add(sectionID, inspDate)
                        End If
                    Else
                        sectionInitialPCI.Add(sectionID, inspDate)
                    End If

                    ' Only construction inspections become candidates for an added PCI row;
                    ' distress inspections only move the section's latest date.
                    If AllowNull.BooleanValue(row("_ConstructionInspection")) = True Then
                        sectionPCIInspectionDate.Add(AllowNull.StringValue(row("_INSPUniqueID")), New Tuple(Of String, Date)(AllowNull.StringValue(row("_SUniqueID")), AllowNull.DateValue(row("DATE"))))
                    End If
                End If
            Next

            'Look at the existing conditions and exclude inspections
            'that already have initial construction PCIs
            For Each row As DataRow In oldConditionTable.Rows
                ' Any existing PCI condition row removes its inspection from the candidates, so a
                ' construction inspection is never given a second PCI.
                If AllowNull.StringValue(row("Method")) = "PCI" Then
                    Dim inspID As String = AllowNull.StringValue(row("_INSPUniqueID"))
                    ' Conditions that point at non-candidate inspections are ignored.
                    If sectionPCIInspectionDate.ContainsKey(inspID) Then sectionPCIInspectionDate.Remove(inspID)
                End If
            Next

            'Add missing construction condition records
            Dim totalCount As Integer = sectionPCIInspectionDate.Count
            ' The counter starts at 1 so progress reads "1/N" through "N/N".
            Dim counter As Integer = 1
            For Each inspID In sectionPCIInspectionDate.Keys
                Dim SectionDate As Tuple(Of String, Date) = sectionPCIInspectionDate(inspID)
                Dim secID As String = SectionDate.Item1
                Dim inspDate As Date = SectionDate.Item2

                Dim newRow As DataRow = oldConditionTable.NewRow
                ' Progress is optional; each report carries the message and the running count.
                If Progress IsNot Nothing Then Progress.Report(New Tuple(Of String, Integer)(String.Format("Adding missing construction PCIs ({0}/{1})", counter, totalCount), counter))
                counter += 1
                ' Each added row records a PCI of 100 with zero load, climate and other parts.
                newRow("Condition") = 100
                ' _Latest is True only when this construction date is on or after the section's
                ' latest inspection date. Example: construction on 1 Jan 2010 and a distress
                ' inspection on 1 Jun 2015 give 2010 < 2015, so _Latest is False; with no later
                ' inspection the dates are equal and _Latest is True.
                If sectionInitialPCI.ContainsKey(secID) Then
                    Dim initialPCIDate As Date = sectionInitialPCI(secID)
                    If inspDate >= initialPCIDate Then
                        newRow("_Latest") = True
                    Else
                        newRow("_Latest") = False
                    End If
                Else
                    newRow("_Latest") = True
                End If
                newRow("Method") = "PCI"
                newRow("Pct Load") = 0
                newRow("Climate/Durability") = 0
                newRow("Other") = 0
                newRow("_SUniqueID") = secID
                ' Each added condition gets a new ID from Utilities.MakeUniqueID, since the old
                ' table has none for it.
                newRow("_CUniqueID") = Utilities.MakeUniqueID()
                newRow("_INSPUniqueID") = inspID
                oldConditionTable.Rows.Add(newRow)
            Next
            ' Commits the added rows so the table holds no pending changes when the base MapData
            ' reads it.
            oldConditionTable.AcceptChanges()

            ' The base mapping runs last, after the added rows are in place.
            MyBase.MapData(helper, Progress)

        End Sub
    End Class

    Friend Class Samples
        Inherits OldToNewMapping

        Sub New()
            ' Empty table and UID names; only the friendly name "Samples" is set.
            MyBase.New(
            oldTableName:="",
            newTableName:="",
            OldUIDFieldName:="",
            NewUIDFieldName:="",
            OldOwnerTableName:="",
            OldOwnerfieldName:="",
            UserFriendlyName:="Samples",
            IsExtension:=False)

        End Sub
    End Class
    Friend Class Distresses
        Inherits OldToNewMapping

        Sub New()
            ' Empty table and UID names; only the friendly name "Distresses" is set.
            MyBase.New(
            oldTableName:="",
            newTableName:="",
            OldUIDFieldName:="",
            NewUIDFieldName:="",
            OldOwnerTableName:="",
            OldOwnerfieldName:="",
            UserFriendlyName:="Distresses",
            IsExtension:=False)

        End Sub
    End Class
    Friend Class ExtrapolatedDistresses
        Inherits OldToNewMapping

        Sub New()
            ' Empty table and UID names; only the friendly name "Extrapolated Distresses" is set.
            MyBase.New(
            oldTableName:="",
            newTableName:="",
            OldUIDFieldName:="",
            NewUIDFieldName:="",
            OldOwnerTableName:="",
            OldOwnerfieldName:="",
            UserFriendlyName:="Extrapolated Distresses",
            IsExtension:=False)

        End Sub
    End Class


    ''' <summary>
    ''' Maps work tracking rows to work history and links each row to an activity and, for major MR
    ''' work, to an inspection.
    ''' </summary>
    Friend Class WorkHistory
        Inherits OldToNewMapping

        ''' <summary>
        ''' These names are shared by the constructor and AddMissingUIDColumns, so the mapped
        ''' columns and the filled columns stay the same.
        ''' </summary>
        Const sourceTableName As String = "pavement_Work Tracking"
        Const activityUIDFieldName As String = "UID_WTActUniqueID"
        Const inspectionUIDFieldName As String = "UID_WHINSPUniqueID"
        Const sourceSUIDFieldName As String = "_SUNIQUEID"
        Const sourceMajorMRFieldName As String = "Major MR"
        Const sourceDateFieldName As String = "DATE"
        Const sourceWorkFieldName As String = "Work"
        Sub New()
            MyBase.New(
                oldTableName:=sourceTableName,
                newTableName:="Work History",
                OldUIDFieldName:="_WHUniqueID",
                NewUIDFieldName:="UID_WHUniqueID",
                OldOwnerTableName:="pavement_Section",
                OldOwnerfieldName:="_SUNIQUEID",
                UserFriendlyName:="Section Work Histories",
                IsExtension:=False)

            Add(New FieldMapping(sourceDateFieldName))
            Add(New FieldMapping("PROJECT"))
            Add(New FieldMapping("PHASE"))
            Add(New FieldMapping("_QUANTITY", "SYS_QUANTITY"))
            Add(New FieldMapping("COST"))
            Add(New FieldMapping("_THICKNESS", "SYS_THICKNESS"))
            Add(New FieldMapping("Comments"))
            Add(New FieldMapping(sourceSUIDFieldName, "UID_WTSUNIQUEID"))
            Add(New FieldMapping(sourceMajorMRFieldName))
            Add(New FieldMapping("_BackCalculated", "SYS_BackCalculated"))
            ' The activity and inspection UID columns do not exist in the old table;
            ' AddMissingUIDColumns adds them before mapping.
            Add(New FieldMapping(activityUIDFieldName))
            Add(New FieldMapping(inspectionUIDFieldName))

        End Sub

        ''' <summary>
        ''' Adds and fills the activity and inspection UID columns on the work tracking table; like
        ''' the inspection override, it cannot run twice on the same table.
        ''' </summary>
        Friend Overrides Sub AddMissingUIDColumns(helper As IAmAnImportContext)
            MyBase.AddMissingUIDColumns(helper)
            Dim w As DataTable = helper.srcImportData.Tables(sourceTableName)

            'Add Activity UID column
            'Add Inspection UID column
            With w.Columns
                .Add(activityUIDFieldName)
                .Add(inspectionUIDFieldName)
            End With


            'Populate Activity UID column
            'Create crosswalk between Work and Activity

            'Get a list of the work descriptions
            Dim uniqueWork As New HashSet(Of String)
            ' The set is only checked for being non-empty, which decides whether the destination's
            ' Activities are read at all.
            For Each w_r As DataRow In w.Rows
                Dim WorkDescription As String = AllowNull.StringValue(w_r(sourceWorkFieldName))
                'Initial Construction was considered a work activity in CHIPS 2.06.
                'In addition, the work description may be an empty string on occasion in CHIPS 2.06.
                If WorkDescription <> "Initial Construction" And WorkDescription <> "" Then
                    ' Rows whose Work is "Initial Construction" or empty do not count toward the
                    ' activity lookup.
                    If uniqueWork.Contains(WorkDescription) = False Then uniqueWork.Add(WorkDescription)
                End If
            Next

            ' Maps the upper-cased activity name to UID_ACTUniqueID. The first row with a given
            ' name wins, and the dictionary stays empty when no usable descriptions exist.
            Dim activityUID As New Dictionary(Of String, String)
            If uniqueWork.Count > 0 Then
                ' Reads every row from the Activities table of the destination database, not from
                ' the import data.
                Dim currentAct As DataSet = helper.Destination.OpenDataSet("Select * From Activities")
                For Each row As DataRow In currentAct.Tables(0).Rows
                    ' Names are upper-cased here and work descriptions are upper-cased at lookup,
                    ' so the match ignores case.
                    Dim workDesc As String = AllowNull.StringValue(row("Name")).ToUpper
                    If activityUID.ContainsKey(workDesc) = False Then
                        activityUID.Add(workDesc, AllowNull.StringValue(row("UID_ACTUniqueID")))
                    End If
                Next
            End If

            'Crosswalk work and Inspection UID
            'Create a dictionary of INSPUniqueID/SUniqueID/Date
            'There was dirty data in 2.06 and prior - e.g. duplicate construction inspections.
            'Any ambiguous work tracking history associations will likely have to
            'be resolved manually after ingest.
            Dim s As New Dictionary(Of String, String)
            ' Only construction inspections go into the lookup; the first inspection for a section
            ' and date pair wins.
            For Each i_r As DataRow In helper.srcImportData.Tables("pavement_Inspections").Rows
                If AllowNull.BooleanValue(i_r("_ConstructionInspection")) = True Then
                    ' The key is the section ID followed directly by the short date string in the
                    ' current culture. Example: section "S7" inspected on 4 Mar 2010 gives "S7" &
                    ' "3/4/2010" under a US culture. Both sides build the key the same way.
                    Dim inspKey As String = AllowNull.StringValue(i_r(sourceSUIDFieldName)) & AllowNull.DateValue(i_r(sourceDateFieldName)).ToShortDateString
                    If Not s.ContainsKey(inspKey) Then
                        s.Add(inspKey, AllowNull.StringValue(i_r("_INSPUniqueID")))
                    End If
                End If
            Next

            'Populate Work ID column
            For Each w_r As DataRow In w.Rows
                ' Activity choice runs in order: "Initial Construction" gets the fixed "NU-IN"
                ' UID, then a name match in Activities, then the major MR UID when the Major MR
                ' flag is set, and otherwise the default UID.
                Dim workDesc As String = AllowNull.StringValue(w_r(sourceWorkFieldName))
                If workDesc = "Initial Construction" Then
                    w_r(activityUIDFieldName) = "NU-IN"
                ElseIf activityUID.ContainsKey(workDesc.ToUpper) Then
                    w_r(activityUIDFieldName) = activityUID(workDesc.ToUpper)
                ElseIf AllowNull.BooleanValue(w_r(sourceMajorMRFieldName)) = True Then
                    w_r(activityUIDFieldName) = "020596070U\2L#%3?Z[M" 'MAJOR MR
                Else
                    w_r(activityUIDFieldName) = "020596070^Z4\.1:H5HD" 'Default
                End If

                'Map Major MR Inspection as the PostTreatment Inspection
                If AllowNull.BooleanValue(w_r(sourceMajorMRFieldName)) = True Then
                    ' Only rows flagged Major MR get an inspection UID, taken from a construction
                    ' inspection on the same section and date.
                    Dim inspKey As String = AllowNull.StringValue((w_r(sourceSUIDFieldName))) & AllowNull.DateValue(w_r(sourceDateFieldName)).ToShortDateString
                    ' When no construction inspection matches, the new column is left unset for
                    ' that row.
                    If s.ContainsKey(inspKey) Then
                        w_r(inspectionUIDFieldName) = s(inspKey)
                    End If
                End If

            Next


        End Sub

    End Class

End Class
