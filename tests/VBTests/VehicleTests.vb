Imports SMS04AddIn.ORMapping
Imports Xunit

''' <summary>
''' Job 6: the vehicle editor as the desktop opens it (Add-ins, Vehicles) and the desktop's vehicle import,
''' on the custom vehicles of a new database.
''' </summary>
<Collection("WinForms")>
Public Class VehicleTests
    Implements IDisposable

    Private Desk As Desktop.DesktopForm, Closer As Timer

    ''' <summary>The desktop and the timer that closes its errors go with the test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Closer?.Dispose()
        Desk?.Close()
    End Sub

    Private Shared Function Find(Of T As Control)(Frm As Form, Name As String) As T
        Return CType(Frm.Controls.Find(Name, True).Single, T)
    End Function

    ''' <summary>A custom aircraft: main tires at X = 10 and -10, a nose tire at (0, 300).</summary>
    Private Shared Function NewAircraft(Vehicles As IManageVehicles, Name As String) As String
        Dim V = Vehicles.Create()
        V.Name = Name
        V.GearTireList.Single.PercentLoad = 50
        V.AddTire(-10, 0, False)
        V.GearTireList.Single(Function(t) t.uX = -10).PercentLoad = 49.99
        V.AddTire(0, 300, True)
        Return Vehicles.Add(V)
    End Function

    Private Function OpenEditor(ParamArray Names As String()) As Form
        Dim Vehicles = CType(AddInTests.NewAddIn(Desk), IDataContext).Vehicles
        For Each Name In Names
            NewAircraft(Vehicles, Name)
        Next
        Desk.Show()
        ' An error shown to the user is closed, so that the test fails on the desktop's log instead of waiting.
        Closer = New Timer With {.Interval = 200, .Enabled = True}
        AddHandler Closer.Tick, Sub() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = "Error Encountered")?.Close()
        Desk.RequestApplicationAction("VehicleEditor")
        Return Desk.OwnedForms.Single(Function(f) TypeOf f Is pc07.UI.Common.EditVehiclesForm)
    End Function

    <Fact>
    Public Sub VehiclesAreCopiedEditedAndDeletedInTheEditor()
        Dim Editor = OpenEditor("Jet A", "Jet B")
        Dim Vehicle = Find(Of ComboBox)(Editor, "cboVehicle")
        Vehicle.SelectedIndex = Vehicle.FindStringExact("Jet A")
        Find(Of Button)(Editor, "cmdCopy").PerformClick()
        Assert.Equal("*Copy of Jet A", Vehicle.Text)
        ' A load typed in while the evaluation point grid edits a cell
        Dim Std = Find(Of TextBox)(Editor, "txtStdLoad")
        Std.Focus()
        Std.Text = "8000"
        Find(Of TextBox)(Editor, "txtMaxLoad").Focus()
        Vehicle.SelectedIndex = Vehicle.FindStringExact("Jet B")
        Find(Of Button)(Editor, "cmdDelete").PerformClick()
        Find(Of Button)(Editor, "cmdClose").PerformClick()
        Assert.Empty(Desk.Log)
        Assert.Equal({"*Copy of Jet A", "Jet A"}, AddInTests.Column("SELECT Name FROM Vehicles ORDER BY Name"))
        Assert.Equal({"8000", "10000"}, AddInTests.Column("SELECT StandardLoad FROM Vehicles ORDER BY Name"))
    End Sub

    ''' <summary>The Selected Vehicle row (the vehicle list and its buttons) lays out at its preferred width.</summary>
    <Fact>
    Public Sub SelectedVehicleRowShowsAtItsPreferredWidth()
        Dim Row = Find(Of GroupBox)(OpenEditor("Jet A"), "gbSelectedVehicle")
        Assert.Equal(Row.PreferredSize.Width, Row.Width)
    End Sub

    <Fact>
    Public Sub TireEditIsMirroredToTheOppositeTire()
        Dim Tires = Find(Of DataGridView)(OpenEditor("Jet A"), "grdTireLoad2")
        Dim Main = Tires.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("X").FormattedValue.ToString = "10.0")
        Tires.CurrentCell = Main.Cells("PercentOfLoad")
        Tires.BeginEdit(True)
        Tires.EditingControl.Text = "45"
        Tires.CurrentCell = Main.Cells("Pressure")
        Assert.Equal({"45.00", "45.00"}, Tires.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("X").FormattedValue.ToString.TrimStart("-"c) = "10.0").Select(Function(r) r.Cells("PercentOfLoad").FormattedValue.ToString))
    End Sub

    <Fact>
    Public Sub ExportedVehiclesAreImportedOnce()
        Dim Vehicles = CType(AddInTests.NewAddIn(Desk), IDataContext).Vehicles
        Dim JetA As String = NewAircraft(Vehicles, "Jet A"), JetB As String = NewAircraft(Vehicles, "Jet B")
        Dim File As String = IO.Path.GetTempFileName & ".vehicles"
        Vehicles.ExportToCompressed({JetA, JetB}, File)
        Vehicles.Delete(JetA)
        Desk.RequestApplicationActionWithUserSuppliedValue("ImportVehicles", File)
        Desk.RequestApplicationActionWithUserSuppliedValue("ImportVehicles", IO.Path.ChangeExtension(File, ".txt"))
        Assert.Empty(Desk.Log)
        Assert.Equal({"Jet A", "Jet B"}, AddInTests.Column("SELECT Name FROM Vehicles ORDER BY Name"))
        Assert.Equal(3, AddInTests.Column("SELECT Number FROM GearTires WHERE VehicleId = '" & JetA & "'").Count)
    End Sub

    ''' <summary>The second database that a run opens has its own vehicles, projects and stations, and takes the first one's exported vehicles.</summary>
    <Fact>
    Public Sub VehiclesExportedFromOneDatabaseAreImportedIntoTheNextOfTheRun()
        Dim AddIn = AddInTests.NewAddIn(Desk), Vehicles = CType(AddIn, IDataContext).Vehicles
        AddIn.Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing)
        Dim File As String = IO.Path.GetTempFileName & ".vehicles"
        Vehicles.ExportToCompressed({NewAircraft(Vehicles, "Jet A")}, File)
        Desk.NewDatabase("T" & Guid.NewGuid.ToString("N"))
        SpecialDatasetsTests.AddRow("DrainageData", "UID_STN_NAME", "D1", "COUNTRY", "Canada", "STN_NAME", "Ottawa")
        Desk.RequestApplicationActionWithUserSuppliedValue("ImportVehicles", File)
        Assert.Empty(Desk.Log)
        Assert.Equal({"Jet A"}, AddInTests.Column("SELECT Name FROM Vehicles WHERE Custom = 1"))
        Assert.Empty(AddIn.Projects.ProjectsForEvaluation)
        Assert.Equal({"Canada"}, AddIn.Drainage.LocationValues.Select(Function(li) li.Name))
    End Sub
End Class
