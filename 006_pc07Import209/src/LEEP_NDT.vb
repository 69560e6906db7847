Option Explicit On
Friend Class LEEP_NDT
    Inherits OldToNewMapping

    ''' <summary>
    ''' This is the source field holding the station's display name. It is converted to a number in
    ''' GetIntegerStationNumber.
    ''' </summary>
    Private Const stationNameFieldName As String = "StationName" ' 3.5 Station identifier.

    'for mapping a parent-child relationship:
    'If specified in the old ID field is blank, the old table is assumed to be a "parent" table with respect to
    'other tables that have blank values for their old ID fields (e.g. layer tables).

    'When working with a parent-child relationship, this class is assumed to be the "child table". This class
    'is the one that has the matching entry in the XML "Keylink table" file. If this class (the "child") has
    'fields that link to its parent, then the OldChildIDField and NewChildIDField params must contain those field
    'names (see below).
    '
    'Param explanations
    '-------------------
    'srcTblName         Name of the input table that this class will map to NewTableName
    '                     Example: "evaluation_BelbevioDefBasins"
    'dstTblName         Name of the PC60 table is destined for output.
    '                     Example: "LEEP_NDT"
    'OldIDField         Name of the field in the old table that uniquely identifies each record
    '                     Example: "_IUniqueID"
    'NewIDField         Name of the destination field that will contain OldIDField's value. This
    '                    field uniquely identifies each record of the destination table NewTableName
    '                    For tables that represent an Action or an Input item and has Result or Measurement child tables
    '                    ,NewIDField MUST be "DataLink"
    '                     Example: "UID_LEEPNDT"

    'ParentOldIDField   Name of the field in this class' corresponding old table that contains each record's parent's unique ID (PC 3.5).
    'ParentNewIDField   Name of the field in this class' corresonding new table (in the destination database) that contains the value of
    '                       ParentOldIDField. This should contain the parent's unique ID 
    '                    Example (484): "UID_LEEPNDTLayerset"
    'Leave both ParentOldIDField and ParentNewIDField fields as blank if this class is a parent.
    '

    '*******************************************************
    ' Consructor
    '*******************************************************
    Public Sub New()
        MyBase.New("evaluation_BelbevioDefLayerExtensions",
                   "LEEP_NDT",
                   "_AUniqueID",
                   "UID_LEEPNDT",
                   "",
                   "",
                   "Layered Elastic Layer Properties",
                   False)

        ' _StructUniqueID is also checked against destination Evaluation_LayerSet UIDs in
        ' MapDropAndStationData. Rows that do not match are deleted before the mapping.
        Me.Add(New FieldMapping("_StructUniqueID", _
                       "UID_LEEPNDTLayerset", _
                       FieldMapping.UnitConversions.None))
        ' UID_NDTDrop, DropNumber's companions dblStation, TotalIterations and CalculatedRepBasin
        ' are columns added by MapData. They must exist before MyBase.MapData runs.
        Me.Add(New FieldMapping("UID_NDTDrop", FieldMapping.UnitConversions.None))

        Me.Add(New FieldMapping("SortIndex", "SortIndex", FieldMapping.UnitConversions.None))

        Me.Add(New FieldMapping("_BUniqueID", "", FieldMapping.UnitConversions.None))
        ' The numeric station value, not the source name, is what lands in StationName.
        Me.Add(New FieldMapping("dblStation", stationNameFieldName, FieldMapping.UnitConversions.None))

        Me.Add(New FieldMapping("DropNumber", FieldMapping.UnitConversions.None))
        ' PercentError has already been divided by 100 at this point, e.g. 12.5 becomes 0.125.
        Me.Add(New FieldMapping("PercentError", "BasinError", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("CalculatedRepBasin", "RepBasin", FieldMapping.UnitConversions.None))
        ' The same computed flag fills both RepBasin and ActiveBasin.
        Me.Add(New FieldMapping("CalculatedRepBasin", "ActiveBasin", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "DepthOfBedrock", FieldMapping.UnitConversions.None))

        Me.Add(New FieldMapping("", "BasinError", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "ModulusError", FieldMapping.UnitConversions.None))


        Me.Add(New FieldMapping("TotalIterations", "TotalIterations", FieldMapping.UnitConversions.None))

        Me.Add(New FieldMapping("", "HitLimit", FieldMapping.UnitConversions.None))
    End Sub

    ''' <summary>
    ''' For each layer extension record, use the display name to lookup next available station number to use for each Structure: Area: Drop: Layer
    ''' </summary>
    ''' <param name="helper">Prodvides the source and destination databases and their respective data in the import process.</param>
    ''' <remarks>Note that multiple drops and associated layer extensions are linked by the same store number.
    ''' So if the linking store station numbers are missing, a call to LookupStationNumberWithMatchingName should suffice to populate the missing station number. </remarks>
    Private Sub GetIntegerStationNumber(ByVal helper As IAmAnImportContext)
        Dim srcTbl As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        ' The column is Double typed. Adding it a second time throws, so this must run only once
        ' per source data set.
        srcTbl.Columns.Add("dblStation", GetType(Double))
        For Each row As DataRow In srcTbl.Rows
            Dim strStationName As String = AllowNull.StringValue(row.Item(stationNameFieldName))
            Dim stationNumber As Double = NDTStation209.StationNameToDouble(strStationName)
            ' Double.MinValue marks a name that could not be parsed. Only then is a station number
            ' looked up by matching name.
            If stationNumber = Double.MinValue Then
                'Get the next available station number in this project that has a matching station name.
                stationNumber = NDTStation209.LookupStationNumberWithMatchingName(helper, strStationName)
            End If
            row.Item("dblStation") = stationNumber
        Next row

    End Sub
    ''' <summary>
    ''' Replace Drop and Structure:Area:Drop:Layer references with corresponding UIDs.
    ''' </summary>
    ''' <param name="helper"></param>
    ''' <remarks></remarks>
    Private Sub MapDropAndStationData(ByVal helper As IAmAnImportContext)
        Dim srcTbl As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        With srcTbl.Columns
            .Add("UID_NDTDrop")
            .Add("TotalIterations", GetType(Int64))
            .Add("CalculatedRepBasin", GetType(Boolean))
        End With

        Dim tblStructures As DataTable = helper.srcImportData.Tables("evaluation_Structures")
        Dim strucBasins As New Dictionary(Of String, String)
        For Each row As DataRow In tblStructures.Rows
            ' A row that throws here is skipped. DBNull.ToString gives "", and indexer assignment
            ' overwrites, so the last ReportBasinKey read for a structure wins.
            Try
                'in PC209, once a basin is designated as a report default basin, this info is stored in the evaluation_structures table
                '_StructureUniqueID,ReportBasin
                'In PC209, multiple records (from evaluation_structures tables) can have the same UID_Structure but with a different UID_Basin
                strucBasins(row.Item("_StructUniqueID").ToString) = row.Item("ReportBasinKey").ToString
            Catch ex As Exception

            End Try
        Next row

        Dim StationIds As DataSet = Nothing
        Dim DropIds As DataSet = Nothing
        Dim LayerIds As DataSet = Nothing
        ' A row is kept only when its structure, station and drop UIDs are all found in these
        ' destination sets.
        Dim haveNewStationIDs As HashSet(Of String) = ExistingDestinationItems(helper, "NDTStation", "UID_StationID", StationIds)
        Dim haveNewDropIDs As HashSet(Of String) = ExistingDestinationItems(helper, "NDTDrop", "UID_DropID", DropIds)
        'The association between layers in different kinds of station-drop-layer records (PLT, NDT...)
        Dim haveNewLayerIDs As HashSet(Of String) = ExistingDestinationItems(helper, "Evaluation_LayerSet", "UID_LayerSet", LayerIds)
        Dim dropManager As New Dropsmanager(helper)


        Dim rowsToDelete As New List(Of DataRow)
        For Each row As DataRow In srcTbl.Rows
            With row
                Dim strUIDStruct As String = AllowNull.StringValue(.Item("_StructUniqueID"))
                Dim strUIDBasin As String = AllowNull.StringValue(.Item("_BUniqueID"))

                Dim dropNumber As Integer = AllowNull.IntegerValue(.Item("DropNumber"))

                Dim strUIDStation As String = ""
                Dim strUIDDrop As String = ""

                dropManager.GetUIDs(strUIDStruct, strUIDBasin, dropNumber, strUIDStation, strUIDDrop)
                ' Rows are deleted for three reasons: no destination layerset, no drop mapping
                ' (both UIDs ""), or a station or drop missing from the destination.
                If Not haveNewLayerIDs.Contains(strUIDStruct) Then
                    'this record is not linked in PC60 to a project
                    rowsToDelete.Add(row)
                Else
                    If strUIDStation = "" Or strUIDDrop = "" Then
                        rowsToDelete.Add(row)
                    ElseIf Not haveNewStationIDs.Contains(strUIDStation) Or Not haveNewDropIDs.Contains(strUIDDrop) Then
                        rowsToDelete.Add(row)
                    Else
                        .Item("UID_NDTDrop") = strUIDDrop
                    End If

                End If

                'validate the report basin value
                Dim boolRepBasin As Boolean = False
                If strucBasins.ContainsKey(strUIDStruct) Then
                    ' A structure absent from strucBasins gives False.
                    boolRepBasin = strucBasins(strUIDStruct) = strUIDBasin
                End If
                .Item("CalculatedRepBasin") = boolRepBasin
                'for PC3.5 if a drop is rolled back, there are more than 1 iteration
                .Item("TotalIterations") = 1L

                ' Only positive values are scaled. Zero, negative and null values are left
                ' unchanged.
                If AllowNull.DoubleValue(.Item("PercentError")) > 0 Then .Item("PercentError") = CDbl(AllowNull.DoubleValue(.Item("PercentError")) / 100)
            End With

        Next row
        ' Deletion is deferred because changing rows while enumerating them throws an
        ' InvalidOperationException.
        For Each row As DataRow In rowsToDelete
            row.Delete()
        Next row

        ' AcceptChanges physically removes the rows marked Deleted. It also commits pending
        ' changes in every table of the source data set.
        helper.srcImportData.AcceptChanges()

    End Sub

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of System.Tuple(Of String, Integer)) = Nothing)
        ' Station numbers are filled before the drop linking. Both steps add columns, so MapData
        ' must run only once.
        GetIntegerStationNumber(helper)
        MapDropAndStationData(helper)
        MyBase.MapData(helper, Progress)
    End Sub

    ''' <summary>
    ''' Class to manage drop data associated with Structure-Basin pair.
    ''' </summary>
    ''' <remarks>Used for passing to/from methods that operate on ID lists.</remarks>
    Private Class Dropsmanager
        ''' <summary>
        ''' Maps a structure/basin/drop-number key to its station and drop UIDs, built from
        ''' basin_NDTDrop and evaluation_BasinAssignment.
        ''' </summary>
        Dim mhelper As IAmAnImportContext
        Dim mMapping As New Dictionary(Of String, String)


        Sub New(ByVal helper As IAmAnImportContext)
            Me.mhelper = helper
            Dim tblAssociationsNDTDropYear As DataTable = mhelper.srcImportData.Tables("basin_NDTDrop")
            Dim tblStations As New Dictionary(Of String, List(Of DataRow))

            ' Groups basin_NDTDrop rows by StationID so that each basin assignment can reach all
            ' drops at its station.
            For Each row As DataRow In tblAssociationsNDTDropYear.Rows
                Dim strStationUID As String = AllowNull.StringValue(row.Item("StationID"))
                If tblStations.ContainsKey(strStationUID) = False Then
                    tblStations.Add(strStationUID, New List(Of DataRow))
                End If
                tblStations(strStationUID).Add(row)
            Next row
            ' Store data on drop info from two tables (using key pattern below).
            ' key: strUIDStruct + "||" + strUIDBasin + "||" + DropNumber -> value: StationUID + "||" + DropUID
            Dim tblAssociationsBasinAssignment As DataTable = mhelper.srcImportData.Tables("evaluation_BasinAssignment")
            'associate basin with Structure in baseline measures using evaluation_BasinAssignment
            For Each row As DataRow In tblAssociationsBasinAssignment.Rows
                Dim strUIDStruct As String = AllowNull.StringValue(row.Item("_StructUniqueID"))
                Dim strUIDBasin As String = AllowNull.StringValue(row.Item("_BUniqueID"))
                Dim strStationUID As String = AllowNull.StringValue(row.Item("_StationUniqueID"))
                If tblStations.ContainsKey(strStationUID) Then
                    For Each drpRow As DataRow In tblStations(strStationUID)
                        Dim DropNumber As Integer = AllowNull.IntegerValue(drpRow.Item("DropNumber"))
                        Dim strUIDDrop As String = AllowNull.StringValue(drpRow.Item("DropID"))
                        ' Indexer assignment overwrites, so a later assignment with the same
                        ' structure, basin and drop number wins. Example: key "S1||B1||2" maps to
                        ' value "ST1||D7".
                        mMapping.Item(MakeKey(strUIDStruct, strUIDBasin, DropNumber)) = MakeValue(strStationUID, strUIDDrop)
                    Next
                End If
            Next row
        End Sub

        Private Function MakeKey(ByVal _StructUniqueID As String, ByVal _BUniqueID As String, ByVal DropNumber As Integer) As String
            Return _StructUniqueID & "||" & _BUniqueID & "||" & DropNumber.ToString()
        End Function

        Private Function MakeValue(ByVal StationUID As String, ByVal DropUID As String) As String
            Return StationUID & "||" & DropUID
        End Function
        Private Sub BreakValue(ByVal Value As String, ByRef StationUID As String, ByRef DropUID As String)
            ' Value is always built by MakeValue, so the first part is the station UID and the
            ' second is the drop UID.
            Dim aryParts() As String = Split(Value, "||")
            StationUID = aryParts(0)
            DropUID = aryParts(1)

        End Sub
        Friend Sub GetUIDs(ByVal _StructUniqueID As String, ByVal _BUniqueID As String, ByVal DropNumber As Integer, ByRef StationUID As String, ByRef DropUID As String)
            Dim Key As String = MakeKey(_StructUniqueID, _BUniqueID, DropNumber)
            ' When no key matches, both outputs are "". The caller treats that as a row to delete.
            If mMapping.ContainsKey(Key) Then
                BreakValue(mMapping.Item(Key), StationUID, DropUID)
            Else
                StationUID = ""
                DropUID = ""
            End If
        End Sub
    End Class
End Class
