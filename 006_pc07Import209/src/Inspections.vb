Option Explicit On
Option Strict On
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Holds only inspections that the mapped source data actually references, keyed by inspection UID.
''' Each one is linked to an existing or a newly created FeatureDataRecord.
''' </summary>
Public Class Inspections
    Inherits Dictionary(Of String, Inspection)

    Private mImportContext As IAmAnImportContextProcessor
    Private mValidInspectionRows As New Dictionary(Of String, DataRow)
    Private mExistingFDRrows As New Dictionary(Of String, DataRow)
    Private mReferenceCounts As New Dictionary(Of DateTime, Integer)
    Private mPIDs As New Dictionary(Of String, String)
    Private mStemProjectName As String

    Private mInspectionsByDate As New Dictionary(Of DateTime, List(Of Inspection))
    Friend mProjectUIDs As New List(Of String)

    Private Shared TextEncoding As New UnicodeEncoding
    Private Shared SHA1 As New SHA1CryptoServiceProvider
    Private Shared hexChars As Char() = { _
        CChar("0"), CChar("1"), CChar("2"), CChar("3"), CChar("4"), CChar("5"), CChar("6"), CChar("7"), CChar("8"), CChar("9"), _
        CChar("a"), CChar("b"), CChar("c"), CChar("d"), CChar("e"), CChar("f")}

    Public Sub New(ImportContext As IAmAnImportContextProcessor, StemProjectName As String)
        'Instantiate the dictionaries that we WILL use, (do this FIRST because the following statement fires the get_InspectionsByDate)

        'Cache the constructor values
        mImportContext = ImportContext
        mStemProjectName = StemProjectName

        'Cache the relevant source inspections
        For Each SourceRow As DataRow In ImportContext.srcImportData.Tables("pavement_Inspections").Rows
            ' If two source rows share an _INSPUniqueID, the last one read wins.
            mValidInspectionRows(SourceRow("_INSPUniqueID").ToString) = SourceRow
        Next

        'Find out if any exist already in the destination DB
        For Each FDRrow As DataRow In ImportContext.Destination.OpenDataSet("SELECT * FROM FeatureDataRecords").Tables(0).Rows
            Dim INSPUid As String = AllowNull.StringValue(FDRrow("SYS_FDRInspectionUID"))
            If INSPUid <> "" Then
                ' Rows without an inspection UID are skipped. If several records name the same
                ' inspection, the last one read wins.
                mExistingFDRrows(INSPUid) = FDRrow
            End If
        Next

    End Sub

    Friend ReadOnly Property StemProjectName As String
        Get
            Return mStemProjectName
        End Get
    End Property
    Friend Sub MapData(ByVal Mapper As ImportDatabaseMappings, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        With mImportContext
            ' Add throws if the PIDs table lists the same section UID twice, or if this is called
            ' a second time on the same instance.
            GetPIDs()
            Dim MappingCount As Integer = Mapper.Count
            Dim lastIndex = 1
            For Each M As ImportDatabaseMapping In Mapper
                Dim INSPTableName As String = ""
                Dim INSPUIDFieldName As String = ""
                M.GetInspectionUsage(INSPTableName, INSPUIDFieldName)
                If INSPTableName <> "" AndAlso INSPUIDFieldName <> "" Then
                    ' Source tables are named with the database name as a prefix, e.g. "A" and
                    ' "Inspections" give "A_Inspections".
                    INSPTableName = M.databaseName & "_" & INSPTableName
                    If Progress IsNot Nothing Then Progress.Report(New Tuple(Of String, Integer)(String.Format("Mapping inspection data for {0}", INSPTableName), lastIndex))
                    ' The counter advances even when the table is missing below, so progress still
                    ' counts every mapping that uses inspections.
                    lastIndex = lastIndex + 1
                    If .srcImportData.Tables.Contains(INSPTableName) Then
                        'get the DataTable
                        Dim SourceFeatureDataTable As DataTable = .srcImportData.Tables(INSPTableName)

                        'For each row...
                        For Each SourceRow As DataRow In SourceFeatureDataTable.Rows()
                            Dim InspectionUID As String = AllowNull.StringValue(SourceRow(INSPUIDFieldName))
                            If InspectionUID <> "" Then
                                AddInspectinReference(InspectionUID)
                            End If
                        Next    'SourceRow
                    End If
                End If
            Next    'Mapper
        End With

        ' This runs only after every mapping has been scanned, so the reference counts that pick
        ' anchor dates cover all tables.
        DefinePCNonDesignProjects(mStemProjectName)
    End Sub

    Private Sub GetPIDs()
        Dim ds As DataSet = mImportContext.Destination.OpenPAVERDataset("SELECT * FROM PIDs")
        For Each row As DataRow In ds.Tables(0).Rows
            mPIDs.Add(AllowNull.StringValue(row("UID_SUniqueID")), AllowNull.StringValue(row("PID")))
        Next
    End Sub

    Private Sub AddInspectinReference(ByVal inspUID As String)
        ' References to UIDs that are not in pavement_Inspections are ignored.
        If mValidInspectionRows.ContainsKey(inspUID) Then
            If Not ContainsKey(inspUID) Then
                'Create a new separate inspection
                Dim I As New Inspection(mValidInspectionRows(inspUID), mPIDs)
                Me.Add(inspUID, I)

                'See if any existing inspection records include this inspection and use them if so
                If mExistingFDRrows.ContainsKey(inspUID) Then
                    ' Inspections that already have a record keep their FDR and project UIDs. They
                    ' are left out of the new projects.
                    With mExistingFDRrows(inspUID)
                        I.FDRuid = AllowNull.StringValue(.Item("UID_FDRUniqueID"))
                        I.ProjectUID = AllowNull.StringValue(.Item("UID_FDRProjectUniqueID"))
                    End With
                End If
            End If

            'Add a reference
            Dim InspectionDate As Date = Me.Item(inspUID).InspectionDate
            ' Every reference is counted, not every distinct inspection. An inspection cited by
            ' three rows adds 3 to its date's weight.
            If Not mReferenceCounts.ContainsKey(InspectionDate) Then mReferenceCounts.Add(InspectionDate, 0)
            mReferenceCounts(InspectionDate) += 1

            If Not mInspectionsByDate.ContainsKey(InspectionDate) Then mInspectionsByDate.Add(InspectionDate, New List(Of Inspection))
            mInspectionsByDate(InspectionDate).Add(Me.Item(inspUID))
        End If
    End Sub

    ''' <summary>
    ''' An unknown date returns a fresh empty list that is not stored, so adding to it has no
    ''' effect.
    ''' </summary>
    Private ReadOnly Property InspectionsByDate(ByVal InspectionDate As DateTime) As List(Of Inspection)
        Get
            If mInspectionsByDate.ContainsKey(InspectionDate) Then
                Return mInspectionsByDate(InspectionDate)
            Else
                Return New List(Of Inspection)
            End If
        End Get
    End Property

    Public Function FeatureDataRecordUIDFromINSPUniqueID(ByVal INSPUniqueID As String, ByRef ProjectUID As String) As String
        If IsValidInspectionReference(INSPUniqueID) Then
            'Find the corresponding section
            Dim I As Inspection = Me.Item(INSPUniqueID)

            'Look for an existing FeatureDataRecord
            If I.FDRuid <> "" Then
                'We found it from the cache in memory
                ProjectUID = I.ProjectUID
                Return I.FDRuid
            Else
                ' Quotes are doubled for the SQL literal, e.g. O'Neil becomes O''Neil. Records
                ' written by AddFeatureDatarecords are found here, because that method does not
                ' cache FDRuid.
                Dim ds As DataSet = mImportContext.Destination.OpenDataSet("SELECT * FROM FeatureDataRecords WHERE SYS_FDRInspectionUID = '" & INSPUniqueID.Replace("'", "''") & "'")
                If ds.Tables(0).Rows.Count > 0 Then
                    'We found a match on the database. Cache the flightUID and the ProjectUID
                    I.FDRuid = AllowNull.StringValue(ds.Tables(0).Rows(0)("UID_FDRUniqueID"))
                    ProjectUID = AllowNull.StringValue(ds.Tables(0).Rows(0)("UID_FDRProjectUniqueID"))

                    'Just to be safe, we update the Inspection object with the ProjectUID we find (even though it's not needed)
                    If I.ProjectUID <> ProjectUID Then
                        I.ProjectUID = ProjectUID
                    End If

                Else
                    'We have to do the job ourselves.

                    'Retrieve the projectUId that is ALREADY stored in the Inspection object
                    ProjectUID = I.ProjectUID

                    'Retrieve the needed ID fields
                    Dim SUniqueID As String = I.SUniqueID

                    'Create the needed FDRrow and insert it into the FeatureDataRecords table
                    I.FDRuid = mImportContext.Destination.FDR_Create(I.ProjectUID, I.SUniqueID, I.PID, I.INSPUniqueID)
                End If

                Return I.FDRuid
            End If
        Else
            ' Unknown inspections return an empty UID and leave ProjectUID unchanged.
            Return ""
        End If
    End Function

    Public ReadOnly Property IsValidInspectionReference(ByVal inspUID As String) As Boolean
        Get
            Return ContainsKey(inspUID)
        End Get
    End Property


    Friend Sub DefinePCNonDesignProjects(ByVal StemProjectName As String)
        '-------------------------------------------------------------------------------
        '               Copy the ".ReferenceCounts" Dictionary to a list
        '-------------------------------------------------------------------------------
        Dim L As New List(Of KeyValuePair(Of DateTime, Integer))

        For Each kvp As KeyValuePair(Of DateTime, Integer) In mReferenceCounts
            L.Add(kvp)
        Next


        '-------------------------------------------------------------------------------
        '           Form a list of anchor dates based on the most common inspection dates
        '-------------------------------------------------------------------------------
        Dim VisitDateList As New List(Of VisitDates)

        ' This is a greedy grouping. Each pass takes the most-referenced remaining date as an
        ' anchor and removes every date within seven months of it, so the loop always ends. For
        ' example, with counts Jan 2020:5, Jun 2020:2 and Mar 2021:3, the first anchor is Jan
        ' 2020, which absorbs Jun 2020. The second anchor is Mar 2021.
        Do While L.Count > 0
            'Find the inspection date with the most citations that we have not covered 
            '   with any other AnchorDate so far and remove it from the list
            Dim NextAnchorDate As DateTime = FindAndRemoveMaxCount(L)

            'develop a list of the other dates subsumed into that day, removing those from the "ReferenceCounts" list
            Dim V As New VisitDates(NextAnchorDate)
            Call V.SubsumeDates(L)

            'Add this item to the list of "visit dates"
            VisitDateList.Add(V)
        Loop


        '-------------------------------------------------------------------------------
        '           Develop a list of non-design projects that we will add
        '-------------------------------------------------------------------------------

        'Copy the "InspectionsByDate" dictionary into a new one for non-design projects using a 
        '   key that includes the first date and the last date
        Dim InspectionsByDate As New Dictionary(Of DateTime, List(Of Inspection))
        For Each item As Inspection In Values
            ' Only inspections without a FeatureDataRecord are placed into new projects.
            If item.FDRuid = "" Then
                If Not InspectionsByDate.ContainsKey(item.InspectionDate) Then InspectionsByDate.Add(item.InspectionDate, New List(Of Inspection))
                InspectionsByDate(item.InspectionDate).Add(item)
            End If
        Next

        'For each of the rows in the VisitDateList, add a PCproject to the destination database
        Dim NetworkUIDFromSUniqueID As New Dictionary(Of String, String)
        Dim ds As DataSet = mImportContext.Destination.OpenPAVERDataset("SELECT * FROM Branch")
        Dim NetworkUIDFromBranchUID As New Dictionary(Of String, String)
        For Each row As DataRow In ds.Tables(0).Rows
            Dim BUniqueID As String = row("UID_BUniqueID").ToString
            NetworkUIDFromBranchUID(BUniqueID) = row("UID_BNUniqueID").ToString
        Next

        Dim ds1 As DataSet = mImportContext.Destination.OpenPAVERDataset("SELECT * FROM [Section]")
        For Each row As DataRow In ds1.Tables(0).Rows
            Dim SUniqueID As String = row("UID_SUniqueID").ToString
            Dim BUniqueID As String = row("UID_SBUniqueID").ToString
            ' This throws KeyNotFoundException if a section's branch is not in the Branch table.
            Dim NetworkUniqueID As String = NetworkUIDFromBranchUID(BUniqueID)
            NetworkUIDFromSUniqueID(SUniqueID) = NetworkUniqueID
        Next

        For Each item As VisitDates In VisitDateList
            'Only add this item if we are actually going to use it
            Dim WeNeedToAddThis As Boolean = False
            For Each D As DateTime In item.DatesIncluded
                ' A visit period is used only if at least one of its dates still has unlinked
                ' inspections.
                If InspectionsByDate.ContainsKey(D) Then
                    WeNeedToAddThis = True
                    Exit For
                End If
            Next
            If WeNeedToAddThis Then
                Dim ProjectUID As String = MakeProjectUID(item, NetworkUIDFromSUniqueID, InspectionsByDate)
                Dim ProjectName As String = StemProjectName
                'Create a project for each visit date represented in VisitDateList and put it in the DB
                Call AddNonDesignProject(ProjectUID, ProjectName, item.AnchorDate)

                'cache the projectUID
                mProjectUIDs.Add(ProjectUID)

                'cycle through the DatesIncluded and add the FDR records to the DB with the current ProjectUID
                For Each date1 As DateTime In item.DatesIncluded
                    'Add the FDRs for this date
                    If InspectionsByDate.ContainsKey(date1) Then
                        Call AddFeatureDatarecords(ProjectUID, InspectionsByDate(date1))
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub AddFeatureDatarecords(ByVal ProjectUID As String, ByVal L As List(Of Inspection))
        'Get the destination table
        Dim ds As DataSet = mImportContext.Destination.OpenDataSet("SELECT * FROM FeatureDataRecords WHERE UID_FDRUniqueID = ''")
        Dim FDRtable As DataTable = ds.Tables(0)
        For Each I As Inspection In L
            ' The project UID is cached on each inspection so later lookups can report it.
            I.ProjectUID = ProjectUID
            mImportContext.Destination.AddFeatureDataRecord(FDRtable, ProjectUID, I.SUniqueID, I.PID, I.INSPUniqueID)
        Next
        mImportContext.Destination.UpdateDestinationData(ds, "FeatureDataRecords", "")
    End Sub

    Private Function MakeProjectUID(ByVal item As VisitDates, ByVal NetworkUIDFromSUniqueID As Dictionary(Of String, String), ByVal InspectionsByDate As Dictionary(Of DateTime, List(Of Inspection))) As String
        '-------------------------------------------------------------------------------
        '           determine the appropriate ProjectUID
        '-------------------------------------------------------------------------------
        Dim uid As String = Utilities.MakeUniqueID

        'form the2-part string
        Dim L As List(Of DateTime) = item.DatesIncluded
        ' This sorts the visit's own DatesIncluded list in place, so the caller later walks the
        ' dates in order.
        L.Sort()

        Dim S1 As String = ""
        Dim BranchUIDs As New HashSet(Of String)
        For Each d As DateTime In L
            ' The date text follows the current culture's short date format, so the same dates can
            ' hash differently under another culture.
            S1 += d.ToShortDateString

            'Return a list of branchUIDs for the Inspections on that date
            If InspectionsByDate.ContainsKey(d) Then
                For Each I As Inspection In InspectionsByDate(d)
                    ' Inspections without a section, or whose section is not found, add nothing to
                    ' the hash.
                    If I.SUniqueID <> "" AndAlso NetworkUIDFromSUniqueID.ContainsKey(I.SUniqueID) Then
                        Dim BNuid As String = NetworkUIDFromSUniqueID(I.SUniqueID)
                        If Not BranchUIDs.Contains(BNuid) Then BranchUIDs.Add(BNuid)
                    End If
                Next
            End If
        Next
        Dim SortedBranchUIDs As List(Of String) = BranchUIDs.ToList
        SortedBranchUIDs.Sort()
        Dim S2 As String = ""
        For Each s As String In SortedBranchUIDs
            S2 += s
        Next

        'The project UID is limited to 32 characters.
        'Compute the SHA1 to form a unique ID for this project
        Return Left(MakeSHA1uid(S2 + S1), 32)

    End Function

    Friend Shared Function MakeSHA1uid(ByVal Input As String) As String
        Dim byteSourceText As Byte() = TextEncoding.GetBytes(Input)
        Dim byteHash As Byte() = SHA1.ComputeHash(byteSourceText)
        Dim S As String = ""
        For Each b As Byte In byteHash
            ' Each byte becomes two hex digits, high nibble first. For example, 171 gives 10 and
            ' 11, which is "ab". SHA-1's 20 bytes give 40 digits, and only the first 32 are kept.
            S += hexChars(b >> 4) & hexChars(b Mod 16)
        Next
        Return Left(S, 32)
    End Function

    Private Sub AddNonDesignProject(ByVal ProjectUID As String, ByVal ProjectName As String, _
                                    ByVal DefaultDate As DateTime)
        '-------------------------------------------------------------------------------
        '           Add the project to the DB
        '-------------------------------------------------------------------------------
        Dim ProjectList As List(Of Inspection) = InspectionsByDate(DefaultDate)

        Dim ds As DataSet = mImportContext.Destination.OpenDataSet("SELECT * FROM PCProjects WHERE UID_ProjectUniqueID = ''")

        Dim newRow As DataRow = ds.Tables(0).NewRow
        Utilities.PreventNulls(newRow)
        newRow("UID_ProjectUniqueID") = ProjectUID
        newRow("ProjectName") = ProjectName
        newRow("SYS_ShowInDesign") = False
        newRow("SYS_ShowInEvaluation") = True
        newRow("DefaultDate") = DefaultDate

        newRow("UID_DefaultPavementUse") = ""
        newRow("PreventChanges") = True

        ds.Tables(0).Rows.Add(newRow)
        'Insert a project into the DB for the current item
        mImportContext.Destination.UpdateDestinationData(ds, "PCProjects", "")
    End Sub


    Private Function FindAndRemoveMaxCount(ByVal DatesToConsider As List(Of KeyValuePair(Of DateTime, Integer))) As DateTime
        '-------------------------------------------------------------------------------
        '           Find the inspection date with the most citations that we have not 
        '           already covered with a previous project (this or a previous loop) and remove the item
        '-------------------------------------------------------------------------------
        Dim MaxCount As Integer = -1
        ' The list is never empty when this is called, so BestItem is always replaced.
        Dim BestItem As New KeyValuePair(Of DateTime, Integer)
        For Each datecount As KeyValuePair(Of DateTime, Integer) In DatesToConsider
            ' The strict comparison keeps the first date found among equal counts.
            If datecount.Value > MaxCount Then
                BestItem = datecount
                MaxCount = datecount.Value
            End If
        Next
        Dim NextAnchorDate As DateTime = BestItem.Key
        'We handle this date with this iteration, so we don't need to handle it again 
        '   in any subsequent iteration
        DatesToConsider.Remove(BestItem)
        Return NextAnchorDate
    End Function


    ''' <summary>
    ''' A visit period covers an anchor date plus every remaining date within MonthInterval months
    ''' on either side, bounds included.
    ''' </summary>
    Private Class VisitDates
        Public Const MonthInterval As Integer = 7

        Public AnchorDate As DateTime
        Public MinDate As DateTime
        Public MaxDate As DateTime
        Public DatesIncluded As New List(Of DateTime)

        Public Sub New(ByVal AnchorDate As DateTime)
            Me.AnchorDate = AnchorDate
            DatesIncluded.Add(AnchorDate)
            ' DateAdd clamps to the month's last day. An anchor of 31 Jul 2020 gives 31 Dec 2019
            ' to 28 Feb 2021.
            MinDate = DateAdd(DateInterval.Month, -MonthInterval, AnchorDate)
            MaxDate = DateAdd(DateInterval.Month, MonthInterval, AnchorDate)
        End Sub

        Public Sub SubsumeDates(ByVal DatesToConsider As List(Of KeyValuePair(Of DateTime, Integer)))
            '-------------------------------------------------------------------------------
            '           subsume the dates included in VisitDates based on the AnchorDate
            '-------------------------------------------------------------------------------
            Dim ItemsToRemove As New List(Of KeyValuePair(Of DateTime, Integer))
            For Each datecount As KeyValuePair(Of DateTime, Integer) In DatesToConsider
                ' The window is measured from the anchor only, so absorbed dates do not widen it.
                If datecount.Key >= MinDate AndAlso datecount.Key <= MaxDate Then
                    DatesIncluded.Add(datecount.Key)
                    ItemsToRemove.Add(datecount)
                End If
            Next

            ' Matches are removed after the loop because a list cannot be changed while For Each
            ' walks it. Removed dates cannot join a later visit.
            For Each item As KeyValuePair(Of DateTime, Integer) In ItemsToRemove
                'Remove each of the items in the ItemsToRemove list
                DatesToConsider.Remove(item)
            Next
        End Sub

    End Class

End Class
