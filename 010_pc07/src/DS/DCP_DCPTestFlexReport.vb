' Builds a two-table DataSet for a DCP test report: Report_DCPTest holds one row per test and
' Report_DCPReading one row per reading, and both carry UID_DCPTestID. The constructor first
' defines the columns, then walks each test and its readings, filling rows through FillRowTest and
' FillRowReading. These helpers write by column index, so they depend on the column order defined
' above. A zero-blow reading gets its CBR from another reading of the same test before its row is
' filled.
Imports pcToolsCore
Imports SMS04

Namespace DS
Public Class DCP_DCPTestFlexReport
    Inherits System.Data.DataSet
    Public Const BranchColumnName As String = "Branch"
    Public Const SectionNameColumnName As String = "Section"
    Public Const LayerModelNameColumnName As String = "LayerModel"
    Public Const StationIDColumnName As String = "Station"
    Public Const StationPositionColumnName As String = "StationPosition"
    Public Const ISMValueColumnName As String = "ISM"

    ''' <summary>
    ''' Assigned once in the constructor and then exposed to report consumers.
    ''' </summary>
    Public Readonly DCPTests As Global.System.Data.DataTable
    Public Readonly DCPReadings As Global.System.Data.DataTable

    Public Sub New(ByVal projectName As String, ByVal isEnglishUnits As Boolean, ByVal Project As IHaveProjectProperties,
                   ByVal Tests As IEnumerable(Of IAmADCPTest))
        MyBase.New()

        DCPTests = Tables.Add("Report_DCPTest")
        With DCPTests.Columns
            .Add("ProjectName", GetType(String))
            .Add("DefaultDate", GetType(DateTime))

            ' FillRowTest writes items 0 to 8 by position, so adding, removing or reordering these
            ' columns shifts every value after the change.
            .Add("UID_DCPTestID", GetType(String))
            .Add("TestName", GetType(String))
            .Add("LocationName", GetType(String))
            .Add("TestDate", GetType(DateTime))
            .Add("StartDepth", GetType(Double))
            .Add("UID_HammerSize", GetType(String))
            .Add("UID_SoilCorrelation", GetType(String))
        End With

        DCPReadings = Tables.Add("Report_DCPReading")
        With DCPReadings.Columns
            ' FillRowReading fills items 0 to 11 in this exact order.
            .Add("UID_DCPTestID", GetType(String))
            .Add("CBR", GetType(Double))
            .Add("Modulus", GetType(Double))
            .Add("KValue", GetType(Double))
            .Add("BearingCapacity", GetType(Double))
            .Add("Blows", GetType(Integer))
            .Add("Penetration", GetType(Double))
            .Add("TotalPenetrationMetric", GetType(Double))
            .Add("TotalPenetrationEnglish", GetType(Double))
            .Add("UID_HammerSize", GetType(String))
            .Add("UID_SoilCorrelation", GetType(String))
            .Add("TestName", GetType(String))
        End With

        For Each Test As IAmADCPTest In Tests
            DCPTests.Rows.Add(FillRowTest(DCPTests.NewRow, Test, Project))

            for each Reading as IAmADCPReading in Test.Readings
                Dim cbr as nullable(Of Double) = Nothing
                ' A zero-blow reading has no CBR of its own, so it takes the CBR of the shallowest
                ' reading with blows. Example: readings at 0 (0 blows), 25 (3 blows, CBR 12) and
                ' 50 (2 blows, CBR 8) give the zero-blow row 12. If no reading has blows, the
                ' override is Nothing and the reading's own uCBR is used.
                if Reading.Blows = 0 then
                    cbr = Test.Readings.OrderBy(Function(r) r.Penetration).FirstOrDefault(Function(r2) r2.Blows > 0)?.CBR
                End If

                DCPReadings.Rows.Add(FillRowReading(DCPReadings.NewRow, Reading, Test, cbr))
            next
        Next
    End Sub

    Private Function FillRowTest(ByVal row As Global.System.Data.DataRow, ByVal Test As IAmADCPTest, ByVal Project As IHaveProjectProperties) As Global.System.Data.DataRow
        With row
            .Item(0) = Project.ProjectName
            .Item(1) = Project.DefaultDate
            .Item(2) = Test.UniqueID
            .Item(3) = Test.Name
            .Item(4) = Test.FDR.LocationName
            ' On failure Date.TryParse sets its output to DateTime.MinValue, so the project
            ' default is assigned again instead of keeping that value.
            Dim TestDate As DateTime = Project.DefaultDate
            If Not Date.TryParse(Test.TestDate, TestDate) Then TestDate = Project.DefaultDate
            .Item(5) = TestDate
            .Item(6) = Test.uStartDepth
            .Item(7) = Test.UID_HammerSize
            .Item(8) = Test.UID_SoilCorrelation
        End With
        Return row
    End Function

    Private Function FillRowReading(ByVal row As Global.System.Data.DataRow, ByVal Reading As IAmADCPReading, ByVal test as IAmADCPTest, ByVal CbrOverride as Nullable(Of Double)) As Global.System.Data.DataRow
        With row
            .Item(0) = Reading.UID_DCPTestID
            ' An override from the constructor takes precedence over the reading's own uCBR.
            If CbrOverride.HasValue = False Then 
                .Item(1) = Reading.uCBR
            Else
                .Item(1) = CbrOverride.Value
            End If
            .Item(2) = Reading.uModulus
            .Item(3) = Reading.uKValue
            .Item(4) = Reading.uBearingCapacity
            .Item(5) = Reading.Blows
            ' Math.Round with no mode uses banker's rounding, so 12.5 becomes 12 and 13.5 becomes
            ' 14.
            .Item(6) = Math.Round(Reading.Penetration, 0)
            ' The cumulative depth adds the test's start depth. Example: penetration 40 plus start
            ' depth 10 gives 50. The next column repeats this using the English-unit pair.
            .Item(7) = Reading.Penetration + test.StartDepth
            .Item(8) = Reading.engPenetration + test.engStartDepth
            .Item(9) = Reading.UID_HammerSize
            .Item(10) = Reading.UID_SoilCorrelation
            .Item(11) = test.TestName
        End With
        Return row
    End Function

End Class
End Namespace
