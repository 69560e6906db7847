Imports System.Data.SqlClient
Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04.ApplicationAddIns.Standalone
Imports SMS04.DW.Desktop
Imports Xunit

''' <summary>
''' Jobs 1, 2, 19 and 20 as a new user meets them: mistakes made in the File menu leave the desktop on its
''' database, a screen of the Add-ins menu closes from its own button, and the layer values that the
''' database holds in metric units, and a traffic item's load, read in the user's units.
''' </summary>
<Collection("WinForms")>
Public Class StartE70UnitsE2ETests

    ''' <summary>Types the answer into the next name the desktop asks for (a modal input box) and presses OK.</summary>
    Private Shared Sub Answer(Text As String)
        Dim Tm As New Timer With {.Interval = 50}
        AddHandler Tm.Tick, Sub()
                                Dim Box = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                If Box Is Nothing Then Exit Sub
                                Tm.Dispose()
                                Box.Controls.OfType(Of TextBox).Single.Text = Text
                                Box.AcceptButton.PerformClick()
                            End Sub
        Tm.Start()
    End Sub

    <Fact>
    Public Sub FileMenuMistakesLeaveTheDesktopOnItsDatabase()
        Dim Desk As Desktop.DesktopForm = Nothing
        AddInTests.NewAddIn(Desk)
        Desk.Show()
        Dim Name As String = DesktopController.Preferences.LastOpenDatabase
        Dim FileMenu = CType(Desk.MainMenuStrip.Items(MainMenuItems.File), ToolStripMenuItem)
        Try
            ' A name that exists already, then one that doesn't: each is told in the status bar.
            For Each Item In {MainMenuItems.FileNew, MainMenuItems.FileOpen}
                Answer(Name & If(Item = MainMenuItems.FileOpen, "x", ""))
                FileMenu.DropDownItems(Item).PerformClick()
                Assert.Contains(Name, Desk.Controls.OfType(Of StatusStrip).Single.Items(0).Text)
            Next
            Assert.Equal(Name, DesktopController.Preferences.LastOpenDatabase)
            ' A file that is no .e70 file makes no database.
            Assert.ThrowsAny(Of Exception)(Sub() Desk.NewDatabaseFromE70(IO.Path.GetTempFileName, Name & "e"))
            Assert.Throws(Of SqlException)(Sub() Desk.OpenDatabase(Name & "e"))
        Finally
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EvaluationReportsOpenFromTheAddInsMenuAndCloseFromTheirButton()
        Dim Desk As Desktop.DesktopForm = Nothing
        AddInTests.NewAddIn(Desk)
        Desk.Show()
        Try
            CType(Desk.MainMenuStrip.Items(MainMenuItems.AddIns), ToolStripMenuItem).DropDownItems("OpenForm.Reports").PerformClick()
            Dim Reports = Desk.OwnedForms.Single(Function(f) f.Name = "OpenForm.Reports")
            CType(Reports.Controls.Find("cmdClose", True).Single, Button).PerformClick()
            Assert.True(Reports.IsDisposed)
        Finally
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LayerValuesStoredInMetricReadInTheUsersUnits()
        Dim Desk As Desktop.DesktopForm = Nothing, Pattern As ITrafficPattern = Nothing
        Dim Design = DesignTests.NewDesign(Desk, Pattern)
        Desk.Show()
        Try
            Desk.SetUnitSystem("English")
            Dim Model = Design.AddLayerModel("LE", PavementStructureType.UniqueIDs.Flexible, "LE_CalculationModel", "0-A-RunwayEndsPrimaryTaxiways", Pattern.UniqueID, False, 0)
            Dim Layer = Model.AddNewLayer(LayerTypes.Id2DBUID(LayerTypes.TypeIDs.AC), MaterialTypes.Id2DBUID(MaterialTypes.TypeIDs.ACALLBIT), True)
            Assert.Equal(140.0, Layer.uDryWeight) ' the library's 2242.58 kg/m3, in lb/ft3
            Layer.uThickness = 4.0
            Desk.SetUnitSystem("Metric")
            Assert.Equal(2243.0, Layer.uDryWeight)
            Assert.Equal(102.0, Layer.uThickness)
        Finally
            Desk.SetUnitSystem("English")
            Desk.Close()
        End Try
    End Sub

    ''' <summary>A traffic item's load, set in pounds as the traffic screen sets a vehicle's standard load, is stored in kilograms.</summary>
    <Fact>
    Public Sub TrafficLoadStoredInKilogramsReadsInPounds()
        Dim Desk As Desktop.DesktopForm = Nothing, Pattern As ITrafficPattern = Nothing
        DesignTests.NewDesign(Desk, Pattern)
        Try
            Dim Item = Pattern.TrafficCollection.Members.First
            Item.engLoad = 25000.0
            CType(Item, SMS04AddIn.ORMapping.ISaveChanges).SaveChanges()
            Assert.Contains("11339.8", AddInTests.Column("SELECT ROUND(Load, 1) FROM Traffic"))
            ' The second figure is the critical design load, three quarters of the load.
            Assert.Equal({25000.0, 18750.0}, {Item.uLoad, Item.uLoad_CD})
            Desk.SetUnitSystem("Metric")
            Assert.Equal({11339.8, 8505.0}, {Item.uLoad, Item.uLoad_CD})
        Finally
            Desk.SetUnitSystem("English")
            Desk.Close()
        End Try
    End Sub

    ''' <summary>A drainage station gives the project its two-year daily storm, 60 mm (2.36 in), as design storm index.</summary>
    <Fact>
    Public Sub DesignStormIndexOfADrainageStationIsStoredInMillimeters()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim Project = CType(AddInTests.NewAddIn(Desk).Projects.CreateNewDesignProject("Design", #3/15/2024#, Nothing), pc07.IAmDaldaraProject)
        Try
            SpecialDatasetsTests.AddRow("DrainageData", "UID_STN_NAME", "D1", "COUNTRY", "USA", "STATE/PROVINCE", "OH", "STN_NAME", "DAYTON", "Dly_2yr", 60.0, "Metric", True, "ID", 0)
            Project.UID_AnalysisDrainageStateCountryUniqueID = " USA-OH"
            Project.UID_AnalysisDrainageStationUniqueID = "D1"
            Assert.Equal({2.36, 60.0}, {Project.uDesignStormIndex, Math.Round(Project.DesignStormIndex)})
        Finally
            Desk.Close()
        End Try
    End Sub
End Class
