' Loads the frost climate table and the drainage station table from the static data source and
' adds derived columns to each: a deleted flag, a combined country-and-state name and UID_ columns
' cut to 32 characters. It then caches a location list, a station list per location, and a lookup
' from (location UID, station UID) to the source row. The interface accessors call
' checkWeatherAndDrainageData first, which loads both tables the first time any of them is used.
' The Friend location functions do not trigger this load. A table without a STATE/PROVINCE column
' is treated as the old schema, which changes the fields used for grouping and naming.
Imports SMS04.ApplicationAddIns

''' <summary>
''' Each instance caches the tables and lookups that its StaticData, the open database, supplies.
''' </summary>
Public Class Frost_And_Drainage_Data
    Implements IManageFrost, IManageDrainage

    ''' <summary>
    ''' The loader adds this column set to False on each row. Rows flagged True still produce their
    ''' location entry, but they are left out of the station lists and the row lookups.
    ''' </summary>
    Private Const SYS_Deleted As String = "SYS_Deleted"
    Private Const UID_Preamble As String = "UID_"

#Region "Frost Properties"


    ''' <summary>
    ''' Nothing means frost data has not been loaded yet. checkWeatherAndDrainageData uses this as
    ''' its trigger for loading.
    ''' </summary>
    Private mFrostData As DataSet = Nothing
    ''' <summary>
    ''' Created once and cleared in place on each load, so a reference obtained earlier sees the new
    ''' contents.
    ''' </summary>
    Private mFrostLocations As New ListItemMembers
    ''' <summary>
    ''' Keyed by location UID, because GetFrostData groups rows by UID.
    ''' </summary>
    Private mFrostStations As IDictionary(Of String, ListItemMembers) = New Dictionary(Of String, ListItemMembers)
    ''' <summary>
    ''' Maps (location UID, station UID) to the table row. If two rows share both UIDs, the later
    ''' row in sorted view order replaces the earlier one.
    ''' </summary>
    Private mFrostStationInformation As IDictionary(Of Tuple(Of String, String), DataRow) = New Dictionary(Of Tuple(Of String, String), DataRow)

#End Region

#Region "Drainage Properties"


    Private mDrainageData As DataSet = Nothing
    ''' <summary>
    ''' Unlike the frost list, this is replaced with a new object on every load, so references
    ''' obtained earlier keep the old contents.
    ''' </summary>
    Private mDrainageLocations As ListItemMembers = Nothing
    Private mDrainageStations As IDictionary(Of String, ListItemMembers) = New Dictionary(Of String, ListItemMembers)
    Private mDrainageStationInformation As IDictionary(Of Tuple(Of String, String), DataRow) = New Dictionary(Of Tuple(Of String, String), DataRow)

#End Region

#Region "Initialization"

    Private _StaticData As IGetStaticData

    ''' <summary>
    ''' Only stores the source. No data is fetched until an accessor calls
    ''' checkWeatherAndDrainageData.
    ''' </summary>
    Public Sub New(StaticData As IGetStaticData)
        MyBase.New()
        _StaticData = StaticData
    End Sub

    Protected ReadOnly Property StaticData As IGetStaticData
        Get
            Return _StaticData
        End Get
    End Property
#End Region

#Region "Data Cleaning"

    ''' <summary>
    ''' Each step is skipped when its column already exists, so running this again on the same table
    ''' changes nothing. CountryAndState must be filled before its UID column is built from it.
    ''' </summary>
    Private Sub AddFrostOrDrainageSystemColumns(tbl As DataTable, isOldSchema As Boolean, CountryFieldName As String, StateProvinceFieldName As String, StationFieldName As String, CountryAndStateFieldName As String)

        If Not tbl.Columns.Contains(SYS_Deleted) Then
            tbl.Columns.Add(SYS_Deleted, GetType(Boolean))
            For Each r As DataRow In tbl.Rows
                r.Item(SYS_Deleted) = False
            Next
        End If

        If Not isOldSchema Then
            AddMissingLocationNameColumn(tbl, CountryFieldName, StateProvinceFieldName, CountryAndStateFieldName)
            AddMissingUIDColumn(tbl, CountryAndStateFieldName)
        End If
        AddMissingUIDColumn(tbl, CountryFieldName)
        AddMissingUIDColumn(tbl, StationFieldName)
    End Sub

    ''' <summary>
    ''' The new column is always named "CountryAndState", but values are written to
    ''' CountryAndStateFieldName. Callers must pass that same name, as every call here does.
    ''' </summary>
    Private Sub AddMissingLocationNameColumn(tbl As DataTable, CountryFieldName As String, StateFieldName As String, CountryAndStateFieldName As String)
        Const CountryAndState As String = "CountryAndState"

        If Not tbl.Columns.Contains(CountryAndState) Then
            tbl.Columns.Add(CountryAndState, GetType(String))
            Dim UID As String
            For Each r As DataRow In tbl.Rows
                Dim Country As String = AllowNull.StringValue(r.Item(CountryFieldName))
                Dim State As String = AllowNull.StringValue(r.Item(StateFieldName))
                ' The leading space turns "USA" with state "OH" into " USA-OH", while "Canada"
                ' with an empty state stays "Canada". Because of this, frost lookups retry keys
                ' with " USA-" prefixed.
                If Country = "USA" Then
                    Country = " USA"
                End If
                If State <> "" Then
                    UID = Country & "-" & State
                Else
                    UID = Country
                End If
                r(CountryAndStateFieldName) = UID
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates UID_&lt;FieldName&gt; holding the first 32 characters of the field, with a null
    ''' value giving an empty string. Two names that share their first 32 characters get the same
    ''' UID and then collide in the lookups.
    ''' </summary>
    Private Sub AddMissingUIDColumn(tbl As DataTable, FieldName As String)
        Dim UIDField_Name As String = UID_Preamble & FieldName
        If Not tbl.Columns.Contains(UIDField_Name) Then
            tbl.Columns.Add(UIDField_Name)
            For Each r As DataRow In tbl.Rows
                r.Item(UIDField_Name) = Left(AllowNull.StringValue(r.Item(FieldName)), 32)
            Next
        End If
    End Sub

#End Region

#Region "Drainage Data"

    Private Sub GetDrainageData()
        mDrainageData = StaticData.GetDrainageData()

        mDrainageStationInformation.Clear()
        mDrainageStations.Clear()

        ' Only the first table of the returned DataSet is used.
        Dim tbl As DataTable = mDrainageData.Tables(0)
        If Not tbl.Columns.Contains("Metric") Then
            tbl.Columns.Add("Metric", System.Type.GetType("System.Boolean"))
        End If
        Dim isOldSchema As Boolean = determineIsOldSchema(tbl)
        If isOldSchema Then
            ' In the old schema REGION is passed in the country position, which is what produces
            ' the UID_REGION column read below.
            AddFrostOrDrainageSystemColumns(tbl, isOldSchema, "REGION", "STATE/PROVINCE", "STATION", "CountryAndState")
        Else
            AddFrostOrDrainageSystemColumns(tbl, isOldSchema, "COUNTRY", "STATE/PROVINCE", "STN_NAME", "CountryAndState")
        End If

        Dim LocationLookup = New Dictionary(Of String, IList(Of DataRowView))
        Dim dv As DataView
        If isOldSchema Then
            ' The sorted view adds locations in name order, and the stations in each location
            ' follow in name order.
            dv = New DataView(tbl, "", "REGION ASC, STATION ASC", DataViewRowState.CurrentRows)
        Else
            dv = New DataView(tbl, "", "CountryAndState ASC, STN_NAME ASC", DataViewRowState.CurrentRows)
        End If
        mDrainageLocations = New ListItemMembers
        With LocationLookup
            For Each r As DataRowView In dv
                Dim UID As String
                Dim Name As String
                If isOldSchema Then
                    UID = r.Item("UID_REGION").ToString
                    Name = r.Item("REGION").ToString
                Else
                    UID = r.Item("UID_CountryAndState").ToString
                    Name = r.Item("CountryAndState").ToString
                End If
                ' The first row of a location registers it, so mDrainageLocations gets one entry
                ' per distinct location UID, in sort order.
                If Not .ContainsKey(UID) Then
                    .Add(UID, New List(Of DataRowView))
                    mDrainageLocations.Add(UID, Name)
                End If
                .Item(UID).Add(r)
            Next
        End With

        For Each kvp In LocationLookup
            Dim Stations As New ListItemMembers
            With Stations
                For Each r In kvp.Value
                    If Not AllowNull.BooleanValue(r.Item(SYS_Deleted)) Then
                        Dim StationUID As String
                        Dim LocationUID As String
                        Dim StationName As String
                        If isOldSchema Then
                            StationUID = r("UID_STATION").ToString
                            LocationUID = r("UID_REGION").ToString
                            StationName = r("STATION").ToString
                        Else
                            StationUID = r("UID_STN_NAME").ToString
                            LocationUID = r("UID_CountryAndState").ToString
                            StationName = r("STN_NAME").ToString
                        End If
                        .Add(StationUID, StationName)
                        ' Writes to the underlying row. The ID assignment requires the table to
                        ' already contain an ID column.
                        r.Row.Item("Metric") = True
                        r.Row.Item("ID") = 0
                        Dim tpl = New Tuple(Of String, String)(LocationUID, StationUID)
                        mDrainageStationInformation(tpl) = r.Row
                    End If
                Next
            End With
            ' Every location gets an entry, even one whose rows are all deleted. Such a location
            ' gets an empty list.
            mDrainageStations(kvp.Key) = Stations
        Next

    End Sub


    ''' <summary>
    ''' Returns the cached dictionary itself, so changes made by a caller alter the cache.
    ''' </summary>
    Private Function IManageDrainage_StationValues() As IDictionary(Of String, ListItemMembers) Implements IManageDrainage.StationValues
        checkWeatherAndDrainageData()
        Return mDrainageStations
    End Function

    ''' <summary>
    ''' Returns the cached list itself. An empty or unknown UID gives Nothing rather than an empty
    ''' list, and there is no " USA-" retry, unlike the frost version.
    ''' </summary>
    Private Function IManageDrainage_StationNames(DrainageStateUniqueID As String) As ListItemMembers Implements IManageDrainage.StationNames
        checkWeatherAndDrainageData()
        Dim ret As ListItemMembers
        If DrainageStateUniqueID <> "" Then
            If mDrainageStations.ContainsKey(DrainageStateUniqueID) Then
                ret = mDrainageStations(DrainageStateUniqueID)
            Else
                ret = Nothing
            End If
        Else
            ret = Nothing
        End If
        Return ret
    End Function

    ''' <summary>
    ''' The key must match exactly in both parts. A missing pair gives Nothing.
    ''' </summary>
    Private Function DrainageStationInformation(RegionUID As String, DrainageStationUniqueID As String) As DataRow
        checkWeatherAndDrainageData()
        Dim tpl As New Tuple(Of String, String)(RegionUID, DrainageStationUniqueID)
        Dim ret As DataRow
        If mDrainageStationInformation.ContainsKey(tpl) Then
            ret = mDrainageStationInformation(tpl)
        Else
            ret = Nothing
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Does not load data. If nothing has been loaded yet, the lookup is empty and so is the
    ''' result. Old-schema tables take their location name from REGION.
    ''' </summary>
    Friend Function DrainageStationLocations() As IList(Of StaticWeatherData.StationLocationInformation)
        If mDrainageData IsNot Nothing AndAlso determineIsOldSchema(mDrainageData.Tables(0)) Then
            Return createLocations(mDrainageStationInformation, "REGION", "STATION", "fracLat", "fracLon")
        End If
        Return createLocations(mDrainageStationInformation, "CountryAndState", "STN_NAME", "fracLat", "fracLon")
    End Function
    Private Function GetDrainageStationLocations() As IList(Of StaticWeatherData.StationLocationInformation) Implements IManageDrainage.StationLocations
        Return DrainageStationLocations()
    End Function

    ''' <summary>
    ''' Also does not load data. Old-schema frost rows take their location name from COUNTRY,
    ''' matching the grouping in GetFrostData.
    ''' </summary>
    Friend Function FrostStationLocations() As IList(Of StaticWeatherData.StationLocationInformation)
        If mFrostData IsNot Nothing AndAlso determineIsOldSchema(mFrostData.Tables(0)) Then
            Return createLocations(mFrostStationInformation, "COUNTRY", "STN_NAME", "FRACLAT", "FRACLON")
        End If
        Return createLocations(mFrostStationInformation, "CountryAndState", "STN_NAME", "FRACLAT", "FRACLON")
    End Function


    Private Function GetFrostStationLocations() As IList(Of StaticWeatherData.StationLocationInformation) Implements IManageFrost.StationLocations
        Return FrostStationLocations()
    End Function

    ''' <summary>
    ''' Produces one entry per cached station, in dictionary enumeration order, not sorted. Item1 is
    ''' the location UID for both drainage and frost.
    ''' </summary>
    Friend Function createLocations(rowLookup As IDictionary(Of Tuple(Of String, String), DataRow), regionNameFieldName As String, stationNameFieldName As String, latitudeFieldName As String, longitudeFieldName As String) As IList(Of StaticWeatherData.StationLocationInformation)
        ' Latitude and longitude are read through AllowNull.DoubleValue, and each entry's fields
        ' come straight from its key and its row.
        Dim ret As New List(Of StaticWeatherData.StationLocationInformation)
        Dim regionUID As String = ""

        With rowLookup
            For Each regionAndStationUIDPair As Tuple(Of String, String) In .Keys
                regionUID = regionAndStationUIDPair.Item1
                Dim stationUID As String = regionAndStationUIDPair.Item2
                Dim r As DataRow = rowLookup(regionAndStationUIDPair)
                Dim li As New StaticWeatherData.StationLocationInformation(
                regionUID, stationUID,
                AllowNull.StringValue(r(regionNameFieldName)),
                AllowNull.StringValue(r(stationNameFieldName)),
                        AllowNull.DoubleValue(r(latitudeFieldName)), AllowNull.DoubleValue(r(longitudeFieldName)))

                ret.Add(li)
            Next
        End With

        Return ret
    End Function

    ''' <summary>
    ''' The StaticData cast happens only when a row is found. It throws InvalidCastException if the
    ''' source does not implement IManageUnitsUserSelection.
    ''' </summary>
    Friend Function StationInformationDrainage(RegionUID As String, UID_AnalysisDrainageStationUniqueID As String) As StaticDrainageData.DrainageStationInformation
        Dim r As DataRow = DrainageStationInformation(RegionUID, UID_AnalysisDrainageStationUniqueID)
        If r Is Nothing Then
            Return Nothing
        Else
            Dim ret As New StaticDrainageData.DrainageStationInformation(r, CType(StaticData, IManageUnitsUserSelection))
            Return ret
        End If
    End Function

    Private Function IManageDrainage_StationInformationDrainage(RegionUID As String, UID_AnalysisDrainageStationUniqueID As String) As StaticDrainageData.DrainageStationInformation Implements IManageDrainage.StationInformationDrainage
        Return StationInformationDrainage(RegionUID, UID_AnalysisDrainageStationUniqueID)
    End Function
#End Region

#Region "Frost Data"

    ''' <summary>
    ''' Loads each table independently when its DataSet is still Nothing, so a drainage request also
    ''' loads frost data.
    ''' </summary>
    Private Sub checkWeatherAndDrainageData()
        If mDrainageData Is Nothing Then
            GetDrainageData()
        End If
        If mFrostData Is Nothing Then
            GetFrostData()
        End If
    End Sub

    ''' <summary>
    ''' The old schema is identified only by the absence of a STATE/PROVINCE column.
    ''' </summary>
    Private Function determineIsOldSchema(tbl As DataTable) As Boolean
        Dim ret As Boolean
        If tbl.Columns.Contains("STATE/PROVINCE") Or tbl.Columns.Contains("STATE/PROVINCE") Then
            ret = False
        Else
            ret = True
        End If
        Return ret
    End Function

    Private Sub GetFrostData()
        mFrostData = StaticData.GetFrostClimateData()
        If Not mFrostData.Tables(0).Columns.Contains("Metric") Then
            mFrostData.Tables(0).Columns.Add("Metric", System.Type.GetType("System.Boolean"))
        End If

        mFrostStationInformation.Clear()
        mFrostStations.Clear()

        ' Note: no conversions needed for climate data, either metric or english is the same

        ' Build location selectors grouped by Country then state (or region or oblast ...)
        Dim StationTable As DataTable = mFrostData.Tables(0)
        Dim isOldSchema As Boolean = determineIsOldSchema(StationTable)
        ' Trimming runs before the derived columns are built, so names and UIDs come from the
        ' trimmed text. For example, "USA " becomes "USA" and then matches the " USA" rewrite.
        If StationTable.Columns.Contains("COUNTRY") Then ' Trim extra spaces
            For Each r As DataRow In StationTable.Rows
                r.Item("COUNTRY") = Trim(r.Item("COUNTRY").ToString)
                r.Item("STN_NAME") = Trim(r.Item("STN_NAME").ToString)
                If Not isOldSchema Then
                    r("STATE/PROVINCE") = Trim(r("STATE/PROVINCE").ToString)
                End If
            Next
        End If

        ' Frost always passes COUNTRY, so old-schema frost tables are grouped by UID_COUNTRY.
        AddFrostOrDrainageSystemColumns(StationTable, isOldSchema, "COUNTRY", "STATE/PROVINCE", "STN_NAME", "CountryAndState")

        ' AddMissingClimateColumns adds every climate column together, so JAN_AVG_TEMP alone
        ' stands for the whole set.
        If Not mFrostData.Tables(0).Columns.Contains("JAN_AVG_TEMP") Then
            AddMissingClimateColumns()
        End If


        Dim dv As DataView
        If isOldSchema Then
            dv = New DataView(StationTable, "", "COUNTRY ASC, STN_NAME ASC", DataViewRowState.CurrentRows)

        Else
            ' Sorting here fixes the order of mFrostLocations and of the stations within each
            ' location.
            dv = New DataView(StationTable, "", "CountryAndState ASC, STN_NAME ASC", DataViewRowState.CurrentRows)
        End If

        ' Grouped by location UID, the same key mFrostLocations maps to each name.
        Dim LocationLookup = New Dictionary(Of String, IList(Of DataRowView))
        mFrostLocations.Clear()
        With LocationLookup
            For Each r As DataRowView In dv
                Dim UID As String
                Dim Name As String
                If isOldSchema Then
                    UID = r.Item("UID_COUNTRY").ToString
                    Name = r.Item("COUNTRY").ToString
                Else
                    UID = r.Item("UID_CountryAndState").ToString
                    Name = r.Item("CountryAndState").ToString

                End If
                If Not .ContainsKey(UID) Then
                    .Add(UID, New List(Of DataRowView))
                    mFrostLocations.Add(UID, Name)
                End If
                .Item(UID).Add(r)
            Next
        End With

        For Each kvp In LocationLookup
            Dim Stations As New ListItemMembers
            With Stations
                For Each r In kvp.Value
                    If Not AllowNull.BooleanValue(r.Item(SYS_Deleted)) Then
                        Dim Name As String = r.Item("STN_NAME").ToString
                        Dim UID As String = r.Item("UID_STN_NAME").ToString
                        .Add(UID, Name)
                        ' Unlike the drainage loader, the ID column is not touched here.
                        r.Item("Metric") = True
                        ' The key's first part is the location UID. Callers of
                        ' StationInformationFrostDataset must pass that UID.
                        Dim tpl = New Tuple(Of String, String)(kvp.Key, UID)
                        mFrostStationInformation(tpl) = r.Row
                    End If
                Next
            End With
            mFrostStations(kvp.Key) = Stations
        Next

    End Sub

    ''' <summary>
    ''' Adds 36 monthly temperature columns (12 months times average, minimum and maximum), four
    ''' date columns and six numeric columns, then fills every row with fixed starting values.
    ''' </summary>
    Private Sub AddMissingClimateColumns()
        Dim tbl As DataTable = mFrostData.Tables(0)
        Dim mons As String() = {"JAN", "FEB", "MAR", "APR", "MAY", "JUN", "JUL", "AUG", "SEP", "OCT", "NOV", "DEC"}
        For Each MonthName As String In mons
            tbl.Columns.Add(MonthName & "_AVG_TEMP", GetType(Double))
            tbl.Columns.Add(MonthName & "_MIN_TEMP", GetType(Double))
            tbl.Columns.Add(MonthName & "_MAX_TEMP", GetType(Double))
        Next

        tbl.Columns.Add("REQ START DATE", GetType(DateTime))
        tbl.Columns.Add("REQ END DATE", GetType(DateTime))
        tbl.Columns.Add("ACTUAL START DATE", GetType(DateTime))
        tbl.Columns.Add("ACTUAL END DATE", GetType(DateTime))

        tbl.Columns.Add("NOM DATA", GetType(Double))
        tbl.Columns.Add("ACTUAL DATA", GetType(Double))
        tbl.Columns.Add("CI", GetType(Double))
        tbl.Columns.Add("dTratio_max", GetType(Double))
        tbl.Columns.Add("dTratio_min", GetType(Double))
        tbl.Columns.Add("F97", GetType(Double))
        ' Committing the new schema before filling values keeps the load's row-state changes
        ' separate from the value fills that follow.
        tbl.AcceptChanges()

        'Initialize values.
        Dim RowCount As Integer
        Dim strColumnName As String


        RowCount = tbl.Rows.Count


        For Each r As DataRow In tbl.Rows

            For Each strColumnName In mons
                r.Item(strColumnName & "_AVG_TEMP") = 0
                r.Item(strColumnName & "_MIN_TEMP") = 0
                r.Item(strColumnName & "_MAX_TEMP") = 0
            Next

            r.Item("REQ START DATE") = DateTime.MinValue
            r.Item("REQ END DATE") = DateTime.MinValue
            r.Item("ACTUAL START DATE") = DateTime.MinValue
            r.Item("ACTUAL END DATE") = DateTime.MinValue

            r.Item("NOM DATA") = 99999
            r.Item("ACTUAL DATA") = 99999
            r.Item("CI") = 0.0
            r.Item("dTratio_max") = 0.0
            r.Item("dTratio_min") = 0.0

            r.Item("F97") = 0.0

        Next

        ' Accepting again leaves the filled rows Unchanged, so the defaults do not appear as
        ' pending edits.
        tbl.AcceptChanges()


        Return
    End Sub

    ''' <summary>
    ''' Copies each location into a new list, so changes to the result do not touch the cache.
    ''' </summary>
    Function FrostStateOrCountyList() As ListItemMembers
        checkWeatherAndDrainageData()

        Dim ret As New ListItemMembers
        For Each li In GetFrostLocations()
            ret.Add(li.UniqueID, li.Name)
        Next
        Return ret
    End Function

    Function FroststationList(StateOrCountryUID As String) As ListItemMembers
        checkWeatherAndDrainageData()

        Dim ret As New ListItemMembers
        Dim index As String = StateOrCountryUID
        ' For example, "OH" has no entry but " USA-OH" does, so index becomes " USA-OH". An
        ' unknown UID gives an empty list, not Nothing.
        If Not mFrostStations.ContainsKey(StateOrCountryUID) Then 'Try to add " USA-" to see if it's a USA entry
            If mFrostStations.ContainsKey(" USA-" & StateOrCountryUID) Then
                index = " USA-" & StateOrCountryUID
            End If
        End If
        If mFrostStations.ContainsKey(index) Then
            ' Entries are copied, so the returned list is independent of the cached one.
            For Each li In IManageFrost_StationValues()(index)
                ret.Add(li.UniqueID, li.Name)
            Next
        End If

        Return ret
    End Function


    ''' <summary>
    ''' Returns the cached object directly, after making sure both tables are loaded.
    ''' </summary>
    Private Function GetDrainageLocations() As ListItemMembers Implements IManageDrainage.LocationValues
        checkWeatherAndDrainageData()
        Return mDrainageLocations

    End Function
    Private Function GetFrostLocations() As ListItemMembers Implements IManageFrost.LocationValues
        checkWeatherAndDrainageData()
        Return mFrostLocations
    End Function

    Private Function IManageFrost_StationValues() As IDictionary(Of String, ListItemMembers) Implements IManageFrost.StationValues
        checkWeatherAndDrainageData()
        Return mFrostStations
    End Function

    ''' <summary>
    ''' Returns the cached list itself. Empty input gives Nothing, and an unmatched key is retried
    ''' with " USA-" prefixed before Nothing is returned.
    ''' </summary>
    Private Function IManageFrost_StationNames(FrostLocationUniqueID As String) As ListItemMembers Implements IManageFrost.StationNames
        checkWeatherAndDrainageData()
        Dim ret As ListItemMembers
        If FrostLocationUniqueID <> "" Then
            If mFrostStations.ContainsKey(FrostLocationUniqueID) Then
                ret = mFrostStations(FrostLocationUniqueID)
            ElseIf mFrostStations.ContainsKey(" USA-" & FrostLocationUniqueID) Then
                ret = mFrostStations(" USA-" & FrostLocationUniqueID)
            Else
                ret = Nothing
            End If
        Else
            ret = Nothing
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Tries the key as given, then with " USA-" prefixed. RegionUID must be the location UID,
    ''' because that is how frost rows are keyed.
    ''' </summary>
    Friend Function StationInformationFrostDataset(RegionUID As String, FrostStationUniqueID As String) As DataRow
        checkWeatherAndDrainageData()

        Dim ret As DataRow

        Dim tpl As New Tuple(Of String, String)(RegionUID, FrostStationUniqueID)
        Dim tpl2 = New Tuple(Of String, String)(" USA-" & RegionUID, FrostStationUniqueID)

        ' The exact key wins over the " USA-" form whenever both exist.
        If mFrostStationInformation.ContainsKey(tpl) Then
            ret = mFrostStationInformation(tpl)
        ElseIf mFrostStationInformation.ContainsKey(tpl2) Then
            ret = mFrostStationInformation(tpl2)
        Else
            ret = Nothing
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Wraps the row with the source cast to IManageUnitsUserSelection. That cast throws when the
    ''' interface is missing, and a missing row returns Nothing without attempting the cast.
    ''' </summary>
    Friend Function StationInformationFrost(RegionUID As String, FrostStationUniqueID As String) As StaticWeatherData.FrostStationInformation
        Dim r As DataRow = StationInformationFrostDataset(RegionUID, FrostStationUniqueID)
        If r Is Nothing Then
            Return Nothing
        Else
            Dim ret As New StaticWeatherData.FrostStationInformation(r, CType(StaticData, IManageUnitsUserSelection))
            Return ret
        End If
    End Function

    Private Function IManageFrost_StationInformationFrost(RegionUID As String, FrostStationUniqueID As String) As StaticWeatherData.FrostStationInformation Implements IManageFrost.StationInformationFrost
        Return StationInformationFrost(RegionUID, FrostStationUniqueID)
    End Function

#End Region

End Class
