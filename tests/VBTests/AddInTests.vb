Imports SMS04.ApplicationAddIns
Imports SMS04.ApplicationAddIns.Standalone
Imports pc07
Imports pc07.DS
Imports Xunit
Imports KV = System.Collections.Generic.KeyValuePair(Of String, String)

''' <summary>
''' The add-in (parts 007-012) as the desktop loads it from the addins folder, on a new database of the SQL Server stand-in.
''' Each job is checked in the add-in's objects and in what reached the database.
''' </summary>
Public Class AddInTests
    ''' <summary>
    ''' Resolved once from the test run's base directory, three levels up and then into bin/addins;
    ''' GetFullPath folds the ".." segments into an absolute path, which NewAddIn gives to the
    ''' preferences as the add-in directory.
    ''' </summary>
    Private Shared ReadOnly AddInFolder As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "bin", "addins"))

    ''' <summary>
    ''' Builds a fresh desktop for the caller and returns the add-in it loaded; Desk is ByRef so
    ''' tests can reach its log and actions. Start comes first because the preferences are reached
    ''' through DesktopController afterwards. The connect string and add-in directory are set before
    ''' NewDatabase, and the add-in is looked up only after the database exists.
    ''' </summary>
    Friend Shared Function NewAddIn(ByRef Desk As Desktop.DesktopForm) As pcAddIn
        Desk = New Desktop.DesktopForm
        DesktopController.Start("AddInTests", Desk)
        DesktopController.Preferences.dbConnectString = ""
        DesktopController.Preferences.smsAddInDirectory = AddInFolder
        ' A GUID in "N" format is 32 hex digits without hyphens, so each call names a new
        ' 33-character database starting with T. No two tests share data, which is why later
        ' queries can scan whole tables.
        Desk.NewDatabase("T" & Guid.NewGuid.ToString("N"))
        ' CType gives Nothing if no add-in of that type name comes back, and throws if the object
        ' is of another type.
        Return CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pcAddIn)
    End Function

    ''' <summary>
    ''' Shorthand for the common start: a new add-in and a base evaluation named "Evaluation" with a
    ''' fixed date and Nothing as the last argument.
    ''' </summary>
    Private Shared Function NewEvaluation(ByRef Desk As Desktop.DesktopForm) As IAmDaldaraProject
        Return NewAddIn(Desk).Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing)
    End Function

    ''' <summary>The first column of what a query gives on the open database.</summary>
    Friend Shared Function Column(SQL As String) As IEnumerable(Of String)
        ' Runs the query, takes the first table and turns each row's first field into text; a
        ' DBNull field becomes an empty string. ToList fixes the result, so assertions that
        ' compare sequences depend on each query's ORDER BY.
        Return DesktopController.DataManager.OpenDataset(SQL, "", "").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).ToList
    End Function

    ''' <summary>A host section, AIR::RW1::01, with a latest PCI of 70.</summary>
    Friend Shared Function NewSection(Desk As Desktop.DesktopForm) As String
        ' Each PerformAction refills Result, and its first pair's value is the unique ID of what
        ' was just created. That ID becomes the parent key of the next call, from network to
        ' branch to section.
        Dim Result As IList(Of KV) = Nothing
        Desk.PerformAction(PerformActionNames.CreateNewNetwork, New List(Of KV) From {New KV("NetworkID", "AIR")}, Result)
        Desk.PerformAction(PerformActionNames.CreateNewBranch, New List(Of KV) From {New KV("UID_NUniqueID", Result(0).Value), New KV("BranchID", "RW1")}, Result)
        Desk.PerformAction(PerformActionNames.CreateNewSection, New List(Of KV) From {New KV("UID_BUniqueID", Result(0).Value), New KV("SectionID", "01")}, Result)
        ' WHERE 1 = 0 fetches no rows but still gives the Conditions schema, so AddNew yields an
        ' empty row with every column to fill.
        Dim Conditions = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [Conditions] WHERE 1 = 0", "Conditions", "", "")
        Dim Row As DataRowView = Conditions.Datasource.AddNew
        ' The row gets its own ID and points at the section through UID_CSUniqueID. The PCI
        ' measure marked latest with value 70 is what a copied feature record later reads back as
        ' its PCI.
        Row("UID_CUniqueID") = Guid.NewGuid.ToString("N")
        Row("UID_CSUniqueID") = Result(0).Value
        Row("UID_CMeasureUniqueID") = "PCI"
        Row("SYS_Latest") = True
        Row("Condition") = 70.0
        Row("Pct Load") = 20.0
        ' A row from AddNew stays pending until EndEdit adds it to the table; only then does
        ' Update write it to the database.
        Row.EndEdit()
        Conditions.Update()
        ' Result still holds the section call's answer, so this is the section's unique ID.
        Return Result(0).Value
    End Function

    ''' <summary>
    ''' Test data files sit two levels above the base directory in CSTests/Data. Unlike AddInFolder,
    ''' the path is not normalised, and file APIs accept it as it is.
    ''' </summary>
    Private Shared Function DataFile(Name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "CSTests", "Data", Name)
    End Function

    <Fact>
    Public Sub ProjectsAreCreatedGivenASectionAndCopied()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim AddIn = NewAddIn(Desk)
        ' A design project is made alongside the evaluation so the list of design projects can be
        ' checked to hold it alone.
        Dim Eval As IAmDaldaraProject = AddIn.Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing)
        Dim Design = CType(AddIn.Projects.CreateNewDesignProject("Design", #1/3/2020#, Nothing), IAmDaldaraProject)
        Dim Section As String = NewSection(Desk)
        ' The feature record ties the section to the evaluation. SaveChanges persists it before
        ' the copy, whose records are checked in the database below.
        Eval.FeatureDataRecords.AddNewFeatureDataRecord(Section)
        Eval.SaveChanges()
        ' The boolean options are passed as they stand; the test relies on the copy carrying the
        ' section's feature record along with its PCI.
        Dim Copy = Eval.CopyBaseEvaluation("Copy", #2/2/2020#, False, False, True, False, False, False, False, New Progress(Of Tuple(Of String, Integer)), Nothing)
        ' An empty log means nothing above reported an error through the desktop.
        Assert.Empty(Desk.Log)
        Assert.Equal({"Design"}, AddIn.Projects.ProjectsForDesign.Select(Function(p) p.ProjectName))
        ' Single throws unless the copy holds exactly one assigned record, so a lost section and a
        ' duplicated one both fail here.
        Dim Copied = Copy.FeatureDataRecords.Single(Function(f) Not f.IsUnassigned)
        ' The location name joins the network, branch and section IDs with "::", and 70 is the
        ' latest PCI written by NewSection.
        Assert.Equal({"AIR::RW1::01", "70"}, {Copied.LocationName, Copied.PCI.ToString})
        Assert.Equal({"Copy", "Design", "Evaluation"}, Column("SELECT ProjectName FROM PCProjects ORDER BY ProjectName"))
        ' Two records point at the section: the evaluation's own and the copy's.
        Assert.Equal(2, Column("SELECT UID_FDRProjectUniqueID FROM FeatureDataRecords WHERE UID_LocationUniqueID = '" & Section & "'").Count)
    End Sub

    <Fact>
    Public Sub TrafficPatternHoldsTwoVehicles()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim Pattern = NewEvaluation(Desk).Traffic.newTrafficPattern("Two vehicles", "Airfield")
        ' Each newTrafficItem adds to the pattern's collection and to the [Traffic] table under
        ' the pattern's UniqueID, which is what both assertions count.
        Pattern.newTrafficItem("V1", True, Nothing)
        Pattern.newTrafficItem("V2", True, Nothing)
        Assert.Equal(2, Pattern.TrafficCollection.Count)
        Assert.Equal({"V1", "V2"}, Column("SELECT UID_Vehicle FROM [Traffic] WHERE UID_TRFCPTRNUniqueID = '" & Pattern.UniqueID & "' ORDER BY UID_Vehicle"))
    End Sub

    <Fact>
    Public Sub SeasonSetTakesItsSeasonsFromATable()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim SeasonSets = NewEvaluation(Desk).SeasonSets.SeasonSetsCollection
        ' A new season set starts with one season row, which GetSeasonSetData returns for editing.
        Dim TwoSeasons = SeasonSets.newSeasonSetObject("Two seasons", True, False, True)
        Dim Data = SeasonSets.GetSeasonSetData(TwoSeasons.UniqueID)
        ' The first season is cut to end at day 180 and a second row is appended. The Rows.Add
        ' values fill columns by position, in the table's column order.
        Data.Tables(0).Rows(0)("EndingDay") = 180
        Data.Tables(0).Rows.Add(180, 100, 2, 181, 0)
        ' CreateOrAdjustSeasonsets writes the edited table back to the set; the list of design
        ' layer sets passed with it is empty.
        SeasonSets.CreateOrAdjustSeasonsets(TwoSeasons.UniqueID, Data, New List(Of pcToolsCore.IDesignLayerset))
        Dim Seasons = SeasonSets.GetSeasonSetData(TwoSeasons.UniqueID).Tables(0).Rows.Cast(Of DataRow)
        ' Read back, the first season spans days 1 to 180, and the second starts at 181 with its
        ' EndingDay given as 180.
        Assert.Equal({"1-180", "181-180"}, Seasons.Select(Function(r) r("StartingDay").ToString & "-" & r("EndingDay").ToString))
        ' The all-year set keeps its single season, so adjusting one set leaves the other as it
        ' was.
        Assert.Single(SeasonSets.AllYear.SeasonItems)
        ' StartingDay values come back as text, "1" and "181", in the query's order.
        Assert.Equal({"1", "181"}, Column("SELECT StartingDay FROM Seasons WHERE UID_SEASNSETUniqueID = '" & TwoSeasons.UniqueID & "' ORDER BY StartingDay"))
    End Sub

    <Fact>
    Public Sub SeasonSetIsCopiedIntoANewSetsManager()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim AddIn = NewAddIn(Desk)
        Dim Source = AddIn.Projects.CreateNewBaseEvaluation("Source", #1/2/2020#, Nothing)
        Dim TwoSeasons = Source.SeasonSets.SeasonSetsCollection.newSeasonSetObject("Two seasons", True, False, True)
        Dim Target = AddIn.Projects.CreateNewBaseEvaluation("Target", #1/3/2020#, Nothing)
        ' The manager works for the target project, which must implement ISaveChanges or the cast
        ' throws.
        Dim Manager As New SeasonSetsManager(CType(Target, SMS04AddIn.ORMapping.ISaveChanges), AddIn)
        Dim SetMap As New Dictionary(Of String, String), SeasonMap As New Dictionary(Of String, String)
        ' CopyFromOtherCollection fills both maps from source IDs to the IDs of the copies.
        ' Indexing SetMap throws KeyNotFoundException if the set was not mapped.
        Manager.CopyFromOtherCollection({TwoSeasons}, SetMap, SeasonMap)
        ' The copy is looked up in the database under its mapped ID and must keep the source's
        ' name.
        Assert.Equal({"Two seasons"}, Column("SELECT SeasonSetName FROM SeasonSets WHERE UID_SEASNSETUniqueID = '" & SetMap(TwoSeasons.UniqueID) & "'"))
    End Sub

    <Fact>
    Public Sub FwdFileIsReadIntoAnNdtFileOfTheProject()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim Project = NewEvaluation(Desk)
        Dim FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(NewSection(Desk))
        ' newFile gets the file name, the feature record it belongs to and the file's whole text;
        ' the expected values below come from that data file.
        Project.NDTFWD.newFile("fwd18_3.txt", FDR.UniqueID, IO.File.ReadAllText(DataFile("fwd18_3.txt")))
        Dim File = Project.NDTFWD.Files.Single
        Assert.Equal(#3/15/2024#, File.TestDate)
        ' Sensor offsets are compared in the file's sensor order.
        Assert.Equal({0.0, 300.0, 600.0}, File.Sensors.Select(Function(s) s.XOffset))
        Assert.Equal(700.0, File.Stations.Last.Drops.Single.LoadValue)
        ' One NDTStation row must be stored for each station in the parsed file.
        Assert.Equal(File.Stations.Count, Column("SELECT UID_StationID FROM NDTStation WHERE UID_StationFileUID = '" & File.UniqueID & "'").Count)
    End Sub

    <Fact>
    Public Sub DcpTestIsReadFromAFileAndLayered()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim Project = NewEvaluation(Desk)
        Dim FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(NewSection(Desk))
        ' A DCP test evaluation has to exist first, because Parse is reached through the project's
        ' single test evaluation and Single throws on none.
        Project.DCP.AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.DCPTest, FDR.UniqueID)
        Dim Tests As List(Of IAmADCPTest)
        Using Stream = IO.File.OpenRead(DataFile("dcp_af.txt"))
            ' ToList runs inside the Using, so every test is read while the stream is still open,
            ' even if Parse yields lazily.
            Tests = Project.DCP.TestEvaluations.Single.Parse("T1", Stream).ToList
        End Using
        ' The layer-set evaluation is a separate evaluation on the same record; its collection
        ' supplies the layer set the parsed tests are attached to.
        Project.DCP.AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.DCPLayerSet, FDR.UniqueID)
        Dim LayerSet As IAmADCPLayerSet = Project.DCP.LayerModelEvaluations.Single.DCP_LayersetsCollection.AddNewItem("", True)
        LayerSet.AddTests(Tests)
        ' Layers are generated from the attached tests by simple average with 2 as the last
        ' argument, and the call must report success.
        Assert.True(LayerSet.AutoGenerateLayers(Nothing, Tests, IAmADCPLayerSet.CBRLayerCalculationOptions.SimpleAverage, 2))
        Assert.Equal(4, Tests.Single.Readings.Count)
        Assert.NotEmpty(LayerSet.OrderedLayers)
        ' The query reads every DCP reading in the database, which here are only this test's four,
        ' in SortNumber order.
        Assert.Equal({"0", "5", "5", "2"}, Column("SELECT Blows FROM DCPReadings ORDER BY SortNumber"))
    End Sub

    <Fact>
    Public Sub ApeAndLeepEvaluationsAreAddedToASection()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim AddIn = NewAddIn(Desk)
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing)
        Dim FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(NewSection(Desk))
        ' Evaluations added through the add-in return their unique IDs, which must match the ones
        ' the project's collections hold.
        Dim APE As String = AddIn.AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.APE, FDR.UniqueID)
        Dim LEEP As String = AddIn.AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.LEEP, FDR.UniqueID)
        ' Only LEEP gets a layer set, which is why the statuses differ: APE has no layer sets,
        ' while LEEP has one but no results.
        Project.APE_Leep.LEEPEvaluations.Single.NewLayerset("LEEP")
        Assert.Equal({APE, LEEP}, {Project.APE_Leep.APEEvaluations.Single.UniqueID, Project.APE_Leep.LEEPEvaluations.Single.UniqueID})
        Assert.Equal({"no layer sets", "no results"}, {FDR.APEStatus, FDR.LEEPStatus})
        ' The evaluation table records each type as text, and the ORDER BY puts APE before LEEP.
        Assert.Equal({"APE", "LEEP"}, Column("SELECT SYS_EvaluationType FROM Evaluation WHERE UID_EvaluationFDR = '" & FDR.UniqueID & "' ORDER BY SYS_EvaluationType"))
    End Sub

    <Fact>
    Public Sub LayerModelsTurnedRigidGetAConcreteSurface()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim AddIn = NewAddIn(Desk)
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing)
        Dim FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(NewSection(Desk))
        AddIn.AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.APE, FDR.UniqueID)
        AddIn.AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.LEEP, FDR.UniqueID)
        ' Core logs and PPD are reached through interfaces the project also implements; a project
        ' without them would fail the cast.
        CType(Project, IHaveCoreLog).CoreLogs.AddEvaluationOrTestForFDR(Project.UniqueID, FDR.UniqueID)
        CType(Project, IHavePPD).PPD.AddEvaluationOrTestForFDR(Project.UniqueID, FDR.UniqueID)
        Project.DCP.AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.DCPLayerSet, FDR.UniqueID)
        ' One layer set from each of the five evaluation kinds goes through the same switch.
        For Each LayerSet As pcToolsCore.ILayerSet In {Project.APE_Leep.APEEvaluations.Single.NewLayerset("APE"), Project.APE_Leep.LEEPEvaluations.Single.NewLayerset("LEEP"),
                                                       CType(Project, IHaveCoreLog).CoreLogs.All.Single.NewLayerset("Core"), Project.DCP.LayerModelEvaluations.Single.DCP_LayersetsCollection.AddNewItem("", True),
                                                       CType(Project, IHavePPD).PPD.AllEvaluations.Single.NewLayerset("PPD")}
            ' Clearing first means the one layer left after the switch is the one the switch
            ' added.
            LayerSet.Layers_Clear()
            Dim Surface = CType(LayerSet, pcToolsCore.IHaveSurfaceCategory)
            ' Flexible is set first so that setting rigid is a change from flexible, whatever
            ' category the new layer set began with.
            Surface.UID_SurfaceTypeCategory = pcToolsCore.StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory
            Surface.UID_SurfaceTypeCategory = pcToolsCore.StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory
            ' OrderedLayers.Single also checks that exactly one layer results, and that it is a
            ' PCC surface.
            Assert.Equal(pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC, LayerSet.OrderedLayers.Single.LayerTypeID)
        Next
    End Sub

    ''' <summary>
    ''' A collector that discards every read result; the import only needs something to report to.
    ''' </summary>
    Private Class ReadResults
        Implements SMS04AddIn.ORMapping.ICollectXMLReadResults
        Public Sub AddResult(entityName As String, locationDescription As String, readResult As String) Implements SMS04AddIn.ORMapping.ICollectXMLReadResults.AddResult
        End Sub
    End Class

    <Fact>
    Public Sub ProjectSectionsComeBackFromItsXmlExport()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim Project = NewEvaluation(Desk)
        Dim Section As String = NewSection(Desk)
        Dim FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(Section)
        ' GetTempFileName creates an empty file under a unique name, which becomes the export's
        ' target.
        Dim File As String = IO.Path.GetTempFileName
        Dim Message As String = ""
        ' On failure, Message carries the export's text into the assertion's message.
        Assert.True(Project.ExportToXMLFile(File, New Progress(Of Tuple(Of String, Integer)), Message), Message)
        ' Deleting the record and checking that it is gone makes the import the only source of the
        ' record found afterwards.
        Project.DeleteFDRAndAssociatedEvaluations(FDR)
        Assert.DoesNotContain(Project.FeatureDataRecords, Function(f) f.UID_LocationUniqueID = Section)
        Assert.True(Project.ImportFromXMLFile(File, New Progress(Of Tuple(Of String, Integer)), New ReadResults, Message), Message)
        ' The record returns with the same location ID and name, both in the object model and in
        ' the database.
        Assert.Equal("AIR::RW1::01", Project.FeatureDataRecords.Single(Function(f) f.UID_LocationUniqueID = Section).LocationName)
        Assert.Equal({"AIR::RW1::01"}, Column("SELECT LocationName FROM FeatureDataRecords WHERE UID_LocationUniqueID = '" & Section & "'"))
    End Sub
    <Fact>
    Public Sub CustomVehicleJoinsTheCatalogueAndIsSaved()
        Dim Desk As Desktop.DesktopForm = Nothing
        ' Vehicles are reached through the add-in's data context interface.
        Dim Vehicles = CType(NewAddIn(Desk), SMS04AddIn.ORMapping.IDataContext).Vehicles
        Dim Vehicle = Vehicles.Create()
        Vehicle.Name = "Custom"
        ' Add returns the new vehicle's ID. The catalogue's dictionary must hold this very
        ' instance, and the database row must be flagged Custom = 1.
        Dim UID As String = Vehicles.Add(Vehicle)
        Assert.Same(Vehicle, Vehicles.Dictionary()(UID))
        Assert.Equal({"Custom"}, Column("SELECT Name FROM Vehicles WHERE Custom = 1 AND VehicleId = '" & UID & "'"))
    End Sub
End Class
