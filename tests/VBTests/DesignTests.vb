Imports pc07
Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes
Imports Xunit

''' <summary>
''' Job 8: pavements designed on a section of a design project (DesignLayerSet.Calculate through WelleRia and the
''' engine stand-in, whose zeros leave the CBR and k models without a controlling vehicle).
''' </summary>
Public Class DesignTests
    ''' <summary>
    ''' Builds a design project with one feature record on a new section, a pattern "Trucks" of two
    ''' new custom vehicles, and one design tied to that record, saved before return. Desk and
    ''' Pattern are ByRef so tests can reach the log and the pattern. Project is optional and stays
    ''' Nothing for callers that omit it.
    ''' </summary>
    Friend Shared Function NewDesign(ByRef Desk As Desktop.DesktopForm, ByRef Pattern As ITrafficPattern, Optional ByRef Project As IAmDaldaraProject = Nothing) As IDesign
        Dim AddIn = AddInTests.NewAddIn(Desk)
        Project = CType(AddIn.Projects.CreateNewDesignProject("Design", #1/3/2020#, Nothing), IAmDaldaraProject)
        Dim FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(AddInTests.NewSection(Desk))
        Dim Vehicles = CType(AddIn, SMS04AddIn.ORMapping.IDataContext).Vehicles
        Pattern = Project.Traffic.newTrafficPattern("Trucks", "Airfield")
        For Each Name In {"Truck", "Tanker"}
            Dim Vehicle = Vehicles.Create()
            Vehicle.Name = Name
            ' Add returns the new vehicle's ID, which the traffic item refers to. Truck is added
            ' first, so Tanker ends up as the last member.
            Pattern.newTrafficItem(Vehicles.Add(Vehicle), True, Nothing)
        Next
        Dim Design = CType(Project, IHaveDesigns).Design.DesignsCollection.AddNewItem()
        Design.UID_EvaluationFDR = FDR.UniqueID
        ' SaveChanges stores the design after its feature record is set.
        Design.SaveChanges()
        Return Design
    End Function

    ''' <summary>A layer model of the given structure and model, an asphalt surface on a subgrade.</summary>
    Private Shared Function NewLayerModel(Design As IDesign, Name As String, PavementStructure As String, Model As String, Pattern As ITrafficPattern) As IDesignLayerset
        ' Every layer model gets the same fixed code string, the pattern's ID, False and 0.
        ' Id2DBUID turns the layer and material type IDs into database UIDs.
        Dim LayerModel = Design.AddLayerModel(Name, PavementStructure, Model, "0-A-RunwayEndsPrimaryTaxiways", Pattern.UniqueID, False, 0)
        LayerModel.AddNewLayer(LayerTypes.Id2DBUID(LayerTypes.TypeIDs.AC), MaterialTypes.Id2DBUID(MaterialTypes.TypeIDs.ACALLBIT), True)
        LayerModel.AddNewLayer(LayerTypes.Id2DBUID(LayerTypes.TypeIDs.SUBG), MaterialTypes.Id2DBUID(MaterialTypes.TypeIDs.COHCUT), True)
        Return LayerModel
    End Function

    <Fact>
    Public Sub FlexibleDesignsAreCalculated()
        Dim Desk As Desktop.DesktopForm = Nothing, Pattern As ITrafficPattern = Nothing
        Dim Design = NewDesign(Desk, Pattern)
        ' Three models on one pattern: layered elastic and CBR on flexible pavement, and CBR on a
        ' flexible shoulder.
        Dim LayeredElastic = NewLayerModel(Design, "LE", PavementStructureType.UniqueIDs.Flexible, "LE_CalculationModel", Pattern)
        Dim Shoulder = NewLayerModel(Design, "Shoulder", PavementStructureType.UniqueIDs.ShouldersFlexible, "CBR_CalculationModel", Pattern)
        Dim CBR = NewLayerModel(Design, "CBR", PavementStructureType.UniqueIDs.Flexible, "CBR_CalculationModel", Pattern)
        Dim Shown = Dismissing(Sub()
                                   For Each LayerModel In {LayeredElastic, Shoulder, CBR}
                                       LayerModel.Calculate(Nothing, LayerModel)
                                   Next
                               End Sub)
        ' The stand-in's zeros name no controlling vehicle for the CBR model: its error is shown and it stays to be calculated.
        Assert.Equal({"Error Encountered"}, Shown)
        ' SYS_Dirty comes back as a Boolean, so ToString gives True or False; rows sort by name,
        ' CBR before LE before Shoulder.
        Dim Saved = SMS04.ApplicationAddIns.Standalone.DesktopController.DataManager.OpenDataset("SELECT Name, SYS_Dirty FROM Evaluation_LayerSet ORDER BY Name", "", "").Tables(0).Rows.Cast(Of DataRow)
        ' Of the two CBR models, only the main flexible one stays dirty; the shoulder, with the
        ' same model, is saved as calculated.
        Assert.Equal({"CBR True", "LE False", "Shoulder False"}, Saved.Select(Function(r) r("Name").ToString & " " & r("SYS_Dirty").ToString))
        ' The single log entry matches the single error dialog.
        Assert.Single(Desk.Log)
    End Sub

    <Fact>
    Public Sub FrostDesignWithoutAFrostStationIsCalculated()
        Dim Desk As Desktop.DesktopForm = Nothing, Pattern As ITrafficPattern = Nothing, Project As IAmDaldaraProject = Nothing
        Dim Design = NewDesign(Desk, Pattern, Project)
        ' Frost is flagged on the project while no frost station is set. The calculation must
        ' still run without a dialog and save the model clean.
        CType(Project, IHaveProjectProperties).EvidenceOfFrost = True
        Dim LayeredElastic = NewLayerModel(Design, "LE", PavementStructureType.UniqueIDs.Flexible, "LE_CalculationModel", Pattern)
        Assert.Empty(Dismissing(Sub() LayeredElastic.Calculate(Nothing, LayeredElastic)))
        Assert.Equal({"False"}, AddInTests.Column("SELECT SYS_Dirty FROM Evaluation_LayerSet WHERE Name = 'LE'"))
    End Sub

    <Fact>
    Public Sub DesignLayerModelWithoutLayersIsNoMat()
        Dim Desk As Desktop.DesktopForm = Nothing, Pattern As ITrafficPattern = Nothing
        ' NewLayerset gives a design layer model with no layers at all.
        Dim LayerModel = NewDesign(Desk, Pattern).NewLayerset("Empty")
        Assert.Empty(LayerModel.OrderedLayers)
        Assert.False(LayerModel.LayersetIsMat)
    End Sub

    <Fact>
    Public Sub DesignNeedsTrafficAndAKnownModel()
        Dim Desk As Desktop.DesktopForm = Nothing, Pattern As ITrafficPattern = Nothing, Project As IAmDaldaraProject = Nothing
        Dim Design = NewDesign(Desk, Pattern, Project)
        Dim Unknown = NewLayerModel(Design, "Unknown", PavementStructureType.UniqueIDs.ShouldersFlexible, "CBR_CalculationModel", Pattern)
        ' The analysis type code is overwritten with one Calculate does not recognise, and
        ' Calculate must reject it with an ArgumentException carrying exactly this message.
        Unknown.UID_DSAnalysisTypeCode = "Thickness_Model"
        Assert.Equal("Unknown design calculation type", Assert.Throws(Of ArgumentException)(Sub() Unknown.Calculate(Nothing, "")).Message)
        Dim Empty = Project.Traffic.newTrafficPattern("Empty", "Airfield")
        Dim NoTraffic = NewLayerModel(Design, "No traffic", PavementStructureType.UniqueIDs.Flexible, "LE_CalculationModel", Pattern)
        ' Pointing a model at a pattern without items makes Calculate reject it with a message
        ' containing "has no traffic".
        NoTraffic.UID_DSGNTPUniqueId = Empty.UniqueID
        Assert.Contains("has no traffic", Assert.Throws(Of ArgumentException)(Sub() NoTraffic.Calculate(Nothing, "")).Message)
    End Sub

    <Fact>
    Public Sub ControllingTrafficOfACalculatedDesignIsReadBackAndReported()
        Dim Desk As Desktop.DesktopForm = Nothing, Pattern As ITrafficPattern = Nothing, Project As IAmDaldaraProject = Nothing
        Dim Design = NewDesign(Desk, Pattern, Project)
        ' Tanker was added second in NewDesign, so it is the last member.
        Dim Tanker = Pattern.TrafficCollection.Members.Last
        ' The controlling vehicle chosen by hand
        Pattern.AutoDetect = False
        Pattern.UID_TPControllingTraffic = Tanker.UniqueID
        ' The pattern is saved through its ISaveChanges interface before the model is calculated.
        CType(Pattern, SMS04AddIn.ORMapping.ISaveChanges).SaveChanges()
        Dim CBR = NewLayerModel(Design, "CBR", PavementStructureType.UniqueIDs.Flexible, "CBR_CalculationModel", Pattern)
        ' A unique .xls path in the temp folder receives the report. Finally deletes it even when
        ' an assertion fails, and File.Delete does not throw if the file was never written.
        Dim File = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".xls")
        Try
            CBR.Calculate(Nothing, CBR)
            Dim Controlling = CBR.DesignControllingTraffic
            Assert.Equal(Tanker.UID_Vehicle, Controlling.UID_VehicleId)
            ' The pattern's two items and the controlling pseudo-item of the serialized copy
            Assert.Equal(Pattern.TrafficCollection.Members.Select(Function(t) t.UniqueID).Concat({"controlling"}).OrderBy(Function(u) u), Controlling.TrafficCollection.Members.Select(Function(t) t.UniqueID).OrderBy(Function(u) u))
            ' While the report runs, the form named DialogForm is handled by saving to the temp
            ' path.
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(d) UICommonTests.SaveAs(d, File)}})
                Dim Report As New obvoVan.Reports_Design(New SMS04AddInUITests.ReportData)
                Report.ReportAllDesignsInProject(New SMS04AddIn.UI.ProgressForAsync(Desk, False), Project, CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pc07.DS.pcAddIn))
                Report.SaveProjectDesignsReport()
            End Using
            Using fs = IO.File.OpenRead(File)
                Dim Sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0)
                ' LastRowNum is zero-based, hence the +1. GetRow returns Nothing for rows never
                ' written, and those are skipped; every remaining cell is flattened to text.
                Dim Cells = Enumerable.Range(0, Sheet.LastRowNum + 1).Where(Function(r) Sheet.GetRow(r) IsNot Nothing).SelectMany(Function(r) Sheet.GetRow(r).Cells.Select(Function(c) c.ToString)).ToList
                Assert.Contains("Trucks", Cells)
                ' The sheet must name the pattern and show Tanker in exactly two cells.
                Assert.Equal(2, Cells.Where(Function(c) c = "Tanker").Count)
            End Using
            Assert.Empty(Desk.Log)
        Finally
            ' Closing the desktop in Finally runs whether or not the assertions pass.
            Desk.Close()
            IO.File.Delete(File)
        End Try
    End Sub

    ''' <summary>Runs the action, closing each modal dialog as it opens (it would hold the run); gives their captions.</summary>
    Friend Shared Function Dismissing(Action As Action) As List(Of String)
        Dim Shown As New List(Of String)
        ' A Windows Forms timer ticks through the message loop, and a modal dialog runs its own
        ' loop, so the handler runs while the dialog blocks Action. Each check comes 200 ms after
        ' the last.
        Using Timer As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler Timer.Tick, Sub()
                                       ' ToList copies the open forms first, since closing one
                                       ' changes Application.OpenForms during the loop.
                                       For Each Frm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
                                           Shown.Add(Frm.Text)
                                           Frm.Close()
                                       Next
                                   End Sub
            ' Action runs on this thread with the timer enabled. Leaving the Using after it
            ' returns disposes the timer, so dialogs opened later are not closed.
            Action()
        End Using
        Return Shown
    End Function
End Class
