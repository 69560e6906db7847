' Maps source stations into NDTStation, attaching each to its file and converting temperatures
' through FieldMappingFarenheightToCelsius. Before the base mapping, MapData adds a numeric
' dblStation column parsed from the station name. Non-numeric names are numbered after the highest
' numeric station in the same file. Long latitude and longitude values are rounded so their text
' fits 12 characters. LookupStationNumberWithMatchingName reads dblStation, so it needs MapData to
' have added that column first.
Imports System.Collections.Generic
Friend Class NDTStation209
    Inherits NDT209BaseClass
    Friend Const stationNumberFieldName As String = "dblStation"
    Private Const fileIDFieldName As String = "FileId"
    Public Sub New()
        MyBase.New("basin_NDTStation", "NDTStation", "StationID", "UID_StationID", "basin_NDTFiles", fileIDFieldName, "NDT Stations", False)
        Me.Add(New FieldMapping(fileIDFieldName, "UID_StationFileUID"))
        ' dblStation is created in ApplyFieldConversions and ends up in StationDMI.
        Me.Add(New FieldMapping(stationNumberFieldName, "StationDMI"))
        Me.Add(New FieldMappingFarenheightToCelsius("AirTemp"))
        Me.Add(New FieldMappingFarenheightToCelsius("SurfaceTemp"))
        Me.Add(New FieldMappingFarenheightToCelsius("PavementTemp"))
        Me.Add(New FieldMapping("Lane"))
        Me.Add(New FieldMapping("Code", "Condition"))
        Me.Add(New FieldMapping("TestDate"))
        Me.Add(New FieldMapping("TestTime"))
        Me.Add(New FieldMapping("Latitude"))
        Me.Add(New FieldMapping("Longitude"))
    End Sub

    ''' <summary>
    ''' Rounds away just enough decimal digits to fit fieldLength characters. Example:
    ''' 45.12345678901 is 14 characters against 12. Two must go, the prefix "45." takes 3, leaving
    ''' 11 decimals, so the result is rounded to 9 decimals: 45.123456789. If fewer decimals exist
    ''' than characters to drop, it returns 0.
    ''' </summary>
    Private Function shortenLatOrLongToFitField(ByVal inValue As Double, ByVal fieldLength As Integer) As Double
        Dim maxchars = inValue.ToString.Length
        If maxchars > fieldLength Then
            Dim remLen As Integer = maxchars - fieldLength
            ' Counts the characters up to and including the decimal point: one digit plus the
            ' point, plus one for a minus sign and one for each extra integer digit.
            Dim remAfterDecimal As Integer = 2
            If inValue < 0 Then
                'Minus sign before Latitude Or longitude
                remAfterDecimal += 1
            End If
            If Math.Abs(inValue) >= 10 Then
                remAfterDecimal += 1
            End If
            If Math.Abs(inValue) >= 100 Then
                remAfterDecimal += 1
            End If
            ' This works out to the number of digits after the decimal point.
            Dim remBeforeDecimal As Integer = maxchars - remAfterDecimal
            If remBeforeDecimal >= remLen Then
                Return Math.Round(inValue, remBeforeDecimal - remLen)
            Else
                Return 0
            End If
        Else
            Return inValue
        End If
    End Function

    ''' <summary>
    ''' Parsing follows the current culture. Double.MinValue marks a name that is not a number.
    ''' </summary>
    Friend Shared Function StationNameToDouble(ByVal stationName As String) As Double
        Dim stationvalue As Double
        If Double.TryParse(stationName, stationvalue) Then
            Return stationvalue
        Else
            Return Double.MinValue
        End If
    End Function

    ''' <summary>
    ''' Given a name find the station number value to use for other records in the database.
    ''' </summary>
    ''' <param name="helper">Provides access to the source data and logging</param>
    ''' <param name="nameToMatch">The station name to search for</param>
    ''' <returns>The station number of the first record that matches the given nameToMatch and has a valid station value in the dblStation column, or 1 if there is none.</returns>
    Friend Shared Function LookupStationNumberWithMatchingName(ByVal helper As IAmAnImportContext, ByVal nameToMatch As String) As Double
        Dim oldTable As DataTable = helper.srcImportData.Tables("basin_NDTStation")
        Dim stationNumber As Double = 1
        For Each stationRow As DataRow In oldTable.Rows
            Dim stationname As String = AllowNull.StringValue(stationRow("Station"))
            ' The comparison is case-insensitive. Matching rows whose dblStation holds the
            ' MinValue sentinel are passed over.
            If StrComp(nameToMatch, stationname, CompareMethod.Text) = 0 Then
                Dim dblstationnumber As Double = AllowNull.DoubleValue(stationRow(stationNumberFieldName))
                If dblstationnumber <> Double.MinValue Then
                    stationNumber = dblstationnumber
                    Exit For
                End If
            End If
        Next
        Return stationNumber
    End Function

    ''' <summary>
    ''' Runs in two passes. The first pass finishes every file's highest numeric station before the
    ''' second numbers any non-numeric names. For example, stations "10", "A", "25", "B" in one file
    ''' become 10, 26, 25, 27, whatever their row order.
    ''' </summary>
    Private Sub ApplyFieldConversions(ByVal helper As IAmAnImportContext)
        Dim oldTable As DataTable = helper.srcImportData.Tables("basin_NDTStation")
        Dim maxDblStationByFileUID As New Dictionary(Of String, Double)
        ' The column is typed Double so the MinValue sentinel and the numbers compare as numbers.
        oldTable.Columns.Add(stationNumberFieldName, GetType(Double))
        For Each stationRow As DataRow In oldTable.Rows
            Dim stationname As String = AllowNull.StringValue(stationRow("Station"))
            Dim fileIdName As String = AllowNull.StringValue(stationRow(fileIDFieldName))
            Dim stationNumber As Double = StationNameToDouble(stationname)
            ' The sentinel never takes part in the per-file maximum.
            If stationNumber > Double.MinValue Then
                If (maxDblStationByFileUID.ContainsKey(fileIdName)) Then
                    maxDblStationByFileUID(fileIdName) = Math.Max(maxDblStationByFileUID(fileIdName), stationNumber)
                Else
                    maxDblStationByFileUID.Add(fileIdName, stationNumber)
                End If
            End If
            stationRow(stationNumberFieldName) = stationNumber
        Next

        For Each stationRow As DataRow In oldTable.Rows
            Dim latitude As Double = AllowNull.DoubleValue(stationRow("Latitude"))
            Dim longitude As Double = AllowNull.DoubleValue(stationRow("Longitude"))
            ' Values whose text exceeds 12 characters are shortened; shorter ones are left as they
            ' are.
            If latitude.ToString.Length > 12 Then
                stationRow("Latitude") = shortenLatOrLongToFitField(latitude, 12)
            End If
            If longitude.ToString.Length > 12 Then
                stationRow("Longitude") = shortenLatOrLongToFitField(longitude, 12)
            End If
            If AllowNull.DoubleValue(stationRow(stationNumberFieldName)) = Double.MinValue Then 'station is not a numeric value.
                'assign a station number that increments from the highest number in this file.
                Dim fileIDName As String = AllowNull.StringValue(stationRow(fileIDFieldName))
                Dim stationNumber As Double
                ' A file with no numeric station starts its numbering at 1.
                If maxDblStationByFileUID.ContainsKey(fileIDName) Then
                    stationNumber = maxDblStationByFileUID(fileIDName)
                Else
                    stationNumber = 0.0
                End If
                stationNumber += 1
                stationRow(stationNumberFieldName) = stationNumber
                ' Raising the stored maximum makes the next non-numeric station in the same file
                ' take the following number.
                maxDblStationByFileUID(fileIDName) = stationNumber
            End If
        Next
        ' Commits the edits, so every row reads as Unchanged and holds the new values as both
        ' current and original.
        oldTable.AcceptChanges()
    End Sub

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of System.Tuple(Of String, Integer)) = Nothing)
        ' The conversions must run first, because the base mapping copies dblStation and the
        ' rounded coordinates.
        ApplyFieldConversions(helper)
        MyBase.MapData(helper, Progress)
    End Sub

End Class
