Imports System.Data.SqlClient
Imports SMS04.ApplicationAddIns
Imports SMS04.ApplicationAddIns.Standalone
Imports Xunit
Imports KV = System.Collections.Generic.KeyValuePair(Of String, String)

''' <summary>
''' The program's databases through the desktop and 003's data manager, on the SQL Server stand-in that .ci/run starts.
''' </summary>
Public Class DatabaseTests
    ''' <summary>
    ''' Same set-up as AddInTests.NewAddIn without the add-in directory: a fresh desktop, an empty
    ''' connect string and a database named T plus 32 hex digits, unique per call.
    ''' </summary>
    Private Shared Function NewDesktopWithDatabase() As Desktop.DesktopForm
        Dim Desk As New Desktop.DesktopForm
        DesktopController.Start("DatabaseTests", Desk)
        DesktopController.Preferences.dbConnectString = ""
        Desk.NewDatabase("T" & Guid.NewGuid.ToString("N"))
        Return Desk
    End Function

    <Fact>
    Public Sub NewDatabaseOpensAgainAfterARestart()
        ' Only the side effect counts: the test expects creating the database to leave its name as
        ' LastOpenDatabase.
        NewDesktopWithDatabase()
        Dim Name As String = DesktopController.Preferences.LastOpenDatabase
        ' A new form started under the same ID and then OpenLastDatabase is the sequence Main runs
        ' at start-up. The connection must name the same catalogue, and the new database must have
        ' no sections.
        Dim Desk As New Desktop.DesktopForm
        DesktopController.Start("DatabaseTests", Desk)
        Desk.OpenLastDatabase()
        Assert.Empty(Desk.Log)
        Assert.Contains("Initial Catalog=" & Name, DesktopController.DataManager.ConnectionString)
        Assert.Equal(0, DesktopController.DataManager.OpenDataset("SELECT * FROM [Section]", "", "").Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub HostCreatesNetworkBranchAndSection()
        Dim Desk = NewDesktopWithDatabase()
        Dim Result As IList(Of KV) = Nothing
        ' The first value in Result is each created item's ID, fed as the parent key of the next
        ' call.
        Desk.PerformAction(PerformActionNames.CreateNewNetwork, New List(Of KV) From {New KV("NetworkID", "AIR"), New KV("Name", "Airfield")}, Result)
        Dim Network As String = Result(0).Value
        Desk.PerformAction(PerformActionNames.CreateNewBranch, New List(Of KV) From {New KV("UID_NUniqueID", Network), New KV("BranchID", "RW1")}, Result)
        Dim Branch As String = Result(0).Value
        ' SYS_Length is given as text and comes back as a number, hence the CDbl.
        Desk.PerformAction(PerformActionNames.CreateNewSection, New List(Of KV) From {New KV("UID_NUniqueID", Network), New KV("UID_BUniqueID", Branch), New KV("SectionID", "01"), New KV("SYS_Length", "150")}, Result)
        Dim Row As DataRow = DesktopController.DataManager.OpenDataset("SELECT * FROM [Section] WHERE SectionID = '01'", "", "").Tables(0).Rows(0)
        Assert.Equal(Result(0).Value, Row("UID_SUniqueID"))
        Assert.Equal(Branch, Row("UID_SBUniqueID"))
        Assert.Equal(150.0, CDbl(Row("SYS_Length")))
        ' Creating the section must also make it the data manager's current Section selection.
        Assert.Equal(Result(0).Value, DesktopController.DataManager.CurrentSelection("Section"))
    End Sub

    <Fact>
    Public Sub AddInDataRowIsStoredAndReadBack()
        NewDesktopWithDatabase()
        ' External persistence is opened under the name TestAddIn and used through its basic SMS
        ' data interface.
        Dim Data = CType(DesktopController.DataManager.NewExternalPersistence("TestAddIn"), IHaveBasicSMSData).InventoryAndSeriesAddInData
        Dim RowUID As String = Data.CreateAddInData(New AddInPersistenceIndices("Site", "Class", "O1", "", "", ""), "first")
        ' The row keeps its UID across the update, so reading it back by that UID must give the
        ' new string.
        Data.UpdateAddInData(RowUID, "second")
        Assert.Equal("second", Data.GetStringByRowUID(RowUID))
    End Sub

    <Fact>
    Public Sub AddInDatasetIsStoredAndReadBack()
        NewDesktopWithDatabase()
        Dim Data = CType(DesktopController.DataManager.NewExternalPersistence("TestAddIn"), IHaveBasicSMSData).InventoryAndSeriesAddInData
        Dim DS As New DataSet
        Dim Readings As DataTable = DS.Tables.Add("Readings")
        ' The dataset, with a keyed table holding a non-ASCII value, is stored as one add-in data
        ' row and must come back with that value unchanged.
        Readings.PrimaryKey = {Readings.Columns.Add("Station")}
        Readings.Rows.Add("Zürich")
        Dim RowUID As String = Data.CreateAddInData(New AddInPersistenceIndices("Site", "Class", "O1", "", "", ""), DS)
        Assert.Equal("Zürich", Data.GetDatasetByRowUID(RowUID).Tables("Readings").Rows(0)("Station"))
    End Sub

    <Fact>
    Public Sub SqlErrorComesBackAsAnException()
        NewDesktopWithDatabase()
        Dim View = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [Network]", "Network", "", "")
        ' Both passes add a row with UID_NUniqueID "N1", so the update writes two rows with one
        ' ID. The test expects the database to reject it as an SqlException or a subclass of it.
        For Each UID As String In {"N1", "N2"}
            Dim Row = View.Datasource.AddNew
            Row("UID_NUniqueID") = "N1"
            Row.EndEdit()
        Next
        Assert.ThrowsAny(Of SqlException)(Sub() View.Update())
    End Sub
End Class
