Imports SMS04.ApplicationAddIns
Imports SMS04.ApplicationAddIns.Standalone
Imports pc07
Imports pc07.DS
Imports pcToolsCore
Imports Xunit
Imports KV = System.Collections.Generic.KeyValuePair(Of String, String)

''' <summary>
''' FWD files and their back-calculation, and DCP files, through the add-in as the desktop loads it, on a new
''' database of the SQL Server stand-in.
''' </summary>
Public Class NdtDcpClimateTests
    ''' <summary>
    ''' Builds a fresh base evaluation and then a network "AIR", branch "RW1" and section "01"
    ''' through desktop actions. The first value each action returns is the new item's unique ID,
    ''' which becomes the parent ID of the next action, and the feature data record is added under
    ''' the section. Desk and FDR are handed back through ByRef.
    ''' </summary>
    Private Shared Function NewProject(ByRef Desk As Desktop.DesktopForm, ByRef FDR As IFeatureDataRecord) As IAmDaldaraProject
        Dim Project = AddInTests.NewAddIn(Desk).Projects.CreateNewBaseEvaluation("Evaluation", #3/15/2024#, Nothing)
        Dim Result As IList(Of KV) = Nothing
        Desk.PerformAction(PerformActionNames.CreateNewNetwork, New List(Of KV) From {New KV("NetworkID", "AIR")}, Result)
        ' The argument list is built before the call, so Result(0) still holds the network's ID
        ' here; the call then replaces Result with the branch's.
        Desk.PerformAction(PerformActionNames.CreateNewBranch, New List(Of KV) From {New KV("UID_NUniqueID", Result(0).Value), New KV("BranchID", "RW1")}, Result)
        Desk.PerformAction(PerformActionNames.CreateNewSection, New List(Of KV) From {New KV("UID_BUniqueID", Result(0).Value), New KV("SectionID", "01")}, Result)
        FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(Result(0).Value)
        Return Project
    End Function

    ''' <summary>
    ''' Data files are found two folders above the test's base directory, under CSTests/Data, so
    ''' this only works while the build output stays at that depth.
    ''' </summary>
    Private Shared Function DataFile(Name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "CSTests", "Data", Name)
    End Function

    ''' <summary>
    ''' Runs the query through the desktop's shared data manager and counts the rows of its first
    ''' table, which lets a test check what was actually written to the database.
    ''' </summary>
    Private Shared Function Count(SQL As String) As Integer
        Return DesktopController.DataManager.OpenDataset(SQL, "", "").Tables(0).Rows.Count
    End Function

    <Fact>
    Public Sub LeepLayerModelIsBackCalculatedFileByFile()
        Dim Desk As Desktop.DesktopForm = Nothing, FDR As IFeatureDataRecord = Nothing
        Dim Project = NewProject(Desk, FDR)
        ' Each file's text is parsed by newFile when it is added; the two parsed files are kept
        ' for their drops.
        Dim Files = {"kuab.txt", "pddx.txt"}.Select(Function(f) Project.NDTFWD.newFile(f, FDR.UniqueID, IO.File.ReadAllText(DataFile(f)))).ToList
        ' Text that isn't a known FWD format throws, and the count below shows the rejected file
        ' was not added.
        Assert.Throws(Of NotSupportedException)(Sub() Project.NDTFWD.newFile("notes.txt", FDR.UniqueID, "Field notes of the survey"))
        Assert.Equal(2, Project.NDTFWD.Files.Count)
        ' The LEEP evaluation is added through the add-in that the desktop loaded, looked up by
        ' its full type name.
        CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pcAddIn).AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.LEEP, FDR.UniqueID)
        Dim LayerSet = CType(Project.APE_Leep.LEEPEvaluations.Single.NewLayerset("LEEP"), ILayerSet)
        ' With no drops saved to the layer set yet, the back-calculation returns Nothing instead
        ' of an empty list.
        Assert.Null(LayerSet.RunBackCalculation(Nothing, Nothing))
        LayerSet.MaxIterationsIn = 15
        LayerSet.BackCalcCurrentUseRMSE = True
        ' The drops of every station of both files are flattened into one list before they are
        ' saved.
        LayerSet.SaveLEEP_NDTs(Files.SelectMany(Function(f) f.Stations).SelectMany(Function(s) s.Drops).Cast(Of NDT_FWD_Readers.IAmAnNDTFWDDropRaw).ToList)
        ' One result a drop, the drops of each file with its own sensors (KUAB: 3 drops, PDDX: 2).
        Assert.Equal(5, LayerSet.RunBackCalculation(Nothing, Nothing).Count)
        ' The run is kept as the layer model's previous settings.
        LayerSet.MaxIterationsIn = 20
        ' Changing the current settings after the run must leave the stored previous settings as
        ' they were (15 iterations, RMSE on).
        LayerSet.BackCalcCurrentUseRMSE = False
        Assert.Equal(15, LayerSet.BackCalcPreviousIterations)
        Assert.True(LayerSet.BackCalcPreviousUseRMSE)
        ' One LEEP_NDT row per back-calculated drop, found by the layer set's ID.
        Assert.Equal(5, Count("SELECT * FROM LEEP_NDT WHERE UID_LEEPNDTLayerset = '" & LayerSet.UniqueID & "'"))
        Assert.Empty(Desk.Log)
    End Sub

    <Fact>
    Public Sub ApeLayerModelWithoutLayersIsNoMat()
        Dim Desk As Desktop.DesktopForm = Nothing, FDR As IFeatureDataRecord = Nothing
        Dim Project = NewProject(Desk, FDR)
        CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pcAddIn).AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.APE, FDR.UniqueID)
        Dim LayerSet = Project.APE_Leep.APEEvaluations.Single.NewLayerset("APE")
        ' A new APE layer set starts with no layers, and with no layers it is not treated as a
        ' mat.
        Assert.Empty(LayerSet.OrderedLayers)
        Assert.False(LayerSet.LayersetIsMat)
    End Sub

    <Fact>
    Public Sub ApeLayerModelWithoutResultsShowsNoAnalysisStructure()
        Dim Desk As Desktop.DesktopForm = Nothing, FDR As IFeatureDataRecord = Nothing
        Dim Project = NewProject(Desk, FDR)
        CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pcAddIn).AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.APE, FDR.UniqueID)
        Dim LayerSet = CType(Project.APE_Leep.APEEvaluations.Single.NewLayerset("APE"), IAmAnAPE_LayerSet)
        Dim Data As DataSet = Nothing, Message As String = ""
        ' Without back-calculation results the call returns False and explains why through the
        ' ByRef message.
        Assert.False(LayerSet.PseudoAnalysisStructureCalculationResults(Data, Message))
        Assert.StartsWith("There are no results", Message)
    End Sub

    <Fact>
    Public Sub DcpLayerModelOfTwoIsRepresentativeOnlyWhenChosen()
        Dim Desk As Desktop.DesktopForm = Nothing, FDR As IFeatureDataRecord = Nothing
        Dim Project = NewProject(Desk, FDR)
        Project.DCP.AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.DCPLayerSet, FDR.UniqueID)
        Dim Models = Project.DCP.LayerModelEvaluations.Single.DCP_LayersetsCollection
        Dim First As IAmADCPLayerSet = Models.AddNewItem("", True), Second As IAmADCPLayerSet = Models.AddNewItem("", True)
        ' Marking the second model as representative leaves the first one unmarked.
        Second.RepresentativeModel = True
        Assert.Equal({False, True}, {First.RepresentativeModel, Second.RepresentativeModel})
    End Sub

    <Fact>
    Public Sub DailyHighsAndLowsInFahrenheitAreSavedInCelsius()
        Dim Desk As Desktop.DesktopForm = Nothing, FDR As IFeatureDataRecord = Nothing
        Dim Project = NewProject(Desk, FDR)
        Dim Readings = Project.TemperatureReadings
        Readings.Rows.Add(Readings.NewRow())
        ' The "New" key marks the row as a record that is still to be inserted.
        Readings.Rows(0)("UID_DailyHighLowTemp") = "New"
        Readings.Rows(0)("DateOfTemp") = #3/10/2024#
        Readings.Rows(0)("High") = 50.0
        Readings.Rows(0)("Low") = 32.0
        ' Assigning the table back is what saves it. The readings go in as Fahrenheit: (50 − 32) ×
        ' 5/9 = 10 °C and (32 − 32) × 5/9 = 0 °C.
        Project.TemperatureReadings = Readings
        Dim Saved = DesktopController.DataManager.OpenDataset("SELECT High, Low FROM DailyHighLowTemp", "", "").Tables(0).Rows.Cast(Of DataRow).Single
        ' Rounding to three places absorbs floating-point error from the conversion.
        Assert.Equal({10.0, 0.0}, {Math.Round(CDbl(Saved("High")), 3), Math.Round(CDbl(Saved("Low")), 3)})
    End Sub

    <Fact>
    Public Sub DcpFileOfTheSmallHammerGetsItsCBRs()
        Dim Desk As Desktop.DesktopForm = Nothing, FDR As IFeatureDataRecord = Nothing
        Dim Project = NewProject(Desk, FDR)
        Project.DCP.AddEvaluationOrTestForFDR(Project.UniqueID, Evaluation_Test_Types.DCPTest, FDR.UniqueID)
        Dim Evaluation = Project.DCP.TestEvaluations.Single
        Using Stream As New IO.MemoryStream(Text.Encoding.UTF8.GetBytes("Blows,Penetration" & vbLf & "5,60"))
            ' Comma-separated text that isn't a recognised DCP file gives a single Nothing, not an
            ' exception.
            Assert.Null(Evaluation.Parse("notes.txt", Stream).Single)
        End Using
        Dim Test As IAmADCPTest
        Using Stream = IO.File.OpenRead(DataFile("dcp_ixririo.txt"))
            ' The name passed to Parse becomes the test's name.
            Test = Evaluation.Parse("T2", Stream).Single
        End Using
        Assert.Equal({"1 - Small", "T2"}, {Test.UID_HammerSize, Test.Name})
        ' Penetration per blow of the small hammer: 10 mm a blow gives CBR 10, 5 mm a blow CBR 21.8.
        Assert.Equal({10.0, 21.8}, Test.Readings.Where(Function(r) r.Blows > 0).OrderBy(Function(r) r.Penetration).Select(Function(r) Math.Round(r.CBR, 1)))
        Assert.Equal(1, Count("SELECT * FROM DCPTest"))
        ' Three reading rows are stored, while only the readings with blows were checked for CBR
        ' above.
        Assert.Equal(3, Count("SELECT * FROM DCPReadings"))
    End Sub
End Class
