Imports SMS04.ApplicationAddIns.Standalone
Imports Xunit

''' <summary>Faults found running jobs 14, 15 and 17 from the desktop as a new user.</summary>
<Collection("WinForms")>
Public Class ReportsImport209PCIE2ETests

    ''' <summary>
    ''' On-the-fly PCI: a new location's first frame filters the distress list; picking the other location must show
    ''' that one's distresses, not look the first one's frame up among its frames.
    ''' </summary>
    <Fact>
    Public Sub PickingAnotherPCILocationDropsTheFrameFilter()
        Dim Desk As Desktop.DesktopForm = Nothing
        Dim AddIn = AddInTests.NewAddIn(Desk)
        Desk.Show()
        Try
            Dim Codes = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [Distress Codes] WHERE 1 = 0", "Distress Codes", "", "")
            Dim Row = Codes.Datasource.AddNew
            Row("Distress Code") = 85 : Row("Short Description") = "POTHOLES" : Row("UID_Domain Unit") = "Distress_Count"
            Row("UID_SurfaceCategory") = "Unsurfaced" : Row("UID_UseCategory") = "Roadway/Parking"
            Row.EndEdit()
            Codes.Update()
            Dim Project = AddIn.Projects.CreateNewBaseEvaluation("PCI survey", #12/1/2024#, Nothing)
            Dim PCI = Screen(Desk, "CalcPCI")
            Find(Of ComboBox)(PCI, "cmbEvaluationDates").SelectedItem = Project
            Application.DoEvents()
            For Each Quantity In {"3", "5"}
                Using Drive(New Dictionary(Of String, Action(Of Form)) From {
                            {"CalcPCINewFrame", Sub(d) Find(Of Button)(d, "cmdOK").PerformClick()},
                            {"CalcPCIAddDistress", Sub(d)
                                                       Find(Of Button)(d, "cmdDistress").PerformClick()
                                                       Find(Of Button)(d, "cmdOK").PerformClick()
                                                   End Sub},
                            {"frmPickDistress", Sub(d) Find(Of Button)(d, "cmdDist01").PerformClick()},
                            {"frmEnterOrCalculateValue", Sub(d)
                                                             Find(Of TextBox)(d, "txtValue").Text = Quantity
                                                             Find(Of Button)(d, "cmdOK").PerformClick()
                                                         End Sub},
                            {"CalcPCISeverity", Sub(d) Find(Of Button)(d, "cmdL").PerformClick()}})
                    Find(Of Button)(PCI, "cmdNewPCI").PerformClick()
                End Using
            Next
            Using Drive(New Dictionary(Of String, Action(Of Form)))
                Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(PCI, "grdInspections").Row = 1
                Application.DoEvents()
            End Using
            Assert.Empty(Desk.Log)
            Assert.Equal({3.0}, Find(Of DataGridView)(PCI, "grdDistresses").Rows.Cast(Of DataGridViewRow).Select(Function(r) CDbl(r.Cells("Quantity").Value)))
            PCI.Close()
        Finally
            Desk.Close()
        End Try
    End Sub
End Class
