Imports SMS04.ApplicationAddIns
Imports SMS04.ApplicationAddIns.Standalone
Imports pc07
Imports pc07.DS
Imports Xunit
Imports KV = System.Collections.Generic.KeyValuePair(Of String, String)

''' <summary>
''' Jobs 3, 4, 5 and 16 from the desktop's Add-ins menu on a new database: the projects checklist with its
''' evaluation manager and ad-hoc sections, project values, the section editor with its checks and the relocation
''' of data, whose screen closes cleanly after a move.
''' </summary>
<Collection("WinForms")>
Public Class ProjectsChecklistTests
    Implements IDisposable

    ''' <summary>
    ''' Holds the desktop that NewDesktop shows. xUnit builds a new instance of the class for each
    ''' test and calls Dispose after it, so each test closes its own desktop.
    ''' </summary>
    Private Desk As Desktop.DesktopForm

    Public Sub Dispose() Implements IDisposable.Dispose
        Desk.Close()
    End Sub

    ''' <summary>
    ''' Builds the add-in for the desktop field and hands it back through AddIn, then shows the
    ''' desktop and returns the field so the test can use it as a local.
    ''' </summary>
    Private Function NewDesktop(ByRef AddIn As pcAddIn) As Desktop.DesktopForm
        AddIn = AddInTests.NewAddIn(Desk)
        Desk.Show()
        Return Desk
    End Function

    ''' <summary>A host section, AIR::RW1::01 with a latest PCI of 70, and a second one, 02, in its branch; both surfaced with AC.</summary>
    Private Shared Function NewSections(Desk As Desktop.DesktopForm) As String()
        ' Result is filled by the CreateNewSection action below; its first value is the new
        ' section's UID.
        Dim First As String = AddInTests.NewSection(Desk), Result As IList(Of KV) = Nothing
        ' Single requires exactly one section row, so this must run once on a fresh database,
        ' right after the first section is made.
        Dim Branch As String = AddInTests.Column("SELECT UID_SBUniqueID FROM [Section]").Single
        Desk.PerformAction(PerformActionNames.CreateNewSection, New List(Of KV) From {New KV("UID_BUniqueID", Branch), New KV("SectionID", "02")}, Result)
        Dim View = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [Section]", "Section", "", "")
        ' Every section row, the host and the new one alike, gets AC as its surface before the
        ' view writes back.
        For Each Row As DataRowView In View.Datasource
            Row("UID_SSurface") = "AC"
        Next
        View.Update()
        ' Returns the host's UID first, then the second section's.
        Return {First, Result(0).Value}
    End Function

    <Fact>
    Public Sub ChecklistOffersTheEvaluationManagerAndTakesAdHocSections()
        Dim AddIn As pcAddIn = Nothing
        Dim Desk = NewDesktop(AddIn)
        Dim Checklist = Dialogs.Screen(Desk, "OpenForm.ProjectChecklist")
        ' The error icons that Mono puts into the table beside the list and its button leave both their height.
        Assert.True(Dialogs.Find(Of Button)(Checklist, "cmdEvaluationManager").Height > 0)
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Eval A", #1/2/2020#, Nothing)
        ' Mono's combo cells keep the text that was chosen.
        Dim Sections As List(Of pcToolsCore.IFeatureDataRecord)
        ' Dialogs.Drive keeps the handler for forms named AddEvaluationToProject active only
        ' inside the Using block, which covers the modal call below; the handler fills two rows
        ' and presses OK.
        Using Dialogs.Drive(New Dictionary(Of String, Action(Of Form)) From {{"AddEvaluationToProject", Sub(f)
                                                                                                         Dim Grid = Dialogs.Find(Of DataGridView)(f, "dgvAdHocSections")
                                                                                                         Grid.Rows(0).Cells("PID").Value = "TW-01"
                                                                                                         Grid.Rows(0).Cells("PavementUse").Value = "TAXIWAY"
                                                                                                         Dialogs.Find(Of Button)(f, "cmdAddRow").PerformClick()
                                                                                                         ' The second row gets a PID but no pavement use.
                                                                                                         Grid.Rows(1).Cells("PID").Value = "RW-01"
                                                                                                         Dialogs.Find(Of Button)(f, "cmdOk").PerformClick()
                                                                                                     End Sub}})
            Sections = pc07.UI.Common.AddEvaluationToProject.AddEvaluationForNewAdHocSection(Project, AddIn, Evaluation_Test_Types.NONE, True, True, True)
        End Using
        ' Sections come back in row order. The second row, given no use, comes back as RUNWAY, and
        ' both take the AC surface.
        Assert.Equal({"TW-01 TAXIWAY AC", "RW-01 RUNWAY AC"}, Sections.Select(Function(f) f.LocationName & " " & f.SYS_FDRUseUID & " " & f.SYS_FDRSurfaceTypeUID))
        ' The query orders by name, so RW-01 comes first. Each use has its own analysis load
        ' frequency, and the CASE shows a stored flag of 1 as True.
        Assert.Equal({"RW-01 10 - Runways True", "TW-01 2 - Overruns, Taxi, and Aprons True"}, AddInTests.Column("SELECT LocationName || ' ' || AnalysisLoadFrequency || ' ' || CASE SYS_FDRAPESelected WHEN 1 THEN 'True' ELSE 'False' END FROM FeatureDataRecords WHERE AdHoc = 1 ORDER BY LocationName"))
        ' An empty desktop log means no error was logged during these steps.
        Assert.Empty(Desk.Log)
    End Sub

    <Fact>
    Public Sub AdHocSectionsOfOneDialogTakeNoSamePID()
        Dim AddIn As pcAddIn = Nothing
        Dim Desk = NewDesktop(AddIn)
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Eval A", #1/2/2020#, Nothing)
        ' Starts True, so that the assertion below fails if the handler never runs.
        Dim OkForTwins As Boolean = True
        Dim Sections As List(Of pcToolsCore.IFeatureDataRecord)
        Using Dialogs.Drive(New Dictionary(Of String, Action(Of Form)) From {{"AddEvaluationToProject", Sub(f)
                                                                                                         Dim Grid = Dialogs.Find(Of DataGridView)(f, "dgvAdHocSections")
                                                                                                         Grid.Rows(0).Cells("PID").Value = "RW-01"
                                                                                                         Dialogs.Find(Of Button)(f, "cmdAddRow").PerformClick()
                                                                                                         Grid.Rows(1).Cells("PID").Value = "RW-01"
                                                                                                         ' Read while both rows carry RW-01: a repeated PID
                                                                                                         ' must disable OK.
                                                                                                         OkForTwins = Dialogs.Find(Of Button)(f, "cmdOk").Enabled
                                                                                                         Grid.Rows(1).Cells("PID").Value = "RW-02"
                                                                                                         Dialogs.Find(Of Button)(f, "cmdOk").PerformClick()
                                                                                                     End Sub}})
            ' The sections returned carry the final, distinct PIDs in row order.
            Sections = pc07.UI.Common.AddEvaluationToProject.AddAdHocLocationToProject(Project, AddIn, False)
        End Using
        Assert.False(OkForTwins)
        Assert.Equal({"RW-01", "RW-02"}, Sections.Select(Function(f) f.LocationName))
    End Sub

    <Fact>
    Public Sub CopiedEvaluationKeepsItsSectionNamesAndEachProjectOneUnassignedRecord()
        Dim AddIn As pcAddIn = Nothing
        Dim Desk = NewDesktop(AddIn)
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Eval A", #1/2/2020#, Nothing)
        Project.FeatureDataRecords.AddNewAdHocFeatureDataRecord(Evaluation_Test_Types.NONE, "RW-01", "Airfield", "RUNWAY", "Rigid", "PCC", "PCC", "RUNWAY")
        ' The ad-hoc record of the original keeps its name in the copy, under the copy's project
        ' UID.
        Dim Copy = Project.CopyBaseEvaluation("Eval B", #2/2/2020#, False, False, True, False, False, False, False, New Progress(Of Tuple(Of String, Integer)), Nothing)
        Assert.Equal({"RW-01"}, AddInTests.Column("SELECT LocationName FROM FeatureDataRecords WHERE AdHoc = 1 AND UID_FDRProjectUniqueID = '" & Copy.UniqueID & "'"))
        ' The projects that the add-in loads from the database again keep the unassigned records they have.
        Desk.Close()
        ' Closing the first desktop and starting a new one over the last opened database makes the
        ' add-in load its projects again. The count is compared as the text "1" because Column
        ' returns strings.
        Dim Reopened As New Desktop.DesktopForm
        DesktopController.Start("AddInTests", Reopened)
        Reopened.OpenDatabase(DesktopController.Preferences.LastOpenDatabase)
        Assert.Equal({"1"}, AddInTests.Column("SELECT COUNT(*) FROM FeatureDataRecords WHERE UID_LocationUniqueID = 'UNASSIGNED' AND UID_FDRProjectUniqueID = '" & Project.UniqueID & "'"))
    End Sub

    <Fact>
    Public Sub EvaluationManagerClosesWithItsCloseButton()
        Dim AddIn As pcAddIn = Nothing
        Dim Desk = NewDesktop(AddIn)
        AddIn.Projects.CreateNewBaseEvaluation("Eval A", #1/2/2020#, Nothing)
        Dim Manager = Dialogs.Screen(Desk, "ProjectValues")
        ' The location typed here must reach the database through the form's bindings, even though
        ' the form closes first.
        Dialogs.Find(Of TextBox)(Manager, "txtLocation").Text = "Runway survey"
        ' Mono closes the form inside its Close button's first click handler, before the bindings' own.
        Dialogs.Find(Of Button)(Manager, "cmdClose").PerformClick()
        ' Lets the pending close finish before the form is checked.
        Application.DoEvents()
        ' Either outcome passes: the form may be disposed or only hidden.
        Assert.True(Manager.IsDisposed OrElse Not Manager.Visible)
        Assert.Empty(Desk.Log)
        Assert.Equal({"Runway survey"}, AddInTests.Column("SELECT ProjectLocation FROM PCProjects"))
    End Sub

    <Fact>
    Public Sub SectionPickedInTheChecklistIsEditedAndSaved()
        Dim AddIn As pcAddIn = Nothing
        Dim Desk = NewDesktop(AddIn)
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Eval A", #1/2/2020#, Nothing)
        NewSections(Desk)
        Dim Checklist = Dialogs.Screen(Desk, "OpenForm.ProjectChecklist")
        Dim Refused As Boolean
        Using Dialogs.Drive(New Dictionary(Of String, Action(Of Form)) From {
            {"Form", Sub(f)
                         ' The picker is the form named Form. The first item of its unnamed
                         ' checked list is ticked and its accept button is pressed.
                         Dialogs.Find(Of CheckedListBox)(f, "").SetItemChecked(0, True)
                         CType(f.AcceptButton, Button).PerformClick()
                     End Sub},
            {"NewFDREditor", Sub(f)
                                 ' A PCI outside 0 to 100 is refused and not saved.
                                 Dim PCI = Dialogs.Find(Of TextBox)(f, "txtPCI")
                                 PCI.Text = "150"
                                 ' AndAlso reads the stored PCI only when validation refused 150.
                                 ' The single assigned record must still hold the host's 70.
                                 Refused = Not f.ValidateChildren() AndAlso Project.FeatureDataRecords.Single(Function(r) Not r.IsUnassigned).PCI = 70
                                 PCI.Text = "75"
                                 ' 75 lies in range, so this validation passes and the value is
                                 ' saved before the editor closes.
                                 f.ValidateChildren()
                                 Dialogs.Find(Of Button)(f, "cmdClose").PerformClick()
                             End Sub}})
            ' These clicks run in order inside the Using: the query tool adds the checked section,
            ' row 1, column 1 of the section grid is selected, and the editor opens for that
            ' section.
            Dialogs.Find(Of Button)(Checklist, "cmdAddUsingQueryTool").PerformClick()
            Dialogs.Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(Checklist, "grdSections").Select(1, 1)
            Dialogs.Find(Of Button)(Checklist, "cmdEditSection").PerformClick()
        End Using
        Assert.True(Refused)
        ' Only the assigned record is read, and the cast drops any fraction of the saved PCI.
        Assert.Equal({"AIR::RW1::01 75"}, AddInTests.Column("SELECT LocationName || ' ' || CAST(PCI AS INT) FROM FeatureDataRecords WHERE UID_LocationUniqueID <> 'UNASSIGNED'"))
        Assert.Empty(Desk.Log)
    End Sub

    <Fact>
    Public Sub RelocationMovesTheDataOfASectionToOneWithout()
        Dim AddIn As pcAddIn = Nothing
        Dim Desk = NewDesktop(AddIn)
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Eval A", #1/2/2020#, Nothing)
        Dim Sections = NewSections(Desk)
        ' The record starts on the host section.
        Dim FDR = Project.FeatureDataRecords.AddNewFeatureDataRecord(Sections(0))
        Dim Relocate = Dialogs.Screen(Desk, "RelocatePCData")
        ' Each tree is fully expanded so that its last row is the last, deepest entry, and that
        ' row is selected. The move must take the record to the second section.
        For Each Name In {"treeSource", "treeDestination"}
            Dim Tree = Dialogs.Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(Relocate, Name)
            For i As Integer = 0 To Tree.Rows.Count - 1
                If Tree.Rows(i).IsNode Then Tree.Rows(i).Node.Expanded = True
            Next
            Tree.Select(Tree.Rows.Count - 1, 0)
        Next
        Dialogs.Find(Of Button)(Relocate, "cmdMove").PerformClick()
        ' A form shown without ShowDialog is disposed by Close, which the next assertion checks.
        Relocate.Close()
        Assert.True(Relocate.IsDisposed)
        ' The record's location UID must now equal the second section's UID.
        Assert.Equal({Sections(1)}, AddInTests.Column("SELECT UID_LocationUniqueID FROM FeatureDataRecords WHERE UID_FDRUniqueID = '" & FDR.UniqueID & "'"))
        Assert.Empty(Desk.Log)
    End Sub
End Class
