Imports SMS04
Imports SMS04.ApplicationAddIns.DataManagement
Imports SMS04.ApplicationAddIns.Standalone
Imports SMS04.ApplicationAddIns.Standalone.DataManagement
Imports Xunit

''' <summary>
''' Checks the measurement conversions, the part-number ordering of list items, add-in preferences,
''' and the error a JET connect string raises for a missing file. The two preference tests each
''' build an identifier from a new GUID, so each test writes its own XML file. Each deletes that
''' file in Finally through PreferencesFile, which rebuilds the path from the default directory, a
''' "Preferences" folder and the identifier. The last argument of each numeric Assert.Equal is a
''' precision: both sides are rounded to that many decimal places before they are compared.
''' </summary>
Public Class SMS04Tests

    <Fact>
    Public Sub LengthConvertsFeetToMetresThroughMeasurements()
        ' 10 ft × 0.3048 m/ft = 3.048 m.
        Assert.Equal(3.048, Measurements().Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, 10), 9)
    End Sub

    <Fact>
    Public Sub LengthConvertsMetricToEnglishAndWithinEnglishUnits()
        ' 25.4 mm make one inch, and 12000 mil make 12 inches, which is one foot.
        Assert.Equal(1.0, Measurements().Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, 25.4), 9)
        Assert.Equal(1.0, Measurements().Length.Convert(pcLengthUnits.Mil, pcLengthUnits.Foot, 12000), 9)
    End Sub

    <Fact>
    Public Sub TemperatureCrossesScalesThroughKelvinAndIgnoresUnknownUnits()
        Dim t = Measurements().Temperature
        ' 25 °C is 298.15 K, which is 298150 mK. 373.15 K is 100 °C, which is 212 °F.
        Assert.Equal(298150.0, t.Convert(pcTemperatureUnits.Celsius, pcTemperatureUnits.MilliKelvin, 25), 6)
        Assert.Equal(212.0, t.Convert(pcTemperatureUnits.Kelvin, pcTemperatureUnits.Fahrenheit, 373.15), 6)
        ' Unit 99 is not a member of the enumeration, and the input of 5 comes back unchanged
        ' instead of raising an error.
        Assert.Equal(5.0, t.Convert(CType(99, pcTemperatureUnits), pcTemperatureUnits.Kelvin, 5))
    End Sub

    <Fact>
    Public Sub PartNumberSortOrdersNumbersByValueAndTakesAnEmptyName()
        Dim List As New ApplicationAddIns.ListItemMembers
        For Each Name In {"B10", "", "B2"}
            List.Add(Name, Name)
        Next
        ' Plain string order would put "B10" before "B2". Here the numeric parts are compared by
        ' value, and the empty name sorts first.
        Assert.Equal({"", "B2", "B10"}, List.PartNumberSort.Select(Function(Item) Item.Name))
        ' A result of 0 for "B2" against "b2" shows that the comparer ignores case.
        Assert.Equal(0, ApplicationAddIns.ListItemMembers.PartNumberStringSort("B2", "b2"))
    End Sub

    <Fact>
    Public Sub PreferencesSavedAreReadBackAfterARestart()
        Dim uid = "VBTests-" & Guid.NewGuid.ToString("N")
        Try
            DesktopController.Start(uid, Nothing)
            With DesktopController.Preferences
                .dbType = IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType.SQL_Server
                .dbConnectString = "Data Source=127.0.0.1;Encrypt=false"
                .LastOpenDatabase = "pcase"
            End With
            ' The second Start reloads preferences for the same identifier. The values below must
            ' therefore come from what the first session stored.
            DesktopController.Start(uid, Nothing)
            With DesktopController.Preferences
                Assert.Equal(IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType.SQL_Server, .dbType)
                Assert.Equal("Data Source=127.0.0.1;Encrypt=false", .dbConnectString)
                Assert.Equal("pcase", .LastOpenDatabase)
                ' StandalonePath is never set, and it reads back as an empty string, not Nothing.
                Assert.Equal("", .StandalonePath)
            End With
        Finally
            IO.File.Delete(PreferencesFile(uid, "DALNEZA_Corp"))
        End Try
    End Sub

    <Fact>
    Public Sub PreferenceNamesIgnoreCase()
        Dim uid = "VBTests-" & Guid.NewGuid.ToString("N")
        Try
            Dim p As IManageAddInUserPreferences = New AddInPreferences(uid, "DALNEZA_Corp")
            p("Units") = "English"
            ' The second write, with the name in different case, replaces the first entry. A new
            ' instance then reads it back under a third casing.
            p("UNITS") = "Metric"
            Assert.Equal("Metric", CType(New AddInPreferences(uid, "DALNEZA_Corp"), IManageAddInUserPreferences)("units"))
        Finally
            IO.File.Delete(PreferencesFile(uid, "DALNEZA_Corp"))
        End Try
    End Sub

    <Fact>
    Public Sub OpeningAMissingJetFileFails()
        ' Any exception type is accepted. Only its message is checked.
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() StandaloneAddInDataManagerDatabase.GetJETConnectString("/nonexistent/pcase.mdb", ""))
        Assert.Contains("File not found", ex.Message)
    End Sub

    Private Shared Function PreferencesFile(uid As String, SubDirectory As String) As String
        Return IO.Path.Combine(AddInPreferences.GetDefaultDirectoryName(SubDirectory), "Preferences", uid & ".xml")
    End Function

End Class
