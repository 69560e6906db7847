Imports SMS04.ApplicationAddIns.Standalone
Imports SMS04AddIn.ORMapping
Imports Xunit

''' <summary>
''' Jobs 20, 21 and 22: the desktop's unit system as the add-in's screens follow it, grid layouts kept for a new
''' user, the add-in's configuration preferences in the open database and the desktop's File › Connect.
''' </summary>
<Collection("WinForms")>
Public Class UnitsLayoutsPreferencesTests

    ''' <summary>
    ''' Changing the unit system updates a screen that is already open and is also kept for the next
    ''' start of the desktop.
    ''' </summary>
    <Fact>
    Public Sub MetricUnitsReachTheOpenScreenAndTheNextStart()
        Dim Desk As Desktop.DesktopForm = Nothing
        ' NewAddIn fills Desk through its argument, so Desk is Nothing only until this call
        ' returns.
        Dim AddIn = AddInTests.NewAddIn(Desk)
        Desk.Show()
        Try
            Dim Vehicles = Screen(Desk, "VehicleEditor")
            ' A lambda, so each call reads the label again after the unit system changes.
            Dim Load = Function() All(Vehicles).OfType(Of Label).Single(Function(l) l.Text.StartsWith("Standard Load")).Text
            Assert.Equal("Standard Load (lb)", Load())
            Desk.SetUnitSystem("Metric")
            Assert.Equal("Standard Load (kg)", Load())
            Assert.False(CType(AddIn, IDataContext).EnglishUnitsSelected)
            ' A second desktop started under the same name can only show Metric if the choice was
            ' saved.
            Dim Again As New Desktop.DesktopForm
            DesktopController.Start("AddInTests", Again)
            Assert.Equal("Metric", Again.CurrentUnitSystem)
        Finally
            ' English is restored so later tests in the shared collection start from the default
            ' units.
            Desk.SetUnitSystem("English")
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GridLayoutIsSavedIntoADataFolderNotMadeYet()
        ' A fresh folder name under the temp path, so the "share" folder below it does not exist
        ' when the layout is saved.
        Dim Root = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N"))
        Dim Layouts As New GridLayouts
        Layouts.ReadUserData(IO.Path.Combine(Root, "share"))
        Dim Layout As New DefIDescribeAGridLayout(30, 21, "Black", "Black", True, 0, "Arial", 8.25F, FontStyle.Regular)
        Layout.Columns.Add(New DefIDescribeAGridColumn("Quantity", "Quantity", 80, False, 3, 0, IDescribeAGridColumn.SortDirectionEnum.None))
        Layouts("contingency pci|grdDistresses", "contingency pci|grdDistresses") = Layout
        ' A second GridLayouts reads from disk, so these asserts pass only if the first one wrote
        ' the file. The 21 and False come from the row height and column visibility passed above.
        Dim Again As New GridLayouts
        Again.ReadUserData(IO.Path.Combine(Root, "share"))
        Assert.Equal(21, Again("contingency pci|grdDistresses", "contingency pci|grdDistresses").RowHeight)
        Assert.False(Again("contingency pci|grdDistresses", "contingency pci|grdDistresses").Columns.Single.Visible)
        IO.Directory.Delete(Root, True)
    End Sub

    <Fact>
    Public Sub ConfigurationPreferenceIsKeptInTheDatabaseAndConnectInThePreferences()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim Tools = CType(AddInTests.NewAddIn(Desk), IHaveSharedTools)
        Desk.Show()
        Try
            Tools("ShowRealProperty") = "True"
            Assert.True(Tools.ShowAssetTags)
            ' The key differs only in case, yet the check below expects a single row.
            Tools("SHOWREALPROPERTY") = "False"
            Assert.False(Tools.ShowAssetTags)
            ' The stored key is upper-cased and prefixed.
            Assert.Equal({"PCASE7.SHOWREALPROPERTY"}, AddInTests.Column("SELECT UID_CPUniqueID FROM ConfigurationPreferences"))
            Assert.Equal({"False"}, AddInTests.Column("SELECT Value FROM ConfigurationPreferences"))

            ' An empty connection string changes nothing; another one is used from the next start on.
            Dim Server As String = Desk.ServerConnectString.Replace("127.0.0.1", "localhost")
            Desk.Connect("")
            Assert.Equal("", DesktopController.Preferences.dbConnectString)
            Desk.Connect(Server)
            Dim Again As New Desktop.DesktopForm
            DesktopController.Start("AddInTests", Again)
            Again.OpenLastDatabase()
            Assert.Empty(Again.Log)
            Assert.Contains("localhost", DesktopController.DataManager.ConnectionString)
            Assert.Equal("False", CType(Again.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), IHaveSharedTools)("ShowRealProperty"))
        Finally
            ' Clearing the stored connect string keeps later starts from using this server.
            DesktopController.Preferences.dbConnectString = ""
            Desk.Close()
        End Try
    End Sub
End Class
