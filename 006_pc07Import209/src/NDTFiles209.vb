' Maps source NDT file rows into Evaluation records, first deriving fields the source rows lack.
' MapData derives each file's load plate radius through the chain file, first station, load plate
' set, radius. It then sets each file's project, test date and type, deletes files it cannot
' place, and tags the evaluation type before the base mapping runs. The project comes from the
' basin_NDTTest2IUniqueID link table when a match exists. Otherwise it is looked up by a date
' parsed from the file's Data header.
Imports System.Collections.Generic

Friend Class NDTFiles209
    Inherits NDT209BaseClass

    Public Sub New()
        ' Files have no owner table and orphan removal is off.
        MyBase.New("basin_NDTFiles", "Evaluation", "FileId", "UID_Evaluation", "", "", "NDT Files", False)
        Me.Add(New FieldMapping("UID_EvaluationProject"))
        Me.Add(New FieldMapping("TestDate"))
        Me.Add(New FieldMapping("SYS_TestType"))
        Me.Add(New FieldMapping("Data"))
        Me.Add(New FieldMapping("FileName"))
        ' The LoadPlateRadius column is created by MapLoadPlateRadius and converted here with
        ' InchesToMillimeters.
        Me.Add(New FieldMapping("LoadPlateRadius", FieldMapping.UnitConversions.InchesToMillimeters))
    End Sub


    ''' <summary>
    ''' Builds two lookups and joins them. The first keeps the first radius seen per load plate set;
    ''' the second keeps the first station's set per file. For example, if file F's first station
    ''' uses set S, and S's first plate row has radius 5.9, then F gets 5.9.
    ''' </summary>
    Friend Sub MapLoadPlateRadius(ByVal helper As IAmAnImportContext)
        Dim tblOldLP As DataTable = helper.srcImportData.Tables("basin_NDTLoadPlate")
        Dim dctRadiusByLPSet As New Dictionary(Of String, Double)
        For Each row As DataRow In tblOldLP.Rows
            Dim LoadPlateSetId As String = AllowNull.StringValue(row("LoadPlateSetId"))
            If Not (dctRadiusByLPSet.ContainsKey(LoadPlateSetId)) Then
                Dim radius As Double = AllowNull.DoubleValue(row("Radius"))
                dctRadiusByLPSet(LoadPlateSetId) = radius
            End If
        Next

        Dim tblStations As DataTable = helper.srcImportData.Tables("basin_NDTStation")
        Dim dctLoadPlateSetByFileId As New Dictionary(Of String, String)
        For Each row As DataRow In tblStations.Rows
            Dim fileid As String = AllowNull.StringValue(row("FileId"))
            ' Only a file's first station row decides its load plate set; later stations of the
            ' same file are not checked.
            If Not (dctLoadPlateSetByFileId.ContainsKey(fileid)) Then
                Dim LoadPlateSetId As String = AllowNull.StringValue(row("LoadPlateSetId"))
                dctLoadPlateSetByFileId(fileid) = LoadPlateSetId
            End If
        Next

        Dim tblFiles As DataTable = helper.srcImportData.Tables("basin_NDTFiles")
        ' The column is typed Double so the unit conversion receives a number rather than text.
        tblFiles.Columns.Add("LoadPlateRadius", System.Type.GetType("System.Double"))
        For Each row As DataRow In tblFiles.Rows
            Dim fileid As String = AllowNull.StringValue(row("FileId"))
            If dctLoadPlateSetByFileId.ContainsKey(fileid) Then
                Dim LoadPlateSetId As String = dctLoadPlateSetByFileId(fileid)
                If dctRadiusByLPSet.ContainsKey(LoadPlateSetId) Then
                    Dim radius As Double = dctRadiusByLPSet(LoadPlateSetId)
                    row("LoadPlateRadius") = radius
                Else
                    ' A set with no row in basin_NDTLoadPlate gives radius 0, and unlike a missing
                    ' station, nothing is logged.
                    row("LoadPlateRadius") = 0 'should never happen
                End If
            Else
                ' A file with no station row is logged and still kept, with radius 0.
                helper.logerror("No matching load plate set UID for file " & fileid, New KeyNotFoundException)
                row("LoadPlateRadius") = 0 'should never happen
            End If
        Next
    End Sub


    ''' <summary>
    ''' Adds the project, test date and type columns and fills them per file. Any row whose file ID
    ''' or resolved project is empty is removed instead.
    ''' </summary>
    Friend Sub OwnerAndTypeFields(ByVal helper As IAmAnImportContext)
        Dim tbl As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        tbl.Columns.Add("UID_EvaluationProject")
        tbl.Columns.Add("TestDate", GetType(Date))
        tbl.Columns.Add("SYS_TestType")
        Dim rowsToDelete As New List(Of DataRow)
        Dim dctProjectUIDsByFileUIDs As IDictionary(Of String, String) = ProjectUIDFromFileUID(helper, tbl)
        For Each row As DataRow In tbl.Rows
            Dim fileuid As String = AllowNull.StringValue(row(Me.OldUIDFieldName))
            Dim thisDate As Date
            Dim projectUID As String = GetProjectUIDForFileUID(helper, dctProjectUIDsByFileUIDs, fileuid, row, thisDate)
            If fileuid <> "" And projectUID <> "" Then
                row("UID_EvaluationProject") = projectUID
                ' thisDate is Date.MinValue when the header gives no usable date, and that value
                ' is stored as the test date.
                row("TestDate") = thisDate
                row("SYS_TestType") = "FWD"
            Else
                rowsToDelete.Add(row)
            End If
        Next
        ' Deletion waits until the loop ends, because deleting rows while enumerating tbl.Rows can
        ' change the collection being walked.
        For Each row As DataRow In rowsToDelete
            row.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Builds a map from FileId to project UID out of the link table. Rows whose IUniqueId is empty
    ''' or gives no project from helper.ProjectUID are skipped. For a FileId listed twice, the last
    ''' resolvable row wins.
    ''' </summary>
    Private Function ProjectUIDFromFileUID(ByVal helper As IAmAnImportContext, ByVal tblFiles As DataTable) As IDictionary(Of String, String)
        Dim dctProjectUIDsByFileUIDs As New Dictionary(Of String, String)
        Dim oldTable As DataTable = helper.srcImportData.Tables("basin_NDTTest2IUniqueID")
        For Each row As DataRow In oldTable.Rows
            Dim IUniqueIDValue As String = AllowNull.StringValue(row("IUniqueId"))
            Dim ProjectUID As String = ""
            If IUniqueIDValue <> "" Then
                ProjectUID = helper.ProjectUID(IUniqueIDValue)
                If ProjectUID <> "" Then
                    dctProjectUIDsByFileUIDs(AllowNull.StringValue(row("FileId"))) = ProjectUID
                End If
            End If
        Next
        Return dctProjectUIDsByFileUIDs
    End Function

    ''' <summary>
    ''' Returns the link-table project when one exists, otherwise a project chosen by date. In every
    ''' case it sets thisDate by reference, to Date.MinValue when no date can be read.
    ''' </summary>
    Private Function GetProjectUIDForFileUID(ByVal helper As IAmAnImportContext, ByVal ProjectUIDsFromFileUIDs As IDictionary(Of String, String), ByVal FileUID As String, ByVal FileRow As DataRow, ByRef thisDate As Date) As String
        Dim ProjectUID As String = ""
        With ProjectUIDsFromFileUIDs
            If .ContainsKey(FileUID) Then
                ProjectUID = .Item(FileUID)
            End If
        End With
        Dim fileHeader As String = Left(AllowNull.StringValue(FileRow("Data")), 100)
        ' Only headers starting with "R80" carry a date. Characters 12 to 19 (Mid is 1-based) are
        ' read as four year digits, two month digits and two day digits.
        If Left(fileHeader, 3) = "R80" Then
            Dim strDate As String = Mid(fileHeader, 12, 8)
            Dim yr As String = Left(strDate, 4)
            Dim mo As String = Mid(strDate, 5, 2)
            Dim dy As String = Mid(strDate, 7, 2)
            ' A non-numeric or out-of-range part makes CInt or the Date constructor throw. The
            ' catch then resets the date to MinValue and skips the date-based project lookup.
            Try
                thisDate = New Date(CInt(yr), CInt(mo), CInt(dy))
                If ProjectUID = "" Then	'project not set by inspection table (no match), try to set from Date.
                    ProjectUID = helper.ProjectUIDByDate(thisDate)
                End If
            Catch ex As Exception
                thisDate = Date.MinValue
            End Try
        Else
            thisDate = Date.MinValue
        End If
        Return ProjectUID
    End Function

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As System.IProgress(Of System.Tuple(Of String, Integer)) = Nothing)
        ' The radius runs first so it reads file rows before OwnerAndTypeFields deletes any. Both
        ' steps add columns that the base mapping then copies.
        MapLoadPlateRadius(helper)
        Me.OwnerAndTypeFields(helper)
        Dim tbl As DataTable = helper.srcImportData.Tables("basin_NDTFiles")
        ' NDTSet209 later selects destination evaluations whose SYS_EvaluationType is
        ' 'NDTFWDFile'. That means this tagging and the base mapping must run before the sensor
        ' mapping.
        Me.SetEvaluationType(tbl, Evaluation_Test_Types.NDTFWDFile)

        MyBase.MapData(helper, Progress)

        'Load UID's for Evaluations already in destination
        Dim curDataSet As DataSet = helper.Destination.OpenDataSet("SELECT * FROM Evaluation")
        Dim ExistingUIDs As New HashSet(Of String)
        For Each dRow As DataRow In curDataSet.Tables(0).Rows
            ExistingUIDs.Add(AllowNull.StringValue(dRow("UID_Evaluation")))
        Next

        Dim selectFromTable As DataTable = helper.srcImportData.Tables("basin_NDTFiles")
        For Each row As DataRow In selectFromTable.Rows
            row("FileId").ToString()
        Next
    End Sub

End Class
