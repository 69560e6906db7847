Imports SMS04.ApplicationAddIns.Standalone
Imports pc07.UI.Common
Imports pcToolsCore.StaticLibraryTypes
Imports Xunit

''' <summary>Finds controls by name and drives the modal dialogs that come up, by their type name, from a timer.</summary>
Friend Module Dialogs
    Friend Iterator Function All(C As Control) As IEnumerable(Of Control)
        For Each Child As Control In C.Controls
            Yield Child
            For Each Grandchild In All(Child)
                Yield Grandchild
            Next
        Next
    End Function

    Friend Function Find(Of T As Control)(C As Control, Name As String) As T
        Return All(C).OfType(Of T).First(Function(x) x.Name = Name)
    End Function

    ''' <summary>Each modal dialog gets its action once while it is shown, after the tick, so it may open dialogs of its own; one without an action is closed.</summary>
    Friend Function Drive(Actions As Dictionary(Of String, Action(Of Form))) As Timer
        Dim Seen As New HashSet(Of Form)
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Seen.RemoveWhere(Function(x) Not x.Visible)
                                For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible AndAlso x.Modal AndAlso Seen.Add(x)).ToList
                                    Dim Act As Action(Of Form) = Nothing
                                    If Actions.TryGetValue(f.GetType.Name, Act) Then f.BeginInvoke(Act, f) Else f.Close()
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    Friend Function Screen(Desk As Desktop.DesktopForm, Action As String) As Form
        Desk.RequestApplicationAction(Action)
        Application.DoEvents()
        Return Desk.OwnedForms.Last(Function(f) f.Name = Action)
    End Function
End Module

''' <summary>
''' Jobs 15, 17 and 23 from the desktop's Add-ins menu: 2.09 data imported through its screen, an on-the-fly PCI
''' entered on its screen for two locations, and the 2.09 compatibility options kept in a layer model.
''' </summary>
<Collection("WinForms")>
Public Class Import209PCICompatibilityTests

    <Fact>
    Public Sub Import209FolderIsReadImportedAndListedInTheChecklist()
        Dim Folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N"))).FullName
        For Each Database In Import209Tests.Source.Tables.Cast(Of DataTable).GroupBy(Function(t) t.TableName.Split("_"c)(0))
            Dim ds As New DataSet(Database.Key)
            For Each t In Database
                Dim Copy = t.Copy
                Copy.TableName = t.TableName.Substring(Database.Key.Length + 1)
                ds.Tables.Add(Copy)
            Next
            ds.WriteXml(IO.Path.Combine(Folder, Database.Key & ".xml"), XmlWriteMode.WriteSchema)
        Next
        Dim Desk As Desktop.DesktopForm = Nothing
        AddInTests.NewAddIn(Desk)
        Desk.Show()
        Try
            Dim Import = Screen(Desk, "Import209Data")
            Find(Of TextBox)(Import, "txtFileName").Text = Folder
            Find(Of Button)(Import, "cmdReadData").PerformClick()
            Assert.Contains("Sections: 1, Inspections: 1", Find(Of TextBox)(Import, "txtReviewData").Text)
            Find(Of TextBox)(Import, "txtStemName").Text = "Apron"
            Dim Said As String = ""
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", Sub(m)
                                                                                               Said = m.Text
                                                                                               m.Close()
                                                                                           End Sub}})
                Find(Of Button)(Import, "cmdImport209Data").PerformClick()
            End Using
            Assert.Equal("Import Complete", Said)
            Assert.Empty(Desk.Log)
            Assert.Equal({"Apron", "Historical Design Apron"}, AddInTests.Column("SELECT ProjectName FROM PCProjects ORDER BY ProjectName"))
            Dim Checklist = Screen(Desk, "OpenForm.ProjectChecklist")
            Assert.Equal({"Apron"}, Find(Of ComboBox)(Checklist, "cmbEvaluationDates").Items.Cast(Of pc07.IAmDaldaraProject).Select(Function(p) p.ProjectName))
            Checklist.Close()
        Finally
            Desk.Close()
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub OnTheFlyPCIGetsALocationFrameAndDistressOnItsScreen()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim AddIn = AddInTests.NewAddIn(Desk)
        Desk.Show()
        Try
            ' The host's distress codes, an integer key: those of unsurfaced pavements are offered for a new location.
            Dim Codes = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [Distress Codes] WHERE 1 = 0", "Distress Codes", "", "")
            For Each Code In {New Object() {81, "IMPROPER CROSS SECTION", "Distress_Linear"}, New Object() {85, "POTHOLES", "Distress_Count"}}
                Dim Row = Codes.Datasource.AddNew
                Row("Distress Code") = Code(0) : Row("Short Description") = Code(1) : Row("UID_Domain Unit") = Code(2)
                Row("UID_SurfaceCategory") = "Unsurfaced" : Row("UID_UseCategory") = "Roadway/Parking"
                Row.EndEdit()
            Next
            Codes.Update()
            Dim Project = AddIn.Projects.CreateNewBaseEvaluation("PCI survey", #12/1/2024#, Nothing)
            Dim PCI = Screen(Desk, "CalcPCI")
            Find(Of ComboBox)(PCI, "cmbEvaluationDates").SelectedItem = Project
            Application.DoEvents()
            Dim Picked As String = ""
            ' Two locations, each with a new frame and a distress.
            For Each Quantity In {"3", "5"}
                Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                            {"CalcPCINewFrame", Sub(d) Find(Of Button)(d, "cmdOK").PerformClick()},
                            {"CalcPCIAddDistress", Sub(d)
                                                       Find(Of Button)(d, "cmdDistress").PerformClick()
                                                       Find(Of Button)(d, "cmdOK").PerformClick()
                                                   End Sub},
                            {"frmPickDistress", Sub(d)
                                                    Picked = String.Join("|", All(d).OfType(Of Button).Where(Function(b) b.Visible AndAlso b.Name.StartsWith("cmdDist")).OrderBy(Function(b) b.Name).Select(Function(b) b.Text))
                                                    Find(Of Button)(d, "cmdDist02").PerformClick()
                                                End Sub},
                            {"frmEnterOrCalculateValue", Sub(d)
                                                             Find(Of TextBox)(d, "txtValue").Text = Quantity
                                                             Find(Of Button)(d, "cmdOK").PerformClick()
                                                         End Sub},
                            {"CalcPCISeverity", Sub(d) Find(Of Button)(d, "cmdM").PerformClick()}})
                    Find(Of Button)(PCI, "cmdNewPCI").PerformClick()
                End Using
            Next
            Assert.Equal("81 IMPROPER CROSS SECTION|85 POTHOLES", Picked)
            ' The first location picked again drops the second one's frame filter and shows its own distress.
            Using Drive(New Dictionary(Of String, Action(Of Form)))
                Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(PCI, "grdInspections").Row = 1
                Application.DoEvents()
            End Using
            Assert.Equal({3.0}, Find(Of DataGridView)(PCI, "grdDistresses").Rows.Cast(Of DataGridViewRow).Select(Function(r) CDbl(r.Cells("Quantity").Value)))
            PCI.Close()
            Application.DoEvents()
            Assert.Empty(Desk.Log)
            Dim Saved = AddInTests.Column("SELECT XMLtabularData FROM Evaluation WHERE SYS_EvaluationType = 'CalcPCI' AND UID_EvaluationProject = '" & Project.UniqueID & "'")
            Assert.Equal(2, Saved.Count)
            For Each Location In Saved
                Assert.Contains("<Distress>85</Distress>", Location)
                Assert.Contains("<Severity>M</Severity>", Location)
                Assert.Contains("<FrameNumber>1</FrameNumber>", Location)
            Next
        Finally
            Desk.Close()
        End Try
    End Sub

    ''' <summary>The options dialog on a layer model, as an evaluation screen opens it: one option picked, then OK or Cancel.</summary>
    Private Shared Function ShowOptions(Mode As CompatibilityOptions209Controller.CompatibilityOptionModes, LayerModel As pcToolsCore.ILayerSet,
                                        Choice As String, OK As Boolean) As CompatibilityOptions209Controller.CompatibilityOptionChangeResults
        Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                    {"frmCompatibilityOptions209", Sub(d)
                                                       Find(Of RadioButton)(d, Choice).PerformClick()
                                                       Find(Of Button)(d, If(OK, "cmdOK", "cmdCancel")).PerformClick()
                                                   End Sub}})
            Return New CompatibilityOptions209Controller().ShowForm(Mode, LayerModel)
        End Using
    End Function

    <Fact>
    Public Sub CompatibilityOptionsChangeTheLayerModelOnlyOnOK()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim AddIn = AddInTests.NewAddIn(Desk)
        Desk.Show()
        Try
            Dim Project = AddIn.Projects.CreateNewBaseEvaluation("LEEP", #1/2/2020#, Nothing)
            Dim FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(AddInTests.NewSection(Desk))
            AddIn.AddEvaluationOrTestForFDR(Project.UniqueID, pc07.Evaluation_Test_Types.LEEP, FDR.UniqueID)
            Dim Model = Project.APE_Leep.LEEPEvaluations.Single.NewLayerset("L1")
            Dim Result = ShowOptions(CompatibilityOptions209Controller.CompatibilityOptionModes.LEEPMode, Model, "optLEWES5", True)
            Assert.Equal(EMLECalculationOptions.UniqueIDs.BELBEVIO5Method, Model.UID_LECalculationOption)
            Assert.Equal(EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea, Model.UID_VehicleCalculationOption)
            Assert.Equal(CompatibilityOptions209Controller.CompatibilityOptionChangeResults.LEEPOptionAndVehicleOptionChanged, Result)
            Assert.Equal({EMLECalculationOptions.UniqueIDs.BELBEVIO5Method}, AddInTests.Column("SELECT UID_LECalculationOption FROM Evaluation_LayerSet WHERE UID_LayerSet = '" & Model.UniqueID & "'"))

            ' Cancel leaves the CBR criteria as they were, whatever was picked.
            Dim CBR As String = Model.UID_CBRCalculationOption
            Result = ShowOptions(CompatibilityOptions209Controller.CompatibilityOptionModes.APEModeCBR, Model,
                                 If(CBR = EMCBRCalculationOptions.UniqueIDs.AlphaCriteria, "optCBRBeta", "optCBRAlpha"), False)
            Assert.Equal(CompatibilityOptions209Controller.CompatibilityOptionChangeResults.NoChange, Result)
            Assert.Equal(CBR, Model.UID_CBRCalculationOption)
            Assert.Empty(Desk.Log)
        Finally
            Desk.Close()
        End Try
    End Sub
End Class
