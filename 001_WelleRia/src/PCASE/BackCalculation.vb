Namespace PCASE
Partial Public NotInheritable Class BackCalculation

    Private Sub New()
    End Sub

#Region "BackCalculation"

    Public Shared Function Calculation(engLoadPlateThickness As Double,
            ByVal SensorData As List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDSensorRaw),
            ByVal Scenario As pcToolsCore.ILayerSet,
            ByVal basins As IEnumerable(Of pcToolsCore.IAmALEEP_NDT),
            Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing) As CalculationResults

        Dim results As New CalculationResults

        Dim iBasinCount As Integer
        ' This is a placeholder. CopyBackCalcPavementData re-dimensions it ByRef to one entry per
        ' scenario layer.
        Dim pLayerNumbers(0) As Integer

        'strIndexRepresentativeBasin exists--pRepresentativeBasin_Rtn
        Dim pRepresentativeBasin_Rtn As Structures.strIndexRepresentativeBasin

        Try
            If Progress IsNot Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Prepare for Calculation", 20))
            End If

            ' Sorting by offset makes sensor index i match the i-th deflection ordered by
            ' DeflNumber. The deflection, RMSE and layer steps below rely on that pairing.
            SensorData = SensorData.OrderBy(Function(s) s.XOffset).ToList

            Dim pStationTemp As Double
            ' In this path every basin is solved with the temperature of the first basin only.
            ' -999 marks a missing temperature. If basins is empty, First throws, and the outer
            ' Catch logs it and rethrows.
            Dim stationTemp = basins.First.Drop.Station.engPavementTemp
            If stationTemp.HasValue Then
                pStationTemp = stationTemp
            Else
                pStationTemp = -999
            End If

            Dim strBackCalcPavementData As Structures.strBackCalcPavementData =
                          CopyBackCalcPavementData(Scenario, pLayerNumbers, pStationTemp)

            Dim StrBackCalcAnalysisData As Structures.StrBackCalcAnalysisData =
                          CopyBackCalcEvaluationData(Scenario)

            iBasinCount = basins.Count - 1

            Dim avpFWD(iBasinCount) As Structures.strFWD
            Dim pOutBackCalcData(iBasinCount) As Structures.strBackCalcOutputData

            Dim deflectionList As New List(Of List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw))
            For Each ndt In basins
                Dim defls = ndt.Drop.DropDeflections.OrderBy(Function(d) d.DeflNumber).ToList()
                deflectionList.Add(defls)
            Next

            Dim index As Integer = 0
            'Retrieve drop/deflection information from the pcases structure
            For Each leepNDT In basins
                Dim pUIDNDTDrop = leepNDT.UID_NDTDrop

                'sensor offsets, deflections and drop load of each basin location
                avpFWD(index) = GetFWD(engLoadPlateThickness, SensorData, (deflectionList(index)), (leepNDT.Drop.engLoadValue))
                index += 1
            Next

            If Progress IsNot Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Calculating", 30))
            End If

            'CALCULATION
            'compute modulus
            'approach: fortran with variants
            Try
                Dim backcalc = Fortran.Utility.GetBasinsArray(avpFWD)
                Dim backcalcout = Fortran.Utility.GetBackCalcOutputArray(pOutBackCalcData)

                pcFORTRAN.RTNs.P7EMLAYEREDELASTICBACKCALCULATION(
                    basins.Count,
                    backcalc,
                    StrBackCalcAnalysisData,
                    strBackCalcPavementData,
                    backcalcout,
                    pRepresentativeBasin_Rtn)

                Fortran.Utility.GetBackCalcOutputStructureArray(pOutBackCalcData, backcalcout)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End Try

            'save output data
            If Progress IsNot Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Save data", 40))
            End If

            results.AddRange(basins.Select(Function(ab) New CalculationResults.BasinWrapper(results, ab)))

            GetLeepBackCalculation(pOutBackCalcData, basins)

            If Progress IsNot Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Save Deflections", 50))
            End If

            results.DeflectionList = GetBackCalculatedDeflections(basins, SensorData, pOutBackCalcData, deflectionList)

            If Progress IsNot Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Save RMSE", 60))
            End If

            results.RMSEList = GetBackCalculatedRMSE(basins, pOutBackCalcData)

            results.LayersList = GetBackCalculationLayer(Scenario, pLayerNumbers, basins, pOutBackCalcData)

            If Progress IsNot Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Save Moduli", 70))
            End If

        Catch ex As SystemException
            Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw
        End Try

        Return results
    End Function

    Partial Public Class CalculationResults
        Inherits List(Of pcToolsCore.IAmALEEP_NDT)

        Public DeflectionList As New List(Of pcToolsCore.IAmALEEP_BackCalculationDefl)
        Public RMSEList As New List(Of pcToolsCore.IAmALEEP_BackCalculationRMSE)
        Public LayersList As New List(Of pcToolsCore.IAmALEEP_BackCalculationLayer)

    End Class

    Public Shared Function CalculationSingleCalls(engLoadPlateThickness As Double, ByVal SensorData As List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDSensorRaw),
                                         ByVal Scenario As pcToolsCore.ILayerSet,
                                         ByVal basins As IEnumerable(Of pcToolsCore.IAmALEEP_NDT),
                                         Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing) As CalculationResults

        Dim results As New CalculationResults
        Dim pLayerNumbers(0) As Integer
        '======================================================

        'strIndexRepresentativeBasin exists--pRepresentativeBasin_Rtn
        Dim pRepresentativeBasin_Rtn As Structures.strIndexRepresentativeBasin
        Dim currentPercent As Double = 20
        ' Each drop advances progress by an equal share of the remaining 80 points. With 4 NDTs
        ' the step is 20, so reports go 40, 60, 80, 100. The Double is rounded when it is passed
        ' as the Integer percent.
        Dim percentStep As Double = (100 - currentPercent) / basins.Count
        Try
            If Progress IsNot Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Prepare for Calculation", currentPercent))
            End If

            SensorData = SensorData.OrderBy(Function(s) s.XOffset).ToList()

            Dim strBackCalcAnalysisData As Structures.StrBackCalcAnalysisData = CopyBackCalcEvaluationData(Scenario)

            ' Each drop gets its own pavement data, so its own station temperature feeds the
            ' TempPerDrop seed moduli. A solver failure on one drop is logged and the loop moves
            ' on.
            For Each leepndt In basins

                Dim drop = leepndt.Drop
                Dim pStationTemp As Double
                Dim stationTemp = drop.Station.engPavementTemp

                If stationTemp.HasValue Then
                    pStationTemp = stationTemp
                Else
                    pStationTemp = -999
                End If

                Dim strBackCalcPavementData As Structures.strBackCalcPavementData =
                      CopyBackCalcPavementData(Scenario, pLayerNumbers, pStationTemp)

                'one basin per call
                Dim avpFWD(0) As Structures.strFWD
                Dim pOutBackCalcData(0) As Structures.strBackCalcOutputData

                Dim defls = leepndt.Drop.DropDeflections.OrderBy(Function(d) d.DeflNumber).ToList

                Dim FWDDeflectionList As New List(Of List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw))
                FWDDeflectionList.Add(defls)

                avpFWD(0) = GetFWD(engLoadPlateThickness, SensorData, FWDDeflectionList.First, leepndt.Drop.engLoadValue)

                currentPercent += percentStep
                If Progress IsNot Nothing Then
                    Progress.Report(New Tuple(Of String, Integer)($"Backcalculation: {drop.Station.StationDMI}, {drop.DropNumber}", currentPercent))
                End If

                'Compute modulus
                Try
                    Dim backcalc = Fortran.Utility.GetBasinsArray(avpFWD)
                    Dim backcalcout = Fortran.Utility.GetBackCalcOutputArray(pOutBackCalcData)

                    ' A count of 1 matches the single-element arrays built for this drop.
                    pcFORTRAN.RTNs.P7EMLAYEREDELASTICBACKCALCULATION(
                        1,
                        backcalc,
                        strBackCalcAnalysisData,
                        strBackCalcPavementData,
                        backcalcout,
                        pRepresentativeBasin_Rtn)

                    Fortran.Utility.GetBackCalcOutputStructureArray(pOutBackCalcData, backcalcout)

                Catch ex As Exception
                    Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
                End Try

                'Save output data
                'get out put from fortran
                Dim ndts = New List(Of pcToolsCore.IAmALEEP_NDT) From {leepndt}
                results.Add(New CalculationResults.BasinWrapper(results, leepndt))

                GetLeepBackCalculation(pOutBackCalcData, ndts)

                results.DeflectionList.AddRange(GetBackCalculatedDeflections(ndts, SensorData, pOutBackCalcData, FWDDeflectionList))
                results.RMSEList.AddRange(GetBackCalculatedRMSE(ndts, pOutBackCalcData))
                results.LayersList.AddRange(GetBackCalculationLayer(Scenario, pLayerNumbers, ndts, pOutBackCalcData))

            Next


        Catch ex As SystemException
            Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw
        End Try

        Return results

    End Function

#End Region

    Public Shared Function RepresentativeAssignedBasin_UFC(ByVal Basins As IEnumerable(Of pcToolsCore.IAmALEEP_NDT), Optional ByRef BasinMeanErrors As IDictionary(Of pcToolsCore.IAmALEEP_NDT, Double) = Nothing) As pcToolsCore.IAmALEEP_NDT

        ' The out dictionary is always replaced, even when Basins is empty and Nothing is
        ' returned.
        BasinMeanErrors = New Dictionary(Of pcToolsCore.IAmALEEP_NDT, Double)
        If Basins.Count = 0 Then
            Return Nothing
        End If

        'RAB
        Dim repBasinDrops As New Dictionary(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw, pcToolsCore.IAmALEEP_NDT)
        For Each b In Basins
            ' The lookup is keyed by drop. If two basins share a drop, the later basin wins.
            repBasinDrops(b.Drop) = b
        Next

        Dim DropMeanErrors As IDictionary(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw, Double) = Nothing
        Dim repBasinDrop = RepresentativeDrop_UFC(repBasinDrops.Keys, DropMeanErrors)

        Dim repBasin As pcToolsCore.IAmALEEP_NDT = repBasinDrops(repBasinDrop)

        For Each h As pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw In DropMeanErrors.Keys
            BasinMeanErrors(repBasinDrops(h)) = DropMeanErrors(h)
        Next

        Return repBasin

    End Function

    Public Shared Function RepresentativeDrop_UFC(ByVal Drops As IEnumerable(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw), ByRef DropMeanErrors As IDictionary(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw, Double)) As pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw

        DropMeanErrors = New Dictionary(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw, Double)

        Dim RepBasin As pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw = Nothing

        If Not Drops Is Nothing Then
            If Drops.Count > 0 Then


                'UFC method is 'Since the UFC 'sensor load D/S' is less variable and sometimes doesn't cause an error 
                'or the error is small even if the load is quite different, the UFC deflection and UFC 'load D/S' errors are multiplied together 
                'to arrive at the error used for selection of the representative basin.'

                'This code calculates three sub-errors for each drop. 
                'One is drop normalized AUC error. This measures the drop load/peak deflection.
                'One is normalized deflection error. This measures deflection bowl shape without differences in load magnitude.
                'One is sensor normalized deflection difference. This measures load X Distance.

                Dim dropLoadAUCError As New Dictionary(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw, Double)
                Dim dropDeflectionErrors As New Dictionary(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw, Double)

                Dim sensorNormalizedDeflectionDifferrence As New Dictionary(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDSensorRaw, Double)

                Dim meanLoadAUC As Double = 0.0
                Dim meanDropLoadDiff As Double = 0.0

                ' Every load is at most MaxLoad, so ScaleDeflection never throws here.
                Dim MaxLoad As Double = Drops.Max(Function(d) d.engLoadValue)

                For Each drop As pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw In Drops

                    Dim peakDeflection As Double = drop.DropDeflections.OrderByDescending(Function(defl) defl.DeflValue).First().engDeflValue

                    Dim myLoad As Double = drop.engLoadValue

                    ' Load divided by peak deflection. Below it is compared with the mean over all
                    ' drops as a squared relative difference.
                    dropLoadAUCError(drop) = (myLoad / peakDeflection) 'this does not change with different loads (for one drop)

                    meanLoadAUC += dropLoadAUCError(drop)

                    ' Now AUC of difference between sucsessive sensor deflections. Minimize areas w/ same MyLoad.
                    Dim dropDeflDifference As Double = 0.0 '(M in screenshot)

                    'this is just AUC

                    'check the sensors numbers are correct with the first
                    Dim myDeflectionsOrderedBySensor =
                            From dd In drop.DropDeflections
                            Order By dd.Sensor.engXOffset
                            Select dd

                    For Each deflectionPair As Tuple(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw, pc07.NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw) In myDeflectionsOrderedBySensor.Zip(myDeflectionsOrderedBySensor.Skip(1), Function(a, b) Tuple.Create(a, b))
                        Dim previousSensorDeflection = deflectionPair.Item1
                        Dim mySensorDeflection = deflectionPair.Item2
                        ' Trapezoid area between neighbouring sensors. Offsets 0 and 0.3 give a
                        ' distance of 300. Deflections 10 and 6 at 0.9 of MaxLoad scale to 9 and
                        ' 5.4, average 7.2, so the area is 2160.
                        Dim distance As Double = mySensorDeflection.Sensor.engXOffset * 1000 - previousSensorDeflection.Sensor.engXOffset * 1000
                        Dim deflectionAveragePairs As Double = (ScaleDeflection(mySensorDeflection.engDeflValue, myLoad, MaxLoad) + ScaleDeflection(previousSensorDeflection.engDeflValue, myLoad, MaxLoad)) / 2

                        dropDeflDifference = dropDeflDifference + distance * (deflectionAveragePairs)
                    Next

                    dropDeflectionErrors(drop) = dropDeflDifference
                    meanDropLoadDiff = meanDropLoadDiff + dropDeflDifference


                    'normalized deflection difference (N in screenshot)

                    For Each sensorDeflection In drop.DropDeflections
                        If Not sensorNormalizedDeflectionDifferrence.ContainsKey(sensorDeflection.Sensor) Then
                            sensorNormalizedDeflectionDifferrence(sensorDeflection.Sensor) = 0.0
                        End If

                        sensorNormalizedDeflectionDifferrence(sensorDeflection.Sensor) += ScaleDeflection(sensorDeflection.engDeflValue, myLoad, MaxLoad)
                    Next

                Next

                meanLoadAUC /= Drops.Count
                meanDropLoadDiff /= Drops.Count

                For Each sensor In sensorNormalizedDeflectionDifferrence.Keys.ToList
                    ' The sum is divided by the total drop count, even for a sensor missing from
                    ' some drops.
                    sensorNormalizedDeflectionDifferrence(sensor) /= Drops.Count
                Next


                Dim bestError As Double = Double.MaxValue

                'now I have all the components of the Drop errors
                For Each drop In Drops
                    Dim loadAucError = (1 - dropLoadAUCError(drop) / meanLoadAUC) ^ 2
                    Dim sensorDeflectionSum As Double = 0 'B21
                    Dim myLoad As Double = drop.engLoadValue

                    For Each deflection In drop.DropDeflections
                        sensorDeflectionSum += (1 - ScaleDeflection(deflection.engDeflValue, myLoad, MaxLoad) / sensorNormalizedDeflectionDifferrence(deflection.Sensor)) ^ 2
                    Next

                    Dim dropDeflDiffError = (1 - dropDeflectionErrors(drop) / meanDropLoadDiff) ^ 2
                    ' The drop error is the sum of three squared relative deviations from the
                    ' means. A drop equal to every mean scores 0.
                    DropMeanErrors(drop) = loadAucError + sensorDeflectionSum + dropDeflDiffError

                    ' The comparison is strict, so on a tie the first drop in enumeration order is
                    ' kept.
                    If DropMeanErrors(drop) < bestError Then
                        bestError = DropMeanErrors(drop)
                        RepBasin = drop
                    End If
                Next


            End If
        End If

        Return RepBasin


    End Function

    ''' <summary>
    ''' The deflection is multiplied by the load ratio. A deflection of 20 at 9000 with a max of
    ''' 12000 gives 15.
    ''' </summary>
    Private Shared Function ScaleDeflection(deflectionValue As Double, myLoad As Double, maxLoad As Double) As Double
        If myLoad > maxLoad Then
            Throw New InvalidOperationException("MyLoad cannot be larger than MaxLoad")
        End If

        Return deflectionValue * (myLoad / maxLoad)
    End Function

    Public Shared Function RepresentativeBasin_Modulus(ByVal Basins As IEnumerable(Of pcToolsCore.IAmALEEP_NDT), Optional ByRef ModuliErrors As IDictionary(Of pcToolsCore.IAmALEEP_NDT, Double) = Nothing) As pcToolsCore.IAmALEEP_NDT

        Dim RepBasin As pcToolsCore.IAmALEEP_NDT = Nothing
        ModuliErrors = New Dictionary(Of pcToolsCore.IAmALEEP_NDT, Double)

        Dim LayerAvgModuli As New Dictionary(Of Integer, Double)  'Layer# key, Avg Modulus value
        Dim NumberOfLayers As Integer
        Dim ModuloError As Double
        If Basins.Count >= 0 Then
            'first determine how many "layers" there are. Even though we're using only seeded INs, we need to include 
            'higher layers just in case the starting PCASE had more layers cascaded below than the last L/N-Ai row
            For Each Basin In Basins
                For Each l In Basin.Layers.Where(Function(bcl) bcl.Final)
                    If Not LayerAvgModuli.ContainsKey(l.LayerNumber) Then
                        LayerAvgModuli(l.LayerNumber) = 0.0
                    End If
                    LayerAvgModuli(l.LayerNumber) += l.engModulus
                Next
            Next
            For Each lnum In LayerAvgModuli.Keys.ToList
                ' The sum is divided by the total basin count, not by how many basins have that
                ' layer.
                LayerAvgModuli(lnum) = LayerAvgModuli(lnum) / Basins.Count
            Next


            ' The floor of 1 avoids dividing by zero when no basin has final layers.
            NumberOfLayers = Math.Max(1, LayerAvgModuli.Keys.Count)
            ModuloError = Double.MaxValue

            For Each leepNDT In Basins
                Dim BasinError As Double = 0
                For Each l In leepNDT.Layers.Where(Function(bcl) bcl.Final)
                    BasinError += (1 - l.engModulus / LayerAvgModuli(l.LayerNumber)) ^ 2 'a measure of how different the moduli in this basin are from the avg modulus of the same Layer#. 
                Next

                ' Example: moduli 500 and 300 against averages 400 and 300 give (0.0625 + 0) / 2 =
                ' 0.03125. The square root below makes it about 0.177.
                BasinError /= NumberOfLayers 'normalizing to the avg # of layers

                BasinError = Math.Sqrt(Math.Abs(BasinError))

                ModuliErrors(leepNDT) = BasinError

                If ModuliErrors(leepNDT) < ModuloError Then 'Identify Rep Basin  as the basin with the least error
                    ModuloError = ModuliErrors(leepNDT)
                    RepBasin = leepNDT
                End If
            Next
        End If

        Return RepBasin
    End Function

    'Sub to estimate depth to bedrock at for each FWD reading


    Public Shared Sub EstimateDepthToBedrockForNDTs(LeepData As IEnumerable(Of pcToolsCore.IAmALEEP_NDT), SensorData As List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDSensorRaw), scenario As pcToolsCore.ILayerSet)


        Dim dLoad() As Double = Nothing
        Dim dOffset() As Double = Nothing
        ' The array is laid out as (sensor, drop). .NET arrays are row-major, so in memory the
        ' drop index varies fastest within each sensor. No drop may hold more deflections than
        ' SensorData has entries, or the fill below goes out of range.
        Dim dDefl(SensorData.Count - 1, LeepData.Count - 1) As Double
        Dim dDepthOfBedrock() As Double = Nothing

        Array.Resize(dDepthOfBedrock, LeepData.Count)
        Array.Resize(dLoad, LeepData.Count)
        Array.Resize(dOffset, SensorData.Count)
        Dim iCount As Integer = 0
        For Each leepNDT In LeepData
            dLoad(iCount) = leepNDT.Drop.engLoadValue

            iCount += 1
        Next

        Dim iSensor As Integer = 0
        For iSensor = 0 To (SensorData.Count - 1)
            dOffset(iSensor) = SensorData(iSensor).engXOffset

        Next

        iCount = 0
        Dim iDeflection As Integer = 0
        'pull out deflection in microns and divide by 1000 to get mils.
        For Each leepNDT In LeepData
            Dim DropDeflections = leepNDT.Drop.DropDeflections.OrderBy(Function(d) d.DeflNumber).ToList()
            For Each defl In DropDeflections
                dDefl(iDeflection, iCount) = defl.engDeflValue / 1000.0
                iDeflection += 1
            Next
            iCount += 1
            iDeflection = 0
        Next

        Dim dThicknessTotal As Double = 0.0
        ' Only asphalt layers add to this thickness, the asphalt layer thickness that the routine takes.
        For Each layer In scenario.OrderedLayers
            If layer.IsAsphalt Then
                dThicknessTotal += layer.engThickness
            End If
        Next

        Dim dAvg As Double
        Dim dMin As Double
        Dim dMax As Double

        ' Each array is handed over through its first element. The counts passed beside each array
        ' must match the sizes set above.
        pcFORTRAN.RTNs.P7EMESTIMATEDEPTHTOBEDROCK(
            LeepData.Count,
            dLoad(0),
            SensorData.Count,
            dOffset(0),
            dDefl(0, 0),
            dThicknessTotal,
            dDepthOfBedrock(0),
            dAvg,
            dMin,
            dMax)

        scenario.engAvgDepthOfBedrock = dAvg
        scenario.engMinDepthOfBedrock = dMin
        scenario.engMaxDepthOfBedrock = dMax

        For h As Integer = 0 To LeepData.Count - 1
            LeepData(h).engDepthOfBedrock = dDepthOfBedrock(h)
        Next

    End Sub

    Public Shared Function CalculatePerformAndDo(engLoadPlateThickness As Double, ByVal SensorData As List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDSensorRaw),
                                         ByVal Scenario As pcToolsCore.ILayerSet,
                                         ByVal basins As IEnumerable(Of pcToolsCore.IAmALEEP_NDT),
        UseModulusRepBasin As Boolean, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing) As CalculationResults

        ' The UID as last sort key makes the order total. Later steps walk basins several times:
        ' Count, For Each, and index access, which on an IEnumerable resolves to
        ' ElementAtOrDefault and re-runs this sort. Each walk must yield the same sequence,
        ' because the output arrays are indexed by that position.
        basins = basins.OrderBy(Function(ndt1) ndt1.StationDMI).ThenBy(Function(ndt2) ndt2.DropNumber).ThenBy(Function(ndt3) ndt3.UID_NDTDrop)

        Dim results As CalculationResults

        ' One TempPerDrop layer anywhere sends every drop through a separate solver call.
        If Scenario.OrderedLayers.Any(Function(l) l.BackCalcMode = "TempPerDrop") Then

            results = CalculationSingleCalls(engLoadPlateThickness, SensorData, Scenario, basins, Progress)

        Else
            'TempValues are average over all Drops (and both directions)

            'single values based on the 1st ndt
            results = Calculation(engLoadPlateThickness, SensorData, Scenario, basins, Progress)

        End If

        If Progress IsNot Nothing Then
            Progress.Report(New Tuple(Of String, Integer)("Determining representative basin...", 98))
        End If

        ' Here every member is marked active, and no single basin is chosen.
        If UseModulusRepBasin Then
            For Each m In Scenario.NDTsCollection.Members
                m.ActiveBasin = True
            Next

        Else

            ' The choice runs over all members of the scenario collection, not only the basins
            ' just solved. It overrides the ActiveBasin set from RepBasin during saving.
            Dim repBasin = RepresentativeAssignedBasin_UFC(Scenario.NDTsCollection.Members)
            For Each m In Scenario.NDTsCollection.Members
                m.ActiveBasin = (repBasin Is m)
            Next

        End If
        Return results
    End Function

    Friend Shared Sub GetLeepBackCalculation(ByRef pOutBackCalcData() As Structures.strBackCalcOutputData, ByRef pLeepData As IEnumerable(Of pcToolsCore.IAmALEEP_NDT))
        'Subroutine transfers Back Calc output data to Leep Data dataitem each basin in pLeepData object for one LEEPBaseData point only
        'This has to be done sequentially. iLoop must be the same for both the pLeepData and pOutBackCalcData variable or array

        For iLoop As Integer = 0 To (pLeepData.Count - 1)
            Dim leep As pcToolsCore.IAmALEEP_NDT = pLeepData(iLoop)
            leep.ActiveBasin = leep.RepBasin

            'next line prevents Arithmetic Overflow which results from tiny errors in Fortran code
            If Double.IsNaN(pOutBackCalcData(iLoop).RMSEBasin) Then
                ' -999999 divided by 100 stores -9999.99 as the basin error.
                pOutBackCalcData(iLoop).RMSEBasin = -999999
            End If
            leep.BasinError = pOutBackCalcData(iLoop).RMSEBasin / 100
            'next line prevents Arithmetic Overflow which results from tiny errors in Fortran code
            If Double.IsNaN(pOutBackCalcData(iLoop).RMSEModulus) Then
                pOutBackCalcData(iLoop).RMSEModulus = -999999
            End If
            leep.ModulusError = (pOutBackCalcData(iLoop).RMSEModulus / 100)
            leep.TotalIterations = pOutBackCalcData(iLoop).NumberOfIterations
            leep.HitLimit = False
            ' The flag scan assumes the limit arrays have at least 100 slots.
            For iLayer As Integer = 0 To 99
                If pOutBackCalcData(iLoop).LayerModulusHitLowerLimit(iLayer) = 1 Or _
                    pOutBackCalcData(iLoop).LayerModulusHitUpperLimit(iLayer) = 1 Then
                    leep.HitLimit = True
                    Exit For
                End If
            Next
            leep = Nothing
        Next
    End Sub

    Friend Shared Function CopyBackCalcPavementData(ByRef pScenario As pcToolsCore.ILayerSet, ByRef pLayerNumbers() As Integer, PavementTemp As Double) As Structures.strBackCalcPavementData
        'Function copies basic pavement parameters structure from the access simulation file into BackCalc pavement data structure
        'Also reads array of layer interpreters to use to extract output data back from IDS
        Dim i As Integer
        Dim iLayerLoop As Integer

        ' KModel is set only for rigid pavements. When the scenario is neither rigid nor flexible,
        ' PavementType keeps its default.
        Dim BackCalcData As New Structures.strBackCalcPavementData(1)
        '----------------
        'PavementType
        If pScenario.IsRigid = True Then
            BackCalcData.PavementType = Structures.PAVEMENT_TYPE.K_RIGID
            BackCalcData.KModel = Structures.KMODEL_TYPE.K_UNDEFINED
        ElseIf pScenario.IsFlexible = True Then
            BackCalcData.PavementType = Structures.PAVEMENT_TYPE.K_FLEXIBLE
        End If
        '----------------
        'NumberOfLayers
        BackCalcData.NumberOfLayers = pScenario.OrderedLayers.Count
        '----------------
        'Create an array to refer between whatever layers in the database and the possibly fewer layers being backcalculated
        ReDim pLayerNumbers(BackCalcData.NumberOfLayers - 1)
        ' pLayerNumbers is indexed by scenario layer position. Its value is the slot in the solver
        ' layer array, or -1 when that layer is not backcalculated. For example, if the third of
        ' four layers is a bond breaker, the map is 0, 1, -1, 2 and NumberOfLayers falls from 4 to
        ' 3.
        For i = 0 To BackCalcData.NumberOfLayers - 1
            pLayerNumbers(i) = -1 'by default, backcalculation layer SN is not applicable for database Layer SN
        Next i
        i = 0
        iLayerLoop = 0 'will be used to reduce BackCalcData.NumberOfLayers based on how many whatever layers are NOT being backcalculated
        For Each pLayerTmp As pcToolsCore.IAmALEEP_Layer In pScenario.OrderedLayers

            If pcToolsCore.StaticLibraryTypes.LayerTypes.IsGeoOrBedrockOrMat(pLayerTmp.LayerTypeID) _
                    Or pLayerTmp.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.BondBreaker Then
                'Do not count thie layer as a backcalculated one
                BackCalcData.NumberOfLayers -= 1
            Else
                '----------------
                'ApplyModulusLimits
                If pLayerTmp.Limit = True Then
                    BackCalcData.Layers(i).ApplyModulusLimits = 1
                Else
                    BackCalcData.Layers(i).ApplyModulusLimits = 0
                End If
                '----------------
                'Compute
                BackCalcData.Layers(i).Compute = DirectCast(pcToolsCore.StaticLibraryTypes.EMModulusCalculationTypes.List(pLayerTmp.BackCalcMode), pcToolsCore.StaticLibraryTypes.DefCommon).Enumeration
                '----------------
                'IsSurface
                If pLayerTmp.Surface = True Then
                    BackCalcData.Layers(i).SurfaceId = 1
                Else
                    BackCalcData.Layers(i).SurfaceId = 0
                End If
                '----------------
                'IsSubgrade
                If pLayerTmp.Subgrade = True Then
                    BackCalcData.Layers(i).SubgradeId = 1
                Else
                    BackCalcData.Layers(i).SubgradeId = 0
                End If
                '----------------
                'MinModulus
                BackCalcData.Layers(i).MinModulus = Math.Round(pLayerTmp.engMinModulus, 0)
                '----------------
                'MaxModulus
                BackCalcData.Layers(i).MaxModulus = Math.Round(pLayerTmp.engMaxModulus, 0)
                '----------------
                'PoissonsRatio
                BackCalcData.Layers(i).PoissonsRatio = pLayerTmp.PoissonsRatio
                '----------------
                'FrostCode
                BackCalcData.Layers(i).FrostCode = DirectCast(pcToolsCore.StaticLibraryTypes.EMFrostTypes.List(pLayerTmp.UID_FrostCode), pcToolsCore.StaticLibraryTypes.DefCommon).Enumeration
                '----------------
                'LayerType (to initialize modulus Young modulus, poisson modulus would be better)
                BackCalcData.Layers(i).LayerType = CInt(pLayerTmp.LayerTypeID)
                '----------------
                'GeologicID
                BackCalcData.Layers(i).MaterialType = CInt(pLayerTmp.MaterialTypeID)
                '----------------
                'Thickness of current layer i : in
                BackCalcData.Layers(i).Thickness = Math.Round(pLayerTmp.engThickness, 2)
                '----------------
                'Modulus of AC measured according to surface temperature
                pLayerNumbers(iLayerLoop) = i
                ' Only TempPerDrop layers get a seed derived from the pavement temperature. When
                ' no temperature is recorded, the caller passes -999. BackModulus below always
                ' comes from the stored seed.
                If pLayerTmp.BackCalcMode = "TempPerDrop" Then 'compute modulus proportional to temperature
                    BackCalcData.Layers(i).Modulus = Math.Round(pScenario.CalculateACModulusBasedOnAverageETemp(pLayerTmp.engThickness, PavementTemp), 0)
                Else
                    BackCalcData.Layers(i).Modulus = Math.Round(pLayerTmp.engSeedModulus, 0)
                End If
                '----------------
                'Modulus back: this is the seeded modulus to use as a function of stage
                BackCalcData.Layers(i).BackModulus = Math.Round(pLayerTmp.engSeedModulus, 0)
                '----------------
                'bond interface conditions between layers--each interface has an interface condition value meaning fully bonded or frictionless
                BackCalcData.Layers(i).InterfaceCondition = pLayerTmp.Bond 'BondType

                i = i + 1
            End If
            iLayerLoop = iLayerLoop + 1
        Next pLayerTmp

        'check for BedrockInLieu: three layers are put in the case of a bedrock inlieu because the bedrock inlieu
        'needs fixing, so a bedrock layer and a geo layer are added
        If pScenario.UID_LECalculationOption = pcToolsCore.StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.BELBEVIO5Method Or _
        pScenario.OrderedLayers.Any(Function(l) l.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.InLieuOfBedrock_Q) Then
            '1) geo layer seed modulus is front modulus from vlayersum and its limits are the same as the fixedbedrockmodulus
            '----------------
            BackCalcData.Layers(i).Modulus = 1000000.0#    '1000 ksi at thickness of 57.92 in
            '----------------
            BackCalcData.Layers(i).PoissonsRatio = 0.5
            '----------------
            BackCalcData.Layers(i).Compute = 4  'Use As Constant
            '----------------
            'bondInterface = fullybonded to enforce straindepth3 = straindepth2, since BackModulus(i) refers to 
            'the seed front modulus of layer i(3); in theory it is the same as the geo modulus
            BackCalcData.Layers(i).InterfaceCondition = 1.0
            '----------------
            BackCalcData.Layers(i).LayerType = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.InLieuOfBedrock_Q
            '----------------
            BackCalcData.Layers(i).MaterialType = pcToolsCore.StaticLibraryTypes.MaterialTypes.TypeIDs.BEDROCK
            BackCalcData.NumberOfLayers += 1
        End If

        ' Every option other than YULEA uses the CHEV2004 model.
        BackCalcData.PavementModel = If(pScenario.UID_LECalculationOption = pcToolsCore.StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.YULEAMethod, CInt(Structures.PAVEMENT_MODEL.PM_YULEAM), CInt(Structures.PAVEMENT_MODEL.PM_CHEV2004))

        Return BackCalcData
    End Function

    Friend Shared Function GetBackCalculationLayer(ByRef Scenario As pcToolsCore.ILayerSet, ByRef pLayerNumbers() As Integer, ByRef LeepData As IEnumerable(Of pcToolsCore.IAmALEEP_NDT), ByRef pOutBackCalcData() As Structures.strBackCalcOutputData) As List(Of pcToolsCore.IAmALEEP_BackCalculationLayer)
        'Subroutine transfers Layer Interpreter Data from Back Calc output data structures to Leep Data Layer Interpreter object
        'This has to be done sequentially. Iloop must be the same for both the pLeepData And pOutBackCalcData variable or array

        Dim layers = New List(Of pcToolsCore.IAmALEEP_BackCalculationLayer)

        Dim iIterLoop As Integer
        Dim iLayerLoop As Integer
        Dim Index As Integer = 0

        Dim scenarioLayers = Scenario.OrderedLayers.ToList
        For Each leepNDT As pcToolsCore.IAmALEEP_NDT In LeepData

            Dim pOutBackCalcDataTmp = pOutBackCalcData(Index)
            For iIterLoop = 0 To (pOutBackCalcDataTmp.NumberOfIterations - 1)
                'For j from 1 to NumberOfIterations value
                For iLayerLoop = 0 To (scenarioLayers.Count - 1)
                    ' Layers mapped to -1, such as bond breakers, produce no records.
                    If pLayerNumbers(iLayerLoop) >= 0 Then
                        Dim pLayer = scenarioLayers(iLayerLoop)

                        ' Each record goes both into the NDT's own collection and into the
                        ' returned list.
                        Dim BackLayer = leepNDT.LayersCollection.AddNewItem("", False)
                        With BackLayer
                            .UID_LEEPNDT = leepNDT.UID_LEEPNDT
                            .Iteration = iIterLoop + 1
                            .LayerName = pLayer.LayerTypeName
                            .LayerNumber = pLayer.LayerNumber
                            ' Moduli come back flattened with 100 slots per iteration. Iteration
                            ' index 1 and backcalculation layer 2 read element 102. pLayerNumbers
                            ' turns the scenario layer position into that backcalculation index.
                            .engModulus = pOutBackCalcDataTmp.ComputedModulus(100 * iIterLoop + pLayerNumbers(iLayerLoop))
                            If Double.IsNaN(.engModulus) Then
                                .engModulus = -999999
                            End If

                            ' Only the last iteration is marked Final, and
                            ' RepresentativeBasin_Modulus reads only Final layers.
                            .Final = iIterLoop = (pOutBackCalcDataTmp.NumberOfIterations - 1)
                        End With

                        layers.Add(BackLayer)

                    End If
                Next iLayerLoop
            Next iIterLoop
            Index += 1
        Next

        Return layers
    End Function

    Friend Shared Function GetBackCalculatedRMSE(ByRef LeepData As IEnumerable(Of pcToolsCore.IAmALEEP_NDT), ByRef pOutBackCalcData() As Structures.strBackCalcOutputData) As List(Of pcToolsCore.IAmALEEP_BackCalculationRMSE)
        'Subroutine transfers RSME data from Back Calc output data structures to Leep Data BackcalculationRMSE object
        'This has to be done sequentially. Iloop must be the same for both the pLeepData and pOutBackCalcData variable or array

        Dim RMSEList = New List(Of pcToolsCore.IAmALEEP_BackCalculationRMSE)
        Dim Index As Integer = 0
        Dim iIterLoop As Integer
        For Each leepNDT In LeepData
            Dim pOutBackCalcDataTmp = pOutBackCalcData(Index)
            For iIterLoop = 0 To (pOutBackCalcDataTmp.NumberOfIterations - 1)
                Dim rmse = leepNDT.BackCalculationRMSEsCollection.AddNewItem("", False)
                With rmse
                    .UID_LEEPNDT = leepNDT.UID_LEEPNDT
                    'next line prevents Arithmetic Overflow which results from tiny errors in Fortran code
                    If Double.IsNaN(pOutBackCalcDataTmp.RMSEBasinIteration(iIterLoop)) Then
                        pOutBackCalcDataTmp.RMSEBasinIteration(iIterLoop) = -999999
                    End If
                    .BasinRMSE = pOutBackCalcDataTmp.RMSEBasinIteration(iIterLoop)
                    'next line prevents Arithmetic Overflow which results from tiny errors in Fortran code
                    If Double.IsNaN(pOutBackCalcDataTmp.RMSEModulusIteration(iIterLoop)) Then
                        pOutBackCalcDataTmp.RMSEModulusIteration(iIterLoop) = -999999
                    End If
                    .ModulusRMSE = pOutBackCalcDataTmp.RMSEModulusIteration(iIterLoop)
                    .Iteration = iIterLoop + 1
                    ' Iterations are stored from 1 upward, and the last one is marked Final.
                    .Final = (iIterLoop = (pOutBackCalcDataTmp.NumberOfIterations - 1))
                End With
                RMSEList.Add(rmse)
            Next
            Index += 1
        Next

        Return RMSEList
    End Function

    Friend Shared Function GetBackCalculatedDeflections(ByRef pLeepData As IEnumerable(Of pcToolsCore.IAmALEEP_NDT),
                                                        ByRef pSensorData As List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDSensorRaw),
                                                        ByRef pOutBackCalcData() As Structures.strBackCalcOutputData,
                                                        ByRef pDeflectionList As List(Of List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw))
                                                        ) As List(Of pcToolsCore.IAmALEEP_BackCalculationDefl)
        'Subroutine transfers Back Calc output data to Leep Data dataitem each basin in pLeepData object for one LEEPBaseData point only
        'This has to be done sequentially. iLoop must be the same for both the pLeepData and pOutBackCalcData variable or array
        Dim bcDeflections = New List(Of pcToolsCore.IAmALEEP_BackCalculationDefl)

        For iLoop As Integer = 0 To pLeepData.Count - 1
            Dim pOutBackCalcDataTmp = pOutBackCalcData(iLoop)
            For iIterLoop As Integer = 0 To (pOutBackCalcDataTmp.NumberOfIterations - 1)
                For iSensor As Integer = 0 To (pSensorData.Count - 1)
                    Dim fwdDeflList = pDeflectionList(iLoop)
                    ' Sensors beyond the number of deflections this drop recorded are skipped.
                    If iSensor < fwdDeflList.Count Then
                        Dim bcDefl = pLeepData(iLoop).BackCalculationDeflsCollection.AddNewItem("", False)

                        With bcDefl
                            ' This uses the same 100-slot stride as the moduli, so iteration index
                            ' 2 and sensor 4 read element 204. The value is multiplied by 1000
                            ' before it is stored.
                            .engComputedDeflection = pOutBackCalcDataTmp.ComputedDeflections((iIterLoop * 100 + iSensor)) * 1000
                            'next line prevents Arithmetic Overflow which results from tiny errors in Fortran code
                            If Double.IsNaN(.engComputedDeflection) Then
                                .engComputedDeflection = -999999
                            End If
                            .Iteration = iIterLoop + 1
                            .UID_LEEPNDT = pLeepData(iLoop).UID_LEEPNDT
                            .UID_NDTDefl = fwdDeflList(iSensor).UID_DeflectionID

                            'next line prevents Arithmetic Overflow which results from tiny errors in Fortran code
                            If Double.IsNaN(fwdDeflList(iSensor).DeflValue) Then
                                ' This writes back into the raw deflection record itself.
                                fwdDeflList(iSensor).DeflValue = -999999
                            End If
                            'Measured deflections stored  in microns
                            .engMeasuredDeflection = fwdDeflList(iSensor).engDeflValue

                            .engDifference = .engMeasuredDeflection - .engComputedDeflection
                            ' The value is a fraction, not a percent: measured 10 and computed 9.5
                            ' give 0.5 / 10 = 0.05. A measured value of zero gives an infinite or
                            ' NaN result.
                            .PercentError = (.engDifference / .engMeasuredDeflection)

                            ' Sensor iSensor is paired with the iSensor-th deflection by
                            ' DeflNumber. This lines up only while SensorData is sorted by offset
                            ' and deflection numbers follow that same order.
                            .Offset = pSensorData(iSensor).XOffset
                        End With
                        bcDeflections.Add(bcDefl)
                    End If

                Next
            Next
        Next

        Return bcDeflections

    End Function

    ''' <summary>
    ''' One basin for the solver: plate radius, drop load and the drop's deflections, paired with
    ''' the sensors in offset order. Deflections go over divided by 1000, as for the depth to
    ''' bedrock; computed deflections come back multiplied by 1000.
    ''' </summary>
    Friend Shared Function GetFWD(engLoadPlateRadius As Double, SensorData As List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDSensorRaw),
                                  Deflections As List(Of pc07.NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw), engLoad As Double) As Structures.strFWD
        Dim FWD As New Structures.strFWD(1)
        FWD.Radius = engLoadPlateRadius
        FWD.Force = engLoad
        FWD.NumberOfSensors = Math.Min(SensorData.Count, Deflections.Count)
        For iSensor As Integer = 0 To FWD.NumberOfSensors - 1
            FWD.Sensors(iSensor).Offset = SensorData(iSensor).engXOffset
            FWD.Sensors(iSensor).Deflection = Deflections(iSensor).engDeflValue / 1000.0
        Next
        If Deflections.Count > 0 Then FWD.ID = Deflections(0).UID_DeflectionDropID
        Return FWD
    End Function

#Region "Filters & Constants"

    Friend Shared Function CopyBackCalcEvaluationData(ByVal leepLayerModel As pcToolsCore.ILayerSet) As Structures.StrBackCalcAnalysisData
        'here is where I need to map the current model data to an analysis calc modulus data

        'Function copies analysis option data into BackCalc Analysis Calc Modulus data structure
        CopyBackCalcEvaluationData = Nothing
        With CopyBackCalcEvaluationData

            'data limits range of value modulus typical can vary between 500-1000000
            .AbsoluteMinimumKValue = 25
            .AbsoluteMaximumKValue = 1200
            .AbsoluteMinimumModulus = 1000
            .AbsoluteMaximumModulus = 10000000
            '----------------
            'TotalDeflectionError
            .TotalDeflectionError = leepLayerModel.RMSEDeflectionBasin
            '----------------
            'TotalModulusError
            .TotalModulusError = leepLayerModel.RMSEModulusValues
            '----------------
            'MaxNumberOfIterations
            .MaxNumberOfIterations = leepLayerModel.MaxIterationsIn

            Dim bcLimit As pcToolsCore.IHaveLayerSetProperties.BackCalcLimits? = leepLayerModel.BackCalcCurrentLimits
            If Not bcLimit.HasValue Then
                ' An unset limit choice is treated as Both.
                bcLimit = pcToolsCore.IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli
            End If

            '----------------
            'RMSECheckBasin---ComboBox to activate or deactivate the Modulus or Deflection check--NOT USED in FORTRAN
            .RMSECheckBasin = 1
            'RMSECheckModulus---ComboBox to activate or deactivate the Modulus or Deflection check
            'And/Or----use both
            Select Case bcLimit.Value
                Case pcToolsCore.IHaveLayerSetProperties.BackCalcLimits.Basin
                    .RMSECheckModuli = 0
                    .RMSEAndOr = 0
                Case pcToolsCore.IHaveLayerSetProperties.BackCalcLimits.BasinAndModuli
                    .RMSECheckModuli = 1
                    .RMSEAndOr = 0
                Case pcToolsCore.IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli
                    .RMSECheckModuli = 1
                    .RMSEAndOr = 1
            End Select

            .StayWithinLimits = 1

            ' BELBEVIO5 always uses exit criterion 1 and caps iterations at 20. The other options cap
            ' iterations at 100 and pick the exit criterion from the RMSE setting.
            If leepLayerModel.UID_LECalculationOption = pcToolsCore.StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.BELBEVIO5Method Then
                .IterationExitCriteria = 1
                'max iterations 
                If .MaxNumberOfIterations > 20 Then
                    .MaxNumberOfIterations = 20
                End If

            Else
                '----------------
                'Exit Criteria
                If leepLayerModel.BackCalcCurrentUseRMSE = False Then
                    .IterationExitCriteria = 1
                Else
                    .IterationExitCriteria = 0
                End If
                'max iterations 
                If .MaxNumberOfIterations > 100 Then
                    .MaxNumberOfIterations = 100
                End If

            End If

        End With

    End Function

#End Region

End Class
End Namespace
