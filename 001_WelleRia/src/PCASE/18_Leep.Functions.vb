' Runs LEEP pavement calculations for a scenario and a single layered elastic analysis for one
' vehicle, and turns the solver output into a table. Calculation clears the scenario's results,
' sets surface and subgrade flags, drives a calculation helper through its before, execute and
' after steps, and saves. GetLayeredElasticSystem packs the vehicle, the layers above geo and
' bedrock, and the evaluation depths into structures for one of three native routines. It then
' copies the points back from an unmanaged buffer and wraps them in LayeredElasticSystemResults, a
' DataTable with one row per output quantity and one column per point read.
Imports System.Runtime.InteropServices
Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes
Imports ORM = SMS04AddIn.ORMapping

Namespace PCASE
''' <summary>
''' The private constructor means the class is reached only through its shared members.
''' </summary>
Public NotInheritable Class Leep
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Results are cleared before anything runs, so a failed run leaves the scenario without
    ''' results. A SystemException is logged and then rethrown to the caller.
    ''' </summary>
    Public Shared Sub Calculation(Vehicles As IDictionary(Of String, ORM.IVehicle), Scenario As IAmALEEP_LayerSet, Pattern As ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer)))
        Scenario.ClearResults()
        Try
            Dim MyCalc As IDoAPE_LEEPCalculations = New LEEPCalculationHelper(Scenario, Pattern, Vehicles)

            ' The flags are set on the scenario after the helper is built but before any of the
            ' three helper steps run.
            Scenario.SetSurfaceAndSubgradeFlags()

            MyCalc.BeforeCalculation()
            MyCalc.ExecuteCalculation(Progress)
            MyCalc.AfterCalculation()

            ' Changes are saved only when all three helper steps finish without throwing;
            ' exceptions that are not SystemException skip both saving and logging.
            Scenario.SaveChanges()
        Catch ex As SystemException
            Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Geo and bedrock layers are left out, so the solver sees only the layers above them. If the
    ''' solver or the read-back throws, the error is logged and then rethrown to the caller.
    ''' </summary>
    Public Shared Function GetLayeredElasticSystem(vehicle As ORM.IVehicle, grossWeight As ORM.Mass, layerModel As ILayerSet, InDepths As ORM.Length(), calcMethod As EngineeringModule.LayeredElasticSystemImplementations) As LayeredElasticSystemResults
        ' The tire contact area flag is True only when the layer set's vehicle calculation option
        ' is ConstantTireContactArea.
        Dim vehData As Structures.strVehicleData = Common.GetVehicleStructure(vehicle, layerModel.UID_VehicleCalculationOption = EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea)
        Dim pavData As New Structures.StrLedPavementData(0)
        Dim numberCalcPoints As Integer = vehicle.EvaluationPointList.Count
        Dim calcPoints As New List(Of Structures.strLEDCalcPoint)()
        Dim calcDepths As New Structures.StrLEDCalcDepths(0)
        ' InNumberOfLayers serves both as the next free slot and as the final count, so skipped
        ' layers leave no gaps; four ordered layers whose last is bedrock fill slots 0 to 2 and
        ' leave the count at 3.
        pavData.InNumberOfLayers = 0
        For Each layerModelLayer As ILayer In layerModel.OrderedLayers
            If Not LayerTypes.IsGeoOrBedrock(layerModelLayer.LayerTypeID) Then
                With pavData.InLayers(pavData.InNumberOfLayers)
                    .InInterfaceCondition = Utilities.AdjustPartialBondValue(layerModelLayer.Bond)
                    .InModulus = layerModelLayer.engModulus
                    .InPoissonsRatio = layerModelLayer.PoissonsRatio
                    ' Thickness is rounded to two decimals before it reaches the solver, so 5.4321
                    ' is sent as 5.43.
                    .InThickness = Math.Round(layerModelLayer.engThickness, 2)
                    .InLayerType = layerModelLayer.LayerTypeID
                    .InStrength = 0
                    .InIFix = 0
                End With
                pavData.InChkLayer(pavData.InNumberOfLayers) = 0
                pavData.InNumberOfLayers += 1
            End If
        Next
        For LoopCalcDepth = 0 To InDepths.Length - 1
            ' Depths are passed in English units in the caller's order, and that same order sets
            ' the depth grouping of the points read back.
            calcDepths.InEvalDepths(LoopCalcDepth) = InDepths(LoopCalcDepth).EnglishValue
        Next
        Dim SizePtrCalcPoint As Integer = Marshal.SizeOf(New Structures.strLEDCalcPoint())
        ' The buffer holds 100 by 100 point structures, and the read-back below assumes 100 slots
        ' per depth, whatever number of points is actually used.
        Dim UnmanagedCalcPoints As IntPtr = Marshal.AllocHGlobal(SizePtrCalcPoint * 100 * 100)
        Try
            Dim GotToIt As IntPtr
            Select Case calcMethod
                Case EngineeringModule.LayeredElasticSystemImplementations.BELBEVIO5
                    pcFORTRAN.RTNs.P7EMWES5LAYEREDELASTICSYSTEM(vehData, grossWeight.PoundsAvoirdupois, pavData, InDepths.Length, calcDepths, UnmanagedCalcPoints)
                Case EngineeringModule.LayeredElasticSystemImplementations.YULEA
                    pcFORTRAN.RTNs.P7EMYULEALAYEREDELASTICSYSTEM(vehData, grossWeight.PoundsAvoirdupois, pavData, InDepths.Length, calcDepths, UnmanagedCalcPoints)
                Case EngineeringModule.LayeredElasticSystemImplementations.BISAR
                    pcFORTRAN.RTNs.P7EMBISARLAYEREDELASTICSYSTEM(vehData, grossWeight.PoundsAvoirdupois, pavData, InDepths.Length, calcDepths, UnmanagedCalcPoints)
            End Select
            GotToIt = UnmanagedCalcPoints
            For loopdepth = 0 To InDepths.Length - 1
                For loopEvalpoint = 0 To numberCalcPoints - 1
                    ' The offset is depth-major with a stride of 100 points, so depth 2, point 3
                    ' is read at (2 * 100 + 3) * SizePtrCalcPoint bytes; only the first
                    ' numberCalcPoints slots of each depth are read.
                    GotToIt = UnmanagedCalcPoints + ((loopdepth * 100 + loopEvalpoint) * SizePtrCalcPoint)
                    calcPoints.Add(Marshal.PtrToStructure(Of Structures.strLEDCalcPoint)(GotToIt))
                Next
            Next
        Catch ex As Exception
            Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw
        Finally
            ' The buffer is freed on both success and failure, which works because every point has
            ' already been copied into managed structures.
            Marshal.FreeHGlobal(UnmanagedCalcPoints)
        End Try
        Return New LayeredElasticSystemResults(calcPoints)
    End Function

    ''' <summary>
    ''' The table is transposed relative to the solver output: each row is one quantity such as a
    ''' stress or strain, and each column after Parameter is one point.
    ''' </summary>
    Public Class LayeredElasticSystemResults
        Inherits DataTable
        Public Const ParameterColumnName = "Parameter"
        Private ReadOnly _numberEvaluationPoints As Integer
        Friend Sub New(fortranResults As List(Of Structures.strLEDCalcPoint))
            MyBase.New("LayeredElasticSystemResults")
            ' This count covers every point read, that is depths times evaluation points, so two
            ' depths of three points give columns Point 1 to Point 6, and Point 4 is the first
            ' point at the second depth.
            _numberEvaluationPoints = fortranResults.Count
            Me.Columns.Add(ParameterColumnName, GetType(String))
            ' This must run after _numberEvaluationPoints is set, because PointColumnNames builds
            ' and caches its list on first access.
            For Each colName In Me.PointColumnNames
                Me.Columns.Add(colName, GetType(Double))
            Next
            Dim getterMapping As New Dictionary(Of String, LedCalcGetter)
            Dim rowMapping As New Dictionary(Of String, DataRow)
            ' The first argument is the dictionary key and the second is the label shown in the
            ' Parameter column; a repeated key would make Dictionary.Add throw.
            addParameterWithRow("EvalutionX", "X Coord.", Function(s) s.EvaluationX, rowMapping, getterMapping)
            addParameterWithRow("EvaluationY", "Y Coord.", Function(s) s.EvaluationY, rowMapping, getterMapping)
            addParameterWithRow("EvaluationZ", "Z Coord.", Function(s) s.EvaluationZ, rowMapping, getterMapping)
            addParameterWithRow("SigmaX", "Stress X", Function(s) s.SigmaX, rowMapping, getterMapping)
            addParameterWithRow("SigmaY", "Stress Y", Function(s) s.SigmaY, rowMapping, getterMapping)
            addParameterWithRow("SigmaZ", "Stress Z", Function(s) s.SigmaZ, rowMapping, getterMapping)
            addParameterWithRow("TauXZ", "Shear Stress XZ", Function(s) s.TauXZ, rowMapping, getterMapping)
            addParameterWithRow("TauYZ", "Shear Stress YZ", Function(s) s.TauYZ, rowMapping, getterMapping)
            addParameterWithRow("TauXY", "Shear Stress XY", Function(s) s.TauXY, rowMapping, getterMapping)
            addParameterWithRow("EpsilonX", "Strain X", Function(s) s.EpsilonX, rowMapping, getterMapping)
            addParameterWithRow("EpsilonY", "Strain Y", Function(s) s.EpsilonY, rowMapping, getterMapping)
            addParameterWithRow("EpsilonZ", "Strain Z", Function(s) s.EpsilonZ, rowMapping, getterMapping)
            addParameterWithRow("GammaXZ", "Shear Strain XZ", Function(s) s.GammaXZ, rowMapping, getterMapping)
            addParameterWithRow("GammaYZ", "Shear Strain YZ", Function(s) s.GammaYZ, rowMapping, getterMapping)
            addParameterWithRow("GammaXY", "Shear Strain XY", Function(s) s.GammaXY, rowMapping, getterMapping)
            addParameterWithRow("DispltX", "Displacement X", Function(s) s.DispltX, rowMapping, getterMapping)
            addParameterWithRow("DispltY", "Displacement Y", Function(s) s.DispltY, rowMapping, getterMapping)
            addParameterWithRow("DispltZ", "Displacement Z", Function(s) s.DispltZ, rowMapping, getterMapping)
            addParameterWithRow("Sigma1", "Princ. Stress 1", Function(s) s.Sigma1, rowMapping, getterMapping)
            addParameterWithRow("Sigma2", "Princ. Stress 2", Function(s) s.Sigma2, rowMapping, getterMapping)
            addParameterWithRow("Sigma3", "Princ. Stress 3", Function(s) s.Sigma3, rowMapping, getterMapping)
            addParameterWithRow("Epsilon1", "Princ. Strain 1", Function(s) s.Epsilon1, rowMapping, getterMapping)
            addParameterWithRow("Epsilon2", "Princ. Strain 2", Function(s) s.Epsilon2, rowMapping, getterMapping)
            addParameterWithRow("Epsilon3", "Princ. Strain 3", Function(s) s.Epsilon3, rowMapping, getterMapping)
            addParameterWithRow("MaxShearStress", "Max Shear Stress", Function(s) s.MaxShearStress, rowMapping, getterMapping)
            addParameterWithRow("OctahedralNormal", "Oct. Normal Stress", Function(s) s.OctahedralNormal, rowMapping, getterMapping)
            addParameterWithRow("OctahedralShear", "Oct. Shear Stress", Function(s) s.OctahedralShear, rowMapping, getterMapping)

            Dim loopPointNum = 0
            ' Points are numbered in list order, so each point fills one column across every
            ' parameter row.
            For Each fortranCalcPoint In fortranResults
                Dim columnName = PointColumnName(loopPointNum)
                For Each key In rowMapping.Keys
                    ' Each cell is filled by looking up the row and the getter under the same key
                    ' and applying the getter to the current point.
                    rowMapping(key)(columnName) = getterMapping(key).Invoke(fortranCalcPoint)
                Next
                loopPointNum += 1
            Next
        End Sub

        Private Sub addParameterWithRow(structureFieldName As String, userName As String, getter As LedCalcGetter, rowMapping As Dictionary(Of String, DataRow), getterMapping As Dictionary(Of String, LedCalcGetter))
            Dim row = NewRow()
            row.BeginEdit()
            row(ParameterColumnName) = userName
            Rows.Add(row)
            ' Accepting the row right after adding it leaves it Unchanged with only its label, so
            ' the values written by the constructor afterward count as modifications.
            row.AcceptChanges()
            rowMapping.Add(structureFieldName, row)
            getterMapping.Add(structureFieldName, getter)
        End Sub

        Private _pointColumnNames As List(Of String) = Nothing
        Public ReadOnly Property PointColumnNames As IEnumerable(Of String)
            Get
                ' The list is built on first access and then reused; its length is fixed by the
                ' point count given to the constructor.
                If _pointColumnNames Is Nothing Then
                    _pointColumnNames = New List(Of String)()
                    For loopPointNum = 0 To _numberEvaluationPoints - 1
                        _pointColumnNames.Add(PointColumnName(loopPointNum))
                    Next
                End If
                Return _pointColumnNames
            End Get
        End Property

        Public Function PointColumnName(pointIdx As Integer) As String
            ' Indexes are zero-based and labels one-based, so index 0 maps to "Point 1".
            Return $"Point {pointIdx + 1}"
        End Function

        ''' <summary>
        ''' Each getter selects one Double field from a solver point, which lets one loop fill every
        ''' row.
        ''' </summary>
        Public Delegate Function LedCalcGetter(s As Structures.strLEDCalcPoint) As Double
    End Class

End Class
End Namespace
