Imports SMS04.ApplicationAddIns
Imports SMS04.ApplicationAddIns.Standalone
Imports Xunit

''' <summary>
''' The special datasets that the add-in asks of its host, from the data manager over a new database of the SQL Server stand-in.
''' </summary>
Public Class SpecialDatasetsTests
    ''' <summary>
    ''' When Desk is Nothing, a new desktop is created and started under a fixed identifier that all
    ''' these tests share. When a desktop is passed in, it is reused, so a second database can be
    ''' created on the same desktop. Each call creates a database named "T" plus a GUID and returns
    ''' the data manager as IGetSpecializedDatasets.
    ''' </summary>
    Private Shared Function NewDatabase(Optional Desk As Desktop.DesktopForm = Nothing) As IGetSpecializedDatasets
        If Desk Is Nothing Then
            Desk = New Desktop.DesktopForm
            DesktopController.Start("SpecialDatasetsTests", Desk)
            ' Start reads the preferences stored under the shared identifier, so the connect
            ' string is reset after Start, not before it.
            DesktopController.Preferences.dbConnectString = ""
        End If
        Desk.NewDatabase("T" & Guid.NewGuid.ToString("N"))
        Return CType(DesktopController.DataManager, IGetSpecializedDatasets)
    End Function

    ''' <summary>A row as a user or an import enters it: column name, value, column name, value …</summary>
    Friend Shared Sub AddRow(Table As String, ParamArray Values() As Object)
        ' WHERE 1 = 0 returns no rows but still gives the table's columns, so AddNew builds a row
        ' of the right shape. Values alternates column names and values, so it must hold an even
        ' count: index i is a name and i + 1 is its value.
        Dim View = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [" & Table & "] WHERE 1 = 0", Table, "", "")
        Dim Row As DataRowView = View.Datasource.AddNew
        For i As Integer = 0 To Values.Length - 1 Step 2
            Row(CStr(Values(i))) = Values(i + 1)
        Next
        ' EndEdit commits the new DataRowView to its table. Until then, the row is not part of
        ' what Update writes.
        Row.EndEdit()
        View.Update()
    End Sub

    Private Shared Function Column(DS As DataSet, Table As String, Name As String) As IEnumerable(Of String)
        ' Each value is turned into text, so numbers are compared as strings. For example, 0.0
        ' comes back as "0" and 20.5 as "20.5".
        Return DS.Tables(Table).Rows.Cast(Of DataRow).Select(Function(R) R(Name).ToString).ToList
    End Function

    <Fact>
    Public Sub UserDefinedVehicleIsSavedReadBackAndDeleted()
        Dim Portal = NewDatabase()
        ' DataSet.Clone copies only the schema, so the user vehicle is built in an empty dataset
        ' with the same tables.
        Dim Vehicle As DataSet = Portal.GetSpecialDataset("P209StandardVehicles", "", Nothing).Clone
        Dim Row = Vehicle.Tables(0).Rows.Add()
        Row("VehicleId") = "U1" : Row("Name") = "Tandem" : Row("Custom") = True
        For Each X In {0.0, 40.0}
            Dim Tire = Vehicle.Tables("GearTires").NewRow
            Tire("VehicleId") = "U1" : Tire("xCoordinate") = X
            Vehicle.Tables("GearTires").Rows.Add(Tire)
        Next
        ' AcceptChanges runs before each save. After the second save, only the tire at 0 reads
        ' back, so the save keeps the dataset's current tires instead of depending on row states.
        Vehicle.AcceptChanges()
        Portal.SetSpecialDataset("U1", Vehicle, "P7UserDefinedVehicle")
        Vehicle.Tables("GearTires").Rows(1).Delete()
        Vehicle.AcceptChanges()
        Portal.SetSpecialDataset("U1", Vehicle, "P7UserDefinedVehicle")
        ' The vehicle marked Custom appears among the user-defined UIDs, while the standard list
        ' stays empty.
        Assert.Equal({"U1"}, Column(Portal.GetSpecialDataset("P7UserDefinedVehicleUIDs", "", Nothing), "P7UserDefinedVehicleUIDs", "VehicleUID"))
        Dim Back = Portal.GetSpecialDataset("P7UserDefinedVehicle", "", New ListItemMembers From {{"UniqueID", "U1"}})
        Assert.Equal({"Tandem"}, Column(Back, "Vehicles", "Name"))
        Assert.Equal({"0"}, Column(Back, "GearTires", "xCoordinate"))
        Assert.Empty(Portal.GetSpecialDataset("P209StandardVehicles", "", Nothing).Tables("Vehicles").Rows)
        Portal.DeleteSpecialDataset("P7UserDefinedVehicle", "U1")
        Assert.Empty(Portal.GetSpecialDataset("P7UserDefinedVehicleUIDs", "", Nothing).Tables(0).Rows)
        ' Deleting the vehicle by its UID also removes its GearTires rows, which is checked
        ' straight on the table.
        Assert.Empty(DesktopController.DataManager.OpenDataset("SELECT * FROM [GearTires]", "", "").Tables(0).Rows)
    End Sub

    <Fact>
    Public Sub StandardVehiclesAreRevertedDeletedAndSaved()
        Dim Portal = NewDatabase()
        AddRow("Vehicles", "VehicleId", "S1", "Name", "Truck", "Custom", False)
        AddRow("GearTires", "UID_GTUniqueID", "T1", "VehicleId", "S1")
        AddRow("Vehicles", "VehicleId", "U1", "Name", "Mine", "Custom", True)
        Dim Standard = Portal.GetSpecialDataset("P209StandardVehicles", "", Nothing)
        Standard.Tables("Vehicles").Rows(0)("Name") = "Edited"
        ' UID "S1" with no dataset reverts that vehicle in the dataset handed out above. The same
        ' Standard object shows "Truck" again, so that object is reloaded in place.
        Portal.SetSpecialDataset("S1", Nothing, "P209StandardVehicles")
        Assert.Equal({"Truck"}, Column(Standard, "Vehicles", "Name"))
        Portal.DeleteSpecialDataset("P209StandardVehicles", "S1")
        ' S1 is deleted, then S2 rows are added to the held dataset. The empty UID then saves that
        ' whole dataset. Only S2 reads back in both tables, and the custom U1 is left alone.
        Standard.Tables("Vehicles").Rows.Add().Item("VehicleId") = "S2"
        Standard.Tables("GearTires").Rows.Add().Item("VehicleId") = "S2"
        Portal.SetSpecialDataset("", Nothing, "P209StandardVehicles")
        Dim Saved = Portal.GetSpecialDataset("P209StandardVehicles", "", Nothing)
        Assert.Equal({"S2"}, Column(Saved, "Vehicles", "VehicleId"))
        Assert.Equal({"S2"}, Column(Saved, "GearTires", "VehicleId"))
        Assert.Equal({"U1"}, Column(Portal.GetSpecialDataset("P7UserDefinedVehicleUIDs", "", Nothing), "P7UserDefinedVehicleUIDs", "VehicleUID"))
    End Sub

    <Fact>
    Public Sub WeatherAndDrainageStationsAreRead()
        Dim Portal = NewDatabase()
        AddRow("WeatherData", "UID_STN_NAME", "W1", "COUNTRY", "USA", "STN_NAME", "Base", "JAN_AVG_TEMP", 20.5)
        AddRow("DrainageData", "UID_STN_NAME", "D1", "COUNTRY", "USA", "STN_NAME", "Field", "MAT", 50.0)
        Assert.Equal({"20.5"}, Column(Portal.GetSpecialDataset("WeatherData", "", Nothing), "WeatherData", "JAN_AVG_TEMP"))
        Assert.Equal({"Field"}, Column(Portal.GetSpecialDataset("DrainageData", "", Nothing), "DrainageData", "STN_NAME"))
    End Sub

    <Fact>
    Public Sub StandardTrafficPatternsAreThoseOfNoProject()
        Dim Portal = NewDatabase()
        ' P0 has no project UID and P1 belongs to project "PR". Each has one traffic row, and only
        ' P0 and its traffic count as standard.
        AddRow("TrafficPatterns", "UID_PTRNUniqueID", "P0", "PatternName", "Standard")
        AddRow("TrafficPatterns", "UID_PTRNUniqueID", "P1", "PatternName", "Project's", "UID_PTRNProjectUniqueID", "PR")
        AddRow("Traffic", "UID_TRFCUniqueID", "T0", "UID_TRFCPTRNUniqueID", "P0")
        AddRow("Traffic", "UID_TRFCUniqueID", "T1", "UID_TRFCPTRNUniqueID", "P1")
        Dim Patterns = Portal.GetSpecialDataset("TrafficStandardPatterns", "", Nothing)
        Assert.Equal({"P0"}, Column(Patterns, "TrafficPatterns", "UID_PTRNUniqueID"))
        Assert.Equal({"T0"}, Column(Patterns, "Traffic", "UID_TRFCUniqueID"))
    End Sub

    <Fact>
    Public Sub TrafficPatternsComeFromAnotherDatabase()
        Dim Desk As New Desktop.DesktopForm
        DesktopController.Start("SpecialDatasetsTests", Desk)
        DesktopController.Preferences.dbConnectString = ""
        NewDatabase(Desk)
        ' The first database's name is taken before the second NewDatabase moves the desktop to a
        ' new database. That name is then passed as RemoteDatabaseUID.
        Dim Other As String = DesktopController.Preferences.LastOpenDatabase
        AddRow("TrafficPatterns", "UID_PTRNUniqueID", "P1", "PatternName", "Elsewhere", "UID_PTRNProjectUniqueID", "PR")
        Dim Portal = NewDatabase(Desk)
        Dim Remote = Portal.GetSpecialDataset("TrafficPatternsFromRemoteDatabase", "", New ListItemMembers From {{"RemoteDatabaseUID", Other}})
        Assert.Equal({"Elsewhere"}, Column(Remote, "TrafficPatterns", "PatternName"))
        ' The database that is open now holds no patterns, so the rows above can only have come
        ' from the other database.
        Assert.Empty(Portal.GetSpecialDataset("TrafficStandardPatterns", "", Nothing).Tables("TrafficPatterns").Rows)
    End Sub
End Class
