Imports pc07.DS
Imports Xunit

''' <summary>
''' Jobs 5 and 16 as a user meets them on the desktop: the section editor checks the values typed into it,
''' and the relocation screen closes cleanly after a move.
''' </summary>
<Collection("WinForms")>
Public Class ChecklistRelocateE2ETests
    Implements IDisposable

    Private Desk As Desktop.DesktopForm

    Public Sub Dispose() Implements IDisposable.Dispose
        Desk.Close()
    End Sub

    <Fact>
    Public Sub SectionEditorRefusesAPCIOutsideZeroTo100()
        Dim AddIn As pcAddIn = AddInTests.NewAddIn(Desk)
        Desk.Show()
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Eval A", #1/2/2020#, Nothing)
        Project.FeatureDataRecords.AddNewFeatureDataRecord(AddInTests.NewSection(Desk))
        Dim Checklist = Dialogs.Screen(Desk, "OpenForm.ProjectChecklist")
        Dim Refused As Boolean
        Using Dialogs.Drive(New Dictionary(Of String, Action(Of Form)) From {
            {"NewFDREditor", Sub(f)
                                 Dim PCI = Dialogs.Find(Of TextBox)(f, "txtPCI")
                                 PCI.Text = "150"
                                 Refused = Not f.ValidateChildren() AndAlso Project.FeatureDataRecords.Single(Function(r) Not r.IsUnassigned).PCI = 70
                                 PCI.Text = "75"
                                 f.ValidateChildren()
                                 Dialogs.Find(Of Button)(f, "cmdClose").PerformClick()
                             End Sub}})
            Dialogs.Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(Checklist, "grdSections").Select(1, 1)
            Dialogs.Find(Of Button)(Checklist, "cmdEditSection").PerformClick()
        End Using
        Assert.True(Refused)
        Assert.Equal({"75"}, AddInTests.Column("SELECT CAST(PCI AS INT) FROM FeatureDataRecords WHERE UID_LocationUniqueID <> 'UNASSIGNED'"))
        Assert.Empty(Desk.Log)
    End Sub
    <Fact>
    Public Sub RelocationScreenClosesAfterAMove()
        Dim AddIn As pcAddIn = AddInTests.NewAddIn(Desk)
        Desk.Show()
        Dim Project = AddIn.Projects.CreateNewBaseEvaluation("Eval A", #1/2/2020#, Nothing)
        Dim Source = AddInTests.NewSection(Desk)
        Project.FeatureDataRecords.AddNewFeatureDataRecord(Source)
        Dim Result As IList(Of KeyValuePair(Of String, String)) = Nothing
        Desk.PerformAction(SMS04.ApplicationAddIns.PerformActionNames.CreateNewSection, New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)("UID_BUniqueID", AddInTests.Column("SELECT UID_SBUniqueID FROM [Section]").Single), New KeyValuePair(Of String, String)("SectionID", "02")}, Result)
        Dim Sections = SMS04.ApplicationAddIns.Standalone.DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [Section]", "Section", "", "")
        For Each Row As DataRowView In Sections.Datasource
            Row("UID_SSurface") = "AC"
        Next
        Sections.Update()
        Dim Relocate = Dialogs.Screen(Desk, "RelocatePCData")
        For Each Name In {"treeSource", "treeDestination"}
            Dim Tree = Dialogs.Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(Relocate, Name)
            For i As Integer = 0 To Tree.Rows.Count - 1
                If Tree.Rows(i).IsNode Then Tree.Rows(i).Node.Expanded = True
            Next
            Tree.Select(Tree.Rows.Count - 1, 0)
        Next
        Dialogs.Find(Of Button)(Relocate, "cmdMove").PerformClick()
        Relocate.Close()
        Assert.True(Relocate.IsDisposed)
        Assert.Equal({"AIR::RW1::02"}, AddInTests.Column("SELECT LocationName FROM FeatureDataRecords WHERE UID_LocationUniqueID <> 'UNASSIGNED'"))
        Assert.Empty(Desk.Log)
    End Sub
End Class
