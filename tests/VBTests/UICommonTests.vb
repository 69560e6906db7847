Imports SMS04.ApplicationAddIns.Standalone
Imports SMS04AddIn.ORMapping
Imports pc07.UI.Common
Imports Xunit

''' <summary>
''' Part 014's screens (pc07.UI.Common) as the desktop opens them, on the add-in it loaded over a new database.
''' Modal dialogs are driven from a timer by the type name of the form that comes up (Dialogs).
''' </summary>
<Collection("WinForms")>
Public Class UICommonTests

    ''' <summary>
    ''' DoEvents lets the handlers queued by the click run, such as validation and the enabling of
    ''' buttons, before the test reads any state.
    ''' </summary>
    Private Shared Sub Click(C As Control, Name As String)
        Find(Of Button)(C, Name).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The desktop, shown as the start shows it, with a new database and the add-in loaded.</summary>
    Private Shared Function NewDesktop() As Desktop.DesktopForm
        ' NewAddIn fills Desk through its reference argument. The desktop is shown so that the
        ' screens it owns open as they do at start.
        Dim Desk As Desktop.DesktopForm = Nothing
        AddInTests.NewAddIn(Desk)
        Desk.Show()
        Return Desk
    End Function

    Private Shared Function Names(F As Form) As String()
        Dim Combo = Find(Of ComboBox)(F, "cboVehicle")
        ' The names are sorted, so the assertions do not depend on the combo's order. GetItemText
        ' gives the text that is shown, not the bound object.
        Return Combo.Items.Cast(Of Object).Select(Function(o) Combo.GetItemText(o)).OrderBy(Function(n) n).ToArray
    End Function

    <Fact>
    Public Sub VehicleEditorAddsCopiesRenamesAndDeletesVehicles()
        Dim Desk = NewDesktop()
        Try
            Dim Editor = Screen(Desk, "VehicleEditor")
            ' Each call of the add dialog records whether OK was disabled for the typed name. On a
            ' refusal the dialog is closed with Cancel, so the test does not hang on the modal
            ' form.
            Dim Refused As Boolean
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"EditVehicles_Add", Sub(d)
                                                 Find(Of TextBox)(d, "txtName").Text = "Truck"
                                                 Refused = Not Find(Of Button)(d, "cmdOk").Enabled
                                                 Find(Of RadioButton)(d, "optGround").Checked = True
                                                 Click(d, If(Refused, "cmdCancel", "cmdOk"))
                                             End Sub},
                        {"RenameItem", Sub(d)
                                           ' The rename box has a single text box. Its OK button
                                           ' is found by its text.
                                           d.Controls.OfType(Of TextBox).Single.Text = "Truck 2"
                                           d.Controls.OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
                                       End Sub}})
                Click(Editor, "cmdAdd")
                Assert.False(Refused)
                ' The load of the single tire is all on it, so the vehicle is valid and can be copied.
                Find(Of DataGridView)(Editor, "grdTireLoad2").Rows(0).Cells("PercentOfLoad").Value = 100.0
                ' This lets the editor validate the tire loads again. Close becomes enabled only
                ' once the vehicle is valid.
                Application.DoEvents()
                Assert.True(Find(Of Button)(Editor, "cmdClose").Enabled)
                ' "Truck" already exists at this point, so OK is disabled and Refused is set.
                Click(Editor, "cmdAdd")
                Assert.True(Refused)
                ' The copy is the vehicle that Rename and Delete then act on, because the original
                ' "Truck" is the one left.
                Click(Editor, "cmdCopy")
                Assert.Equal(2, Names(Editor).Length)
                Click(Editor, "cmdRename")
                Assert.Equal({"Truck", "Truck 2"}, Names(Editor))
                Click(Editor, "cmdDelete")
                Assert.Equal({"Truck"}, Names(Editor))
            End Using
            Editor.Close()
            Application.DoEvents()
            ' The editor is opened again, so its list is read anew. "Truck" alone shows that both
            ' the add and the delete were kept.
            Dim Again = Screen(Desk, "VehicleEditor")
            Assert.Equal({"Truck"}, Names(Again))
            Again.Close()
            ' An empty desktop log means no error was logged along the way.
            Assert.Empty(Desk.Log)
        Finally
            Desk.Close()
        End Try
    End Sub

    ''' <summary>Saves in Mono's file dialog under the given path.</summary>
    Friend Shared Sub SaveAs(Dialog As Form, Path As String)
        ' The file-name box is the only editable combo whose exact type is ComboBox. The other
        ' combos in the dialog are derived types or drop-down lists.
        All(Dialog).OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = Path
        All(Dialog).OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
    End Sub

    <Fact>
    Public Sub VehicleTiresPointsReportAndExport()
        Dim Desk = NewDesktop()
        ' The report and the export share one GUID name that differs only by extension. Both files
        ' are deleted in Finally.
        Dim Report = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".xls")
        Dim Export = IO.Path.ChangeExtension(Report, ".vehicles")
        ' The dialog handlers fill Messages and Coverage, and the test checks them after the
        ' dialogs have closed.
        Dim Messages As New List(Of String), Coverage As String = ""
        Try
            Dim Editor = Screen(Desk, "VehicleEditor")
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"EditVehicles_Add", Sub(d)
                                                 Find(Of TextBox)(d, "txtName").Text = "Tandem"
                                                 Find(Of RadioButton)(d, "optGround").Checked = True
                                                 Click(d, "cmdOk")
                                             End Sub},
                        {"EditVehicles_AddTire", Sub(d)
                                                     Find(Of TextBox)(d, "txtX").Text = "20"
                                                     Find(Of TextBox)(d, "txtY").Text = "50"
                                                     Click(d, "cmdOk")
                                                 End Sub},
                        {"EditVehicles_PassToCoverage", Sub(d)
                                                            Coverage = Find(Of Label)(d, "lblVehicle").Text
                                                            d.Close()
                                                        End Sub},
                        {"ChooseVehicles", Sub(d)
                                               Find(Of RadioButton)(d, "optGround").Checked = True
                                               Dim List = Find(Of CheckedListBox)(d, "chkVehicleType")
                                               List.SetItemChecked(0, True)
                                               Click(d, "cmdAdd")
                                           End Sub},
                        {"DialogForm", Sub(d) SaveAs(d, If(d.Text.Contains("Export"), Export, Report))},
                        {"MessageBoxForm", Sub(d)
                                               Messages.Add(d.Text)
                                               d.Close()
                                           End Sub}})
                Click(Editor, "cmdAdd")
                Dim Tires = Find(Of DataGridView)(Editor, "grdTireLoad2")
                ' A tire and its mirror at X = -20 are added to the one the new vehicle has.
                Click(Editor, "cmdAddTire")
                ' The new vehicle starts with one tire. Adding a tire at X = 20 also adds its
                ' mirror at X = -20, which makes 3 rows.
                Assert.Equal(3, Tires.Rows.Count)
                ' A negative load is refused in its cell, and loads that do not sum to 100 keep the editor open.
                Tires.Rows(0).Cells("PercentOfLoad").Value = -5.0
                Application.DoEvents()
                Assert.Equal("Percent load must be positive.", Tires.Rows(0).Cells("PercentOfLoad").ErrorText)
                Assert.False(Find(Of Button)(Editor, "cmdClose").Enabled)
                For Each Row As DataGridViewRow In Tires.Rows
                    ' 50 + 25 + 25 = 100, so the loads are valid and Close is enabled again.
                    Row.Cells("PercentOfLoad").Value = If(Row.Index = 0, 50.0, 25.0)
                Next
                Application.DoEvents()
                Assert.True(Find(Of Button)(Editor, "cmdClose").Enabled)
                Click(Editor, "cmdCaluclateEvaluationPoints")
                ' The evaluation points are computed from the tires, and the rows they add show in
                ' the points grid.
                Assert.NotEmpty(Find(Of DataGridView)(Editor, "grdEvaluationPoints2").Rows)
                Click(Editor, "cmdPassToCoverage")
                Assert.Equal("Tandem", Coverage)
                Click(Editor, "cmdViewReport")
                Click(Editor, "cmdExport")
            End Using
            Using fs = IO.File.OpenRead(Report)
                ' The report is an .xls workbook, which NPOI's HSSF reads. Row 1, cell 0 of the
                ' "Vehicle" sheet holds the designation.
                Dim Sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheet("Vehicle")
                Assert.Equal("Vehicle Designation: Tandem", Sheet.GetRow(1).GetCell(0).StringCellValue)
            End Using
            Assert.Contains("Export Complete", Messages)
            ' Reading the export back through the data context's vehicles gives the saved vehicle
            ' with its three tires.
            Dim Back = CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), IDataContext).Vehicles.ImportFromCompressed(Export)
            Assert.Equal({"Tandem"}, Back.Tables("Vehicles").Rows.Cast(Of DataRow).Select(Function(r) r("Name").ToString))
            Assert.Equal(3, Back.Tables("GearTires").Rows.Count)
        Finally
            Desk.Close()
            IO.File.Delete(Report)
            IO.File.Delete(Export)
        End Try
    End Sub

    <Fact>
    Public Sub ChooseVehiclesListsTheKindAskedFor()
        Dim Desk = NewDesktop()
        Try
            Dim Vehicles = CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), IDataContext).Vehicles
            ' One aircraft named "Jet" and one ground vehicle named "Truck" are added.
            For Each Kind In {Tuple.Create("Jet", True), Tuple.Create("Truck", False)}
                Dim V = Vehicles.Create(True)
                V.Name = Kind.Item1
                V.IsAircraft = Kind.Item2
                Vehicles.Add(V)
            Next
            ' With these arguments the chooser first lists only the truck. Choosing air lists the
            ' jet, and the ticked item is what SelectedItems returns.
            Using Chooser As New ChooseVehicles(Vehicles, True, False)
                Chooser.Show()
                Dim List = Find(Of CheckedListBox)(Chooser, "chkVehicleType")
                Assert.Equal({"Truck"}, List.Items.Cast(Of Object).Select(Function(o) List.GetItemText(o)))
                Find(Of RadioButton)(Chooser, "optAir").Checked = True
                List.SetItemChecked(0, True)
                Assert.Equal({"Jet"}, Chooser.SelectedItems.Cast(Of SMS04.ApplicationAddIns.ListItem).Select(Function(i) i.Name))
            End Using
        Finally
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RefreshSectionsHandsBackTheTickedChanges()
        Dim Desk = NewDesktop()
        Try
            ' Each property gets an FDR_ column and a Section_ column beside the UID_FDRUniqueID
            ' key. Every pair holds "1" and "1" except LocationName and PCI, so only those two
            ' differ.
            Dim Differences As New DataSet
            Dim T = Differences.Tables.Add()
            T.Columns.Add("UID_FDRUniqueID")
            For Each Name In {"LocationName", "PCI", "LoadDistress", "SYS_FDRSurfaceCategoryUID", "SurfaceTypeName", "SYS_FDRSurfaceTypeUID", "SYS_FDRTrueArea", "SYS_FDRUseCategoryUID"}
                T.Columns.Add("FDR_" & Name)
                T.Columns.Add("Section_" & Name)
            Next
            Dim Row = T.Rows.Add("F1")
            For Each Name In {"LocationName", "PCI", "LoadDistress", "SYS_FDRSurfaceCategoryUID", "SurfaceTypeName", "SYS_FDRSurfaceTypeUID", "SYS_FDRTrueArea", "SYS_FDRUseCategoryUID"}
                Row("FDR_" & Name) = "1"
                Row("Section_" & Name) = "1"
            Next
            Row("FDR_LocationName") = "Old" : Row("Section_LocationName") = "New"
            Row("FDR_PCI") = "70" : Row("Section_PCI") = "65"
            Dim Changes As Dictionary(Of String, Dictionary(Of String, String))
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"RefreshSections", Sub(d)
                                                ' The PCI row (the third row, after the section's group row and its Refresh all row) is unticked.
                                                Dim Grid = Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(d, "c1gridDifferences")
                                                ' Rows above Rows.Fixed are headers and node rows
                                                ' are group rows, so the PCI row is the data row
                                                ' whose Property cell is "PCI".
                                                Dim PCIRow = Enumerable.Range(Grid.Rows.Fixed, Grid.Rows.Count - Grid.Rows.Fixed).First(Function(r) Not Grid.Rows(r).IsNode AndAlso Grid(r, Grid.Cols("Property").Index).ToString = "PCI")
                                                Grid(PCIRow, Grid.Cols("Refresh?").Index) = False
                                                Click(d, "cmdOK")
                                            End Sub}})
                Changes = New RefreshSectionsController().ShowSectionRefresh(Differences)
            End Using
            ' The result maps a section UID to its property names, and each name to the section's
            ' value. PCI was unticked, so only LocationName is left, with "New".
            Assert.Equal({"F1"}, Changes.Keys)
            Assert.Equal({"LocationName"}, Changes("F1").Keys)
            Assert.Equal("New", Changes("F1")("LocationName"))
        Finally
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SectionsForALayerSetAreThoseTicked()
        Dim Desk = NewDesktop()
        Try
            Dim AddIn = CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pc07.DS.pcAddIn)
            Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing)
            Project.FeatureDataRecords.AddNewFeatureDataRecord(AddInTests.NewSection(Desk))
            ' The evaluation and its section are saved before the dialog, so the dialog can list
            ' that section.
            Project.SaveChanges()
            Dim Name As String = ""
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"Section_SelectForLayerset", Sub(d)
                                                          Find(Of TextBox)(d, "txtNewName").Text = "Runway model"
                                                          Click(d, "cmdSelectAll")
                                                          Click(d, "cmdOk")
                                                      End Sub}})
                ' Name is filled with the text typed in the dialog, which is checked after the
                ' Using block. "Select all" ticks the single section.
                Dim FDRs = Section_SelectForLayerset.GetFDRs(Name, Project, AddIn, True, False, True, True, False, False, Desk)
                Assert.Equal({"AIR::RW1::01"}, FDRs.Select(Function(f) f.LocationName))
            End Using
            Assert.Equal("Runway model", Name)
        Finally
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub NewLayerSetNameKeepsWhatIsTyped()
        ' LabelText and NewName are used through the type itself. The label is set before the
        ' dialog is built, so the dialog shows it when it opens.
        NewLayersetName.LabelText = "Name of the copied layer model"
        Using Dlg As New NewLayersetName
            Dlg.Show()
            Assert.Equal("Name of the copied layer model", Find(Of Label)(Dlg, "lblInstructions").Text)
            Find(Of TextBox)(Dlg, "txtNewName").Text = "Copy 1"
        End Using
        ' NewName still holds the typed text after the dialog is disposed, even though OK was
        ' never pressed.
        Assert.Equal("Copy 1", NewLayersetName.NewName)
    End Sub

    <Fact>
    Public Sub CompatibilityHelpPagesOpenFromTheOptionsDialog()
        Dim Titles As New List(Of String)
        Using Dlg As New frmCompatibilityOptions209
            Dlg.Show()
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"DisplayHTMLContent", Sub(d)
                                                   Titles.Add(d.Text)
                                                   d.Close()
                                               End Sub}})
                ' Each help button opens an HTML page dialog. The handler records its title and
                ' closes it, so the titles arrive in click order.
                For Each Help In {"cmdLEHelp", "cmdTireHelp", "cmdCBRHelp"}
                    Click(Dlg, Help)
                Next
            End Using
        End Using
        Assert.Equal({"Layered Elastic", "Tire Contact", "CBR"}, Titles)
        ' The page is an embedded resource, named by its namespace followed by the file name.
        Using Page As New IO.StreamReader(GetType(frmCompatibilityOptions209).Assembly.GetManifestResourceStream("pc07.UI.Common.CBR Criteria.htm"))
            Assert.Contains("Beta-Alpha Hybrid", Page.ReadToEnd)
        End Using
    End Sub

    <Fact>
    Public Sub OnTheFlyPCINewLocationGetsAFrameAndIsDeleted()
        Dim Desk = NewDesktop()
        Try
            Dim AddIn = CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pc07.DS.pcAddIn)
            ' The evaluation is saved first, so the PCI screen has a project to work on.
            AddIn.Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing).SaveChanges()
            Dim PCI = Screen(Desk, "CalcPCI")
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"Edit_Feature_Data_Record_Properties", Sub(d) Click(d, "cmdClose")},
                        {"CalcPCINewFrame", Sub(d)
                                                Find(Of TextBox)(d, "txtFrameNumber").Text = "7"
                                                Click(d, "cmdOK")
                                            End Sub},
                        {"CalcPCIAddDistress", Sub(d) Click(d, "cmdCancel")},
                        {"CalcPCIPickFrame", Sub(d)
                                                 Find(Of ListBox)(d, "lstFrames").SelectedIndex = 0
                                                 Click(d, "cmdOK")
                                             End Sub}})
                ' A new PCI opens the properties dialog and then asks for a frame number, and 7 is
                ' entered. The distress picker that follows is cancelled.
                Click(PCI, "cmdNewPCI")
                Assert.Equal("7", Find(Of Label)(PCI, "lblCurrentFrame").Text)
                Click(PCI, "cmdAllFrames")
                ' "All frames" and then a pick of the first listed frame come back to frame 7,
                ' which is the only one.
                Click(PCI, "cmdSelectFrame")
                Assert.Equal("7", Find(Of Label)(PCI, "lblCurrentFrame").Text)
                PCI.Close()
                Application.DoEvents()
                ' Closing the screen leaves a CalcPCI row in the Evaluation table. Deleting the
                ' PCI afterwards removes that row.
                Assert.Contains("CalcPCI", AddInTests.Column("SELECT SYS_EvaluationType FROM [Evaluation]"))
                PCI = Screen(Desk, "CalcPCI")
                Click(PCI, "cmdDeletePCI")
                PCI.Close()
            End Using
            Assert.DoesNotContain("CalcPCI", AddInTests.Column("SELECT SYS_EvaluationType FROM [Evaluation]"))
            Assert.Empty(Desk.Log)
        Finally
            Desk.Close()
        End Try
    End Sub

    ''' <summary>A host distress code of unsurfaced pavements, as the picker offers for a new location.</summary>
    Private Shared Sub AddDistressCode()
        ' The same empty-query pattern as AddRow is used. It adds code 85 under the Unsurfaced and
        ' Roadway/Parking categories, which the new-location picker offers.
        Dim Codes = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [Distress Codes] WHERE 1 = 0", "Distress Codes", "", "")
        Dim Row = Codes.Datasource.AddNew
        Row("Distress Code") = 85 : Row("Short Description") = "POTHOLES" : Row("UID_Domain Unit") = "Distress_Count"
        Row("UID_SurfaceCategory") = "Unsurfaced" : Row("UID_UseCategory") = "Roadway/Parking"
        Row.EndEdit()
        Codes.Update()
    End Sub

    ''' <summary>The on-the-fly PCI screen on a new evaluation, with a host distress code to pick.</summary>
    Private Shared Function PCIOfANewEvaluation(Desk As Desktop.DesktopForm) As Form
        Dim AddIn = CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pc07.DS.pcAddIn)
        AddDistressCode()
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing)
        Dim PCI = Screen(Desk, "CalcPCI")
        ' The project is picked in the dates combo without being saved. DoEvents lets the screen
        ' load it before the screen is returned.
        Find(Of ComboBox)(PCI, "cmbEvaluationDates").SelectedItem = Project
        Application.DoEvents()
        Return PCI
    End Function

    <Fact>
    Public Sub OnTheFlyPCINewDistressWithNothingPickedCannotBeAdded()
        Dim Desk = NewDesktop()
        Try
            Dim PCI = PCIOfANewEvaluation(Desk)
            ' The distress picker is cancelled (closed), then OK is pressed at once.
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"CalcPCINewFrame", Sub(d) Click(d, "cmdOK")},
                        {"CalcPCIAddDistress", Sub(d)
                                                   Click(d, "cmdDistress")
                                                   Click(d, "cmdOK")
                                                   ' If OK is refused with nothing picked, the dialog
                                                   ' stays visible and is cancelled, so the modal form
                                                   ' never blocks the test.
                                                   If d.Visible Then Click(d, "cmdCancel")
                                               End Sub}})
                Click(PCI, "cmdNewPCI")
            End Using
            ' An empty log shows that pressing OK with nothing picked ended without an error being
            ' logged.
            Assert.Empty(Desk.Log)
            PCI.Close()
        Finally
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OnTheFlyPCIEditedDistressKeepsItsSeverityWhenTheSeverityPickIsCancelled()
        Dim Desk = NewDesktop()
        Try
            Dim PCI = PCIOfANewEvaluation(Desk)
            Dim Distresses = Find(Of DataGridView)(PCI, "grdDistresses")
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"CalcPCINewFrame", Sub(d) Click(d, "cmdOK")},
                        {"CalcPCIAddDistress", Sub(d)
                                                   Click(d, "cmdDistress")
                                                   Click(d, "cmdOK")
                                               End Sub},
                        {"frmPickDistress", Sub(d) Click(d, "cmdDist01")},
                        {"frmEnterOrCalculateValue", Sub(d)
                                                         Find(Of TextBox)(d, "txtValue").Text = "3"
                                                         Click(d, "cmdOK")
                                                     End Sub},
                        {"CalcPCISeverity", Sub(d) Click(d, "cmdM")}})
                Click(PCI, "cmdNewPCI")
            End Using
            Assert.Equal("M", Distresses.Rows(0).Cells("Severity").Value)
            ' The distress is edited: the severity picker is closed without a pick, then OK is pressed.
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"CalcPCIAddDistress", Sub(d)
                                                   Click(d, "cmdSeverity")
                                                   Click(d, "cmdOK")
                                                   If d.Visible Then Click(d, "cmdCancel")
                                               End Sub}})
                ' The current cell chooses which distress row the edit button works on.
                Distresses.CurrentCell = Distresses.Rows(0).Cells("Severity")
                Click(PCI, "cmdEditDistress")
            End Using
            Assert.Equal("M", Distresses.Rows(0).Cells("Severity").Value)
            Assert.Empty(Desk.Log)
            PCI.Close()
        Finally
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OnTheFlyPCIKeepsItsProjectWhenTheProjectListIsReloaded()
        Dim Desk = NewDesktop()
        Try
            Dim AddIn = CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pc07.DS.pcAddIn)
            AddIn.Projects.CreateNewBaseEvaluation("Older", #1/2/2019#, Nothing).SaveChanges()
            Dim Newer = AddIn.Projects.CreateNewBaseEvaluation("Newer", #1/2/2020#, Nothing)
            Newer.SaveChanges()
            Dim PCI = Screen(Desk, "CalcPCI")
            Dim Dates = Find(Of ComboBox)(PCI, "cmbEvaluationDates")
            ' The selection is set to Newer before the list is reloaded. After "Latest" is added
            ' and the change event is raised, the combo holds 3 items and still holds the same
            ' Newer object.
            Dates.SelectedItem = Newer
            AddIn.Projects.CreateNewBaseEvaluation("Latest", #1/2/2021#, Nothing).SaveChanges()
            AddIn.RaiseEventProjectsListChanged(True, True)
            Application.DoEvents()
            Assert.Equal(3, Dates.Items.Count)
            Assert.Same(Newer, Dates.SelectedItem)
            PCI.Close()
        Finally
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LayerModelIsPickedFromTheOtherEvaluationOfTheSection()
        Dim Desk = NewDesktop()
        Try
            Dim AddIn = CType(Desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn"), pc07.DS.pcAddIn)
            Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing)
            Dim FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(AddInTests.NewSection(Desk))
            ' An APE and a LEEP are added for the same section, and only the LEEP gets the "Wet
            ' season" layer set. The selector, opened from the APE with this selection type,
            ' offers that set.
            AddIn.AddEvaluationOrTestForFDR(Project.UniqueID, pc07.Evaluation_Test_Types.APE, FDR.UniqueID)
            AddIn.AddEvaluationOrTestForFDR(Project.UniqueID, pc07.Evaluation_Test_Types.LEEP, FDR.UniqueID)
            Project.APE_Leep.LEEPEvaluations.Single.NewLayerset("Wet season")
            Project.SaveChanges()
            Dim APE = CType(Project.APE_Leep.APEEvaluations.Single, pcToolsCore.IAmAnEvaluation)
            Dim Picked As pcToolsCore.ILayerSet
            Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                        {"LayerModelSelector", Sub(d)
                                                   ' Row 1 is the first data row after the header row.
                                                   Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(d, "grdItems").Row = 1
                                                   Click(d, "cmdOk")
                                               End Sub}})
                Picked = LayerModelSelector.GetLayerset(Project, APE, LayerModelSelector.LayersetSelectionType.APELEEP2LEEPAPEThisEvaluation, AddIn)
            End Using
            Assert.Equal("Wet season", Picked.Name)
        Finally
            Desk.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ProjectDialogsAskWhatTheirUseNeeds()
        ' The new-project dialog built with False hides Import. The copy dialog starts with APE
        ' and sections ticked, and its settings box is enabled.
        Using NewProject As New Evaluation_Projects_New(False), Copy As New ProjectsCopy(True, True)
            NewProject.Show()
            Assert.False(Find(Of Button)(NewProject, "cmdImport").Visible)
            Copy.Show()
            Find(Of TextBox)(Copy, "txtProjName").Text = "Next year"
            Assert.True(Copy.copyAPE AndAlso Copy.CopySections)
            Assert.True(Find(Of CheckBox)(Copy, "chkUpdateSettings").Enabled)
            ' Without the sections no evaluations are copied, and the settings cannot be updated.
            Find(Of CheckBox)(Copy, "chkIncludeSections").Checked = False
            Assert.False(Copy.copyAPE OrElse Copy.copyLEEP OrElse Copy.UpdateEvaluationSettings)
            Assert.False(Find(Of CheckBox)(Copy, "chkUpdateSettings").Enabled)
            ' OK sets OkSelected and takes the typed name as NewName.
            Click(Copy, "cmdOK")
            Assert.True(Copy.OkSelected)
            Assert.Equal("Next year", Copy.NewName)
        End Using
    End Sub

End Class
