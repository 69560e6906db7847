Imports SMS04.ApplicationAddIns.Standalone
Imports Xunit

''' <summary>
''' Jobs 6, 7 and 13 as tried from the start: what the tries found wrong.
''' </summary>
<Collection("WinForms")>
Public Class VehiclesTrafficAcnE2ETests
    Implements IDisposable

    Private Desk As Desktop.DesktopForm

    Public Sub Dispose() Implements IDisposable.Dispose
        Desk?.Close()
    End Sub

    ''' <summary>An editable copy of a standard pattern keeps its pavement surface (the schema held an old column that the copy maps onto it).</summary>
    <Fact>
    Public Sub StandardPatternCopyKeepsItsPavementSurface()
        Dim Project = AddInTests.NewAddIn(Desk).Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing)
        Dim Patterns = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [TrafficPatterns] WHERE 1 = 0", "TrafficPatterns", "", "")
        Dim Row As DataRowView = Patterns.Datasource.AddNew
        Row("UID_PTRNUniqueID") = "STD"
        Row("PatternName") = "Apron"
        Row("UID_TPPavementUseCategory") = "Airfield"
        Row("UID_TPPavementSurfaceCategory") = "Rigid"
        Row.EndEdit()
        Patterns.Update()
        Project.Traffic.AddStandardTraffic(pcToolsCore.ITrafficPattern.StandardCopyModes.ReadWriteCopy, {"STD"}, Nothing)
        Assert.Empty(Desk.Log)
        Assert.Equal({"Rigid"}, AddInTests.Column("SELECT UID_TPPavementSurfaceCategory FROM TrafficPatterns WHERE PatternName = 'Apron-Editable Copy'"))
    End Sub

    ''' <summary>The controlling traffic kept for a pattern without vehicles is read back.</summary>
    <Fact>
    Public Sub SerializedPatternWithoutTrafficIsReadBack()
        Dim AddIn = AddInTests.NewAddIn(Desk)
        Dim Pattern = AddIn.Projects.CreateNewBaseEvaluation("Evaluation", #1/2/2020#, Nothing).Traffic.newTrafficPattern("Empty", "Airfield")
        Dim Xml As String = Pattern.SerializeTraffic(New pcToolsCore.OnTheFlyTrafficPatternResults)
        Assert.Equal(Pattern.UniqueID, pc07.DS.TrafficPattern.Deserialize(Xml, AddIn).UniqueID)
    End Sub
End Class
