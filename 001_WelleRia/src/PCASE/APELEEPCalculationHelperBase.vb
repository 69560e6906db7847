' Runs a scenario's evaluation as a fixed sequence: the constructor keeps the layer set, traffic
' pattern and vehicle lookup, BeforeCalculation fills the structures through subclass hooks, and
' ExecuteCalculation turns the traffic pattern into a list of (vehicle UID, load, passes) items.
' Each item is reported for progress, passed to the subclass to adjust the analysis and compute a
' result, and the result is stamped with scenario, vehicle and load. Helpers build a layer result
' table whose extra columns come from OnAddLayerResultColumns and fill only those columns.
Imports pcToolsCore
Namespace PCASE
Friend MustInherit Class APELEEPCalculationHelperBase
    Implements IDoAPE_LEEPCalculations
    Private _LayerModel As ILayerSet
    Private _VehiclesDictionary As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle)
    Private _TrafficPattern As ITrafficPattern

    Protected MustOverride Sub OnFillEvaluationAnalysisStructure()
    Protected MustOverride Sub OnFillEvaluationPavementStructure()
    ''' <summary>
    ''' The tuple holds the vehicle UID, the evaluation load and, as Item3, either the member's
    ''' total passes or the cp value from the controlling-vehicle lookup.
    ''' </summary>
    Protected MustOverride Sub OnAdjustAnalysisStructureForTrafficItem(trafficItem As Tuple(Of String, Double, Double))
    Protected MustOverride Function OnCalculateResultForOneTrafficItem(trafficItem As Tuple(Of String, Double, Double)) As IAmALEEP_or_APE_Result

    Protected ReadOnly Property LayerModel As ILayerSet
        Get
            Return _LayerModel
        End Get
    End Property

    Protected ReadOnly Property VehiclesDictionary As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle)
        Get
            Return _VehiclesDictionary
        End Get
    End Property

    Protected ReadOnly Property TrafficPattern As ITrafficPattern
        Get
            Return _TrafficPattern
        End Get
    End Property

    Friend Sub New(scenario As ILayerSet, pattern As ITrafficPattern, vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle))
        Me._LayerModel = scenario
        Me._TrafficPattern = pattern
        Me._VehiclesDictionary = vehicles
    End Sub

    ''' <summary>
    ''' Runs the pavement-structure hook before the analysis-structure hook.
    ''' </summary>
    Protected Overridable Sub BeforeCalculation() Implements IDoAPE_LEEPCalculations.BeforeCalculation
        OnFillEvaluationPavementStructure()
        OnFillEvaluationAnalysisStructure()
    End Sub

    Protected Overridable Sub ExecuteCalculation(Progress As IProgress(Of Tuple(Of String, Integer))) Implements IDoAPE_LEEPCalculations.ExecuteCalculation
        Dim allTrafficItems As New List(Of Tuple(Of String, Double, Double))
        ' Only this exact pattern type evaluates every traffic member; any other type collapses to
        ' one controlling-vehicle item.
        If Me.TrafficPattern.UID_TPPatternType = "0 - individual" Then
            ' Sorting by vehicle name, then load, then passes gives a fixed processing order; for
            ' example, two entries for one vehicle at loads 50 and 40 run the 40 first.
            For Each Item In TrafficPattern.TrafficCollection.Members.OrderBy(Function(t) t.Vehicle.Name).ThenBy(Function(t) t.uLoad).ThenBy(Function(t) t.TotalPasses)
                allTrafficItems.Add(New Tuple(Of String, Double, Double)(Item.UID_Vehicle, Item.engLoad, Item.TotalPasses))
            Next
        Else
            Dim veh As String = ""
            Dim cp As Double = 0
            Dim engLoad As Double = 0
            ' The single item takes whatever values this call leaves in veh, engLoad and cp.
            LayerModel.GetControllingVehicleForEvaluation(TrafficPattern, veh, engLoad, cp)
            allTrafficItems.Add(New Tuple(Of String, Double, Double)(veh, engLoad, cp))
        End If

        For Each trafficitem In allTrafficItems
            Dim step1 As Double = 10
            ' Item1 must be a key in VehiclesDictionary, or the indexer throws before this item is
            ' calculated.
            LayerModel.Percentprogress(step1, allTrafficItems.Count, VehiclesDictionary(trafficitem.Item1).Name, trafficitem.Item2, trafficitem.Item3, Progress)

            ' Adjusting comes before calculating so the result is computed on the structure
            ' prepared for this vehicle and load.
            OnAdjustAnalysisStructureForTrafficItem(trafficitem)

            Dim res As IAmALEEP_or_APE_Result = OnCalculateResultForOneTrafficItem(trafficitem)
            ' Stamping happens after the hook, so any scenario, vehicle or load the subclass set
            ' on the result is overwritten here.
            res.UID_Scenario = Me.LayerModel.UniqueID
            res.UID_Vehicle = trafficitem.Item1
            res.engEvaluationLoad = trafficitem.Item2
        Next
    End Sub

    Protected Overridable Sub AfterCalculation() Implements IDoAPE_LEEPCalculations.AfterCalculation

    End Sub

    ''' <summary>
    ''' ID and both controlling flags are always present because AddLayerResultRow writes them
    ''' unconditionally; subclass columns are added after them.
    ''' </summary>
    Protected Function CreateLayerResultsTable() As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add(New DataColumn("ID", GetType(String)))
        dt.Columns.Add(New DataColumn("IsControllingLayer", GetType(Boolean)))
        dt.Columns.Add(New DataColumn("IsControllingLayerFrost", GetType(Boolean)))

        OnAddLayerResultColumns(dt)
        Return dt
    End Function

    ''' <summary>
    ''' Clamps to 1..99999999: for example, 0 or -5 becomes 1, 1.5E8 becomes 99999999, and 250 stays
    ''' 250.
    ''' </summary>
    Protected Function CheckSize(ByVal value As Double) As Double
        If value > 99999999.0 Then
            Return 99999999.0
        ElseIf value <= 0.0 Then
            Return 1
        End If
        Return value
    End Function


    Private Sub setRowValueIfPresent(resultTable As DataTable, row As DataRow, columnName As String, value As Double, chksz As Boolean)
        ' A cell is written only when its column exists and the value is not NaN, so unsupplied
        ' optional arguments leave the cell DBNull.
        If resultTable.Columns.Contains(columnName) And Not Double.IsNaN(value) Then
            If chksz Then
                row(columnName) = CheckSize(value)
            Else
                row(columnName) = value
            End If

        End If
    End Sub

    ''' <summary>
    ''' NaN defaults mean "not supplied"; of the optional values, only AGL and Passes go through
    ''' CheckSize.
    ''' </summary>
    Protected Sub AddLayerResultRow(resultTable As DataTable, layerUID As String, isControlling As Boolean, isFrostControlling As Boolean _
                                    , Optional engAGL As Double = Double.NaN, Optional passes As Double = Double.NaN, Optional engMinThickness As Double = Double.NaN, Optional engPseudoThickness As Double = Double.NaN,
                                    Optional engExtraBase As Double = Double.NaN, Optional engExtraAsphalt As Double = Double.NaN, Optional equivalencyFactor As Double = Double.NaN,
                                    Optional engPseudoAsphaltThickness As Double = Double.NaN, Optional engPseudoBaseThickness As Double = Double.NaN, Optional engPseudoSubbaseThickness As Double = Double.NaN, Optional engPseudoSubgradeThickness As Double = Double.NaN)
        Dim dr As DataRow = resultTable.NewRow
        dr("ID") = layerUID
        dr("IsControllingLayer") = isControlling
        dr("IsControllingLayerFrost") = isFrostControlling
        setRowValueIfPresent(resultTable, dr, "AGL", engAGL, True)
        setRowValueIfPresent(resultTable, dr, "Passes", passes, True)
        setRowValueIfPresent(resultTable, dr, "MinThickness", engMinThickness, False)
        setRowValueIfPresent(resultTable, dr, "PseudoThickness", engPseudoThickness, False)
        setRowValueIfPresent(resultTable, dr, "ExtraBase", engExtraBase, False)
        ' The column name is written as "ExtraAsphault" and must match the name a subclass adds
        ' exactly.
        setRowValueIfPresent(resultTable, dr, "ExtraAsphault", engExtraAsphalt, False)
        setRowValueIfPresent(resultTable, dr, "EquivalencyFactor", equivalencyFactor, False)
        setRowValueIfPresent(resultTable, dr, "PseudoAsphaltThickness", engPseudoAsphaltThickness, False)
        setRowValueIfPresent(resultTable, dr, "PseudoBaseThickness", engPseudoBaseThickness, False)
        setRowValueIfPresent(resultTable, dr, "PseudoSubbaseThickness", engPseudoSubbaseThickness, False)
        setRowValueIfPresent(resultTable, dr, "PseudoSubgradeThickness", engPseudoSubgradeThickness, False)
        resultTable.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Empty by default, so without an override the table has only the three base columns and rows
    ''' carry just ID and flags.
    ''' </summary>
    Protected Overridable Sub OnAddLayerResultColumns(layerResultsTable As DataTable)

    End Sub
End Class
End Namespace
