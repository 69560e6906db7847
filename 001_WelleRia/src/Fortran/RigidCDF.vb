' Wraps the native cumulative damage routines for rigid pavement, where traffic is a vehicle by
' season matrix, to find a required thickness, allowable gross loads or allowable passes. Each
' function packs the vehicle list with Utility.GetVehicleArray and passes the first element of
' every array by reference. On any exception inside its Try it logs the error and returns -1. The
' gross load wrapper rounds the load matrix after the call. The passes wrapper does more work of
' its own: before the call it turns the pass counts into traffic fractions that sum to one, and
' afterwards it spreads the rounded total back over the matrix so the cells add up to it.
Option Explicit On
Option Strict On

Namespace Fortran

    ''' <summary>
    ''' Holds only shared members.
    ''' </summary>
    Public NotInheritable Class RigidCDF

        ''' <summary>
        ''' The private constructor keeps the class from being instantiated.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Two-dimensional inputs are indexed vehicle first, season second. OutJointSpacing and
        ''' OutDamages are ByRef, so values written during the call reach the caller.
        ''' </summary>
        Public Shared Function GetRigidCDFThickness( _
              ByRef InNumberOfVehicles As Integer _
            , ByRef InNumberOfSeasons As Integer _
            , ByRef InVehicles() As Structures.strVehicleData _
            , ByRef InGrossWeights(,) As Double _
            , ByRef InPasses(,) As Double _
            , ByRef InPavementUse As Integer _
            , ByRef InPCCType As Integer _
            , ByRef InTrafficArea As Integer _
            , ByRef InRigidCriteria As Integer _
            , ByRef InPctLoadTransfer As Double _
            , ByRef InModulus As Double _
            , ByRef InPoissonsRatio As Double _
            , ByRef InFlexuralStrength As Double _
            , ByRef InWanderWidth As Double _
            , ByRef InSubgradeK() As Double _
            , ByRef InBaseType As Integer _
            , ByRef InBaseThickness As Double _
            , ByRef InBaseCBR As Double _
            , ByRef InBaseModulus As Double _
            , ByRef InPercentSteel As Double _
            , ByRef OutJointSpacing As Double _
            , ByRef OutDamages(,,) As Double _
        ) _
            As Double

            Try

                ' The vehicle structures are packed into one byte buffer, and only its first byte
                ' is passed on.
                Dim vehicles() As Byte = Utility.GetVehicleArray(InVehicles)

                ' The return value comes straight from the routine. Each array must have at least
                ' one element, or the (0) index throws and the call returns -1.
                Return pcFORTRAN.RTNs.P7EMGETRIGIDTHICKNESSCDF(InNumberOfVehicles, InNumberOfSeasons, vehicles(0), InGrossWeights(0, 0), InPasses(0, 0), InPavementUse, InPCCType, InTrafficArea, _
                                                          InRigidCriteria, InPctLoadTransfer, InModulus, InPoissonsRatio, _
                                                          InFlexuralStrength, InWanderWidth, InSubgradeK(0), InBaseType, _
                                                          InBaseThickness, InBaseCBR, InBaseModulus, InPercentSteel, OutJointSpacing, OutDamages(0, 0, 0))

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' InOutAllowableGrossLoads is both read by the routine and rounded in place afterwards,
        ''' alongside InFixWeights, which has one entry per vehicle.
        ''' </summary>
        Public Shared Function GetRigidCDFAllowableGrossLoad( _
                           ByRef InNumberOfVehicles As Integer _
                         , ByRef InNumberOfSeasons As Integer _
                         , ByRef InVehicles() As Structures.strVehicleData _
                         , ByRef InFixWeights() As Integer _
                         , ByRef InOutAllowableGrossLoads(,) As Double _
                         , ByRef InPasses(,) As Double _
                         , ByRef InPavementUse As Integer _
                         , ByRef InPCCType As Integer _
                         , ByRef InTrafficArea As Integer _
                         , ByRef InRigidCriteria As Integer _
                         , ByRef InPctLoadTransfer As Double _
                         , ByRef InModulus As Double _
                         , ByRef InPoissonsRatio As Double _
                         , ByRef InFlexuralStrength As Double _
                         , ByRef InWanderWidth As Double _
                         , ByRef InSubgradeK() As Double _
                         , ByRef InThickness As Double _
                         , ByRef InBaseType As Integer _
                         , ByRef InBaseThickness As Double _
                         , ByRef InBaseCBR As Double _
                         , ByRef InBaseModulus As Double _
                         , ByRef InPercentSteel As Double _
                         , ByRef OutJointSpacing As Double _
                         , ByRef OutDamages(,,) As Double _
                     ) _
          As Double

            Try

                Dim vehicles() As Byte = Utility.GetVehicleArray(InVehicles)

                'Call the Fortran Routine to Calculate
                Dim AllowableGrossLoad As Double = pcFORTRAN.RTNs.P7EMGETRIGIDALLOWABLEGROSSLOADCDF(InNumberOfVehicles, InNumberOfSeasons, vehicles(0), InFixWeights(0), _
                                                          InOutAllowableGrossLoads(0, 0), InPasses(0, 0), InPavementUse, InPCCType, InTrafficArea, _
                                                          InRigidCriteria, InPctLoadTransfer, InModulus, InPoissonsRatio, _
                                                          InFlexuralStrength, InWanderWidth, InSubgradeK(0), InThickness, InBaseType, _
                                                          InBaseThickness, InBaseCBR, InBaseModulus, InPercentSteel, OutJointSpacing, OutDamages(0, 0, 0))

                'Round the Allowable Gross Loads to the nearest Integer Value
                For i As Integer = 0 To InNumberOfVehicles - 1
                    For j As Integer = 0 To InNumberOfSeasons - 1
                        ' Math.Round with zero digits sends halves to the even neighbour, so 2.5
                        ' becomes 2 and 3.5 becomes 4. The matrix must be at least vehicles by
                        ' seasons, or the index throws and -1 is returned.
                        InOutAllowableGrossLoads(i, j) = Math.Round(InOutAllowableGrossLoads(i, j), 0)
                    Next j
                Next i

                ' Only the matrix cells are rounded; the returned value is the routine's result as
                ' it came back.
                Return AllowableGrossLoad


            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' The caller's InPasses is only read. The routine is given normalised fractions instead,
        ''' and OutAllowablePasses must be at least vehicles by seasons.
        ''' </summary>
        Public Shared Function GetRigidCDFAllowablePasses( _
              ByRef InNumberOfVehicles As Integer _
            , ByRef InNumberOfSeasons As Integer _
            , ByRef InVehicles() As Structures.strVehicleData _
            , ByRef InGrossWeights(,) As Double _
            , ByRef InPasses(,) As Double _
            , ByRef InPavementUse As Integer _
            , ByRef InPCCType As Integer _
            , ByRef InTrafficArea As Integer _
            , ByRef InRigidCriteria As Integer _
            , ByRef InPctLoadTransfer As Double _
            , ByRef InModulus As Double _
            , ByRef InPoissonsRatio As Double _
            , ByRef InFlexuralStrength As Double _
            , ByRef InWanderWidth As Double _
            , ByRef InSubgradeK() As Double _
            , ByRef InThickness As Double _
            , ByRef OutAllowablePasses(,) As Double _
            , ByRef InBaseType As Integer _
            , ByRef InBaseThickness As Double _
            , ByRef InBaseCBR As Double _
            , ByRef InBaseModulus As Double _
            , ByRef InPercentSteel As Double _
            , ByRef OutJointSpacing As Double _
            , ByRef OutDamages(,,) As Double _
        ) _
            As Double

            ''created the travesed pass matrix
            Dim travesedPass(InNumberOfVehicles - 1, InNumberOfSeasons - 1) As Double

            ''TotalPasses
            Dim inputPassTotalAll As Double = 0

            ''Percent of Traffic
            Dim percentTraffic As Double = 0
            ' inputPercentTotalAll and inputPassTotalAll are reused later as running maxima, which
            ' is why each is reset to zero before the search loops.
            Dim inputPercentTotalAll As Double = 0

            ''Store the Largest percent of the traffic
            Dim percent As Double = 0
            ' Nothing gives an Integer zero, so the indices start at cell (0, 0). Every cell is
            ' positive by the time they are searched, so the first cell always beats the starting
            ' maximum of zero.
            Dim vehicleIndex As Integer = Nothing
            Dim seasonIndex As Integer = Nothing

            'LOOP BY VEHICLE
            For vc As Integer = 0 To InNumberOfVehicles - 1

                'BY SEASON
                For ss As Integer = 0 To InNumberOfSeasons - 1
                    'get total sum
                    inputPassTotalAll += InPasses(vc, ss)
                Next ss

            Next vc

            'LOOP BY VEHICLE
            For vc As Integer = 0 To InNumberOfVehicles - 1

                'BY SEASON
                For ss As Integer = 0 To InNumberOfSeasons - 1

                    ' Each share is rounded to five decimals. If every pass count is zero the
                    ' share is taken as zero, so the check below raises it like any other
                    ' zero cell.
                    travesedPass(vc, ss) = If(inputPassTotalAll = 0, 0.0, Math.Round(InPasses(vc, ss) / inputPassTotalAll, 5))

                    'TO AVOID THE WHOLE ROW OF ZEROS PUT THE MINIMUM IN THERE
                    If travesedPass(vc, ss) = 0 Then
                        ' Raising a zero share to 0.00001 makes every cell positive, but it can
                        ' push the sum of shares above one, which the correction below takes back.
                        travesedPass(vc, ss) = .00001
                    End If
                Next ss

            Next vc

            '------------------------------------------------------------
            'DEDUCT PERCENT FROM THE FRACTION OF THE TRAFFIC OR IF THEY EXCEED 100% THEN ADD
            inputPercentTotalAll = 0
            For vc As Integer = 0 To InNumberOfVehicles - 1

                'BY SEASON
                For ss As Integer = 0 To InNumberOfSeasons - 1
                    'get total sum
                    inputPercentTotalAll += travesedPass(vc, ss)
                Next ss
            Next vc

            'ADD OR DEDUCT
            percentTraffic = 1 - inputPercentTotalAll
            ' From here on this variable tracks the largest share found, not a sum.
            inputPercentTotalAll = 0

            ' Example: passes 1, 1 and 1 give shares of 0.33333 each, summing to 0.99999.
            ' percentTraffic is then 0.00001 and goes to the first cell, making it 0.33334.
            If percentTraffic <> 0 Then

                'LOOP BY VEHICLE
                For vc As Integer = 0 To InNumberOfVehicles - 1

                    'BY SEASON
                    For ss As Integer = 0 To InNumberOfSeasons - 1
                        'get total sum
                        If travesedPass(vc, ss) > inputPercentTotalAll Then
                            ' The strict comparison means that when shares tie, the first largest
                            ' cell in vehicle-then-season order takes the correction.
                            inputPercentTotalAll = travesedPass(vc, ss)
                            vehicleIndex = vc
                            seasonIndex = ss
                        End If
                    Next ss
                Next vc

                ' The correction can be negative. For example, passes 10 and 0 give shares 1.0 and
                ' 0.00001, so -0.00001 is taken from the 1.0 cell, leaving 0.99999.
                travesedPass(vehicleIndex, seasonIndex) += percentTraffic

            End If

            Try

                Dim vehicles() As Byte = Utility.GetVehicleArray(InVehicles)

                ' The routine receives the fraction matrix travesedPass in place of the raw pass
                ' counts, and its result is treated as one total for the whole mix.
                Dim passesTotal As Double = pcFORTRAN.RTNs.P7EMGETRIGIDALLOWABLEPASSESCDF(InNumberOfVehicles, InNumberOfSeasons, vehicles(0), InGrossWeights(0, 0), travesedPass(0, 0), _
                       InPavementUse, InPCCType, InTrafficArea, InRigidCriteria, InPctLoadTransfer, _
                       InModulus, InPoissonsRatio, InFlexuralStrength, InWanderWidth, _
                       InSubgradeK(0), InThickness, InBaseType, InBaseThickness, InBaseCBR, InBaseModulus, InPercentSteel, _
                       OutJointSpacing, OutDamages(0, 0, 0))

                ' Rounding with half-to-even gives a whole number for the split below.
                passesTotal = Math.Round(passesTotal, 0)

                'BY VEHICLE
                inputPassTotalAll = 0
                For vc As Integer = 0 To InNumberOfVehicles - 1

                    'BY SEASON
                    For ss As Integer = 0 To InNumberOfSeasons - 1
                        ' Each cell gets its share of the rounded total; for example, 1000 times
                        ' 0.33334 is 333.34, which rounds to 333. The floor of 1 keeps tiny shares
                        ' such as 0.00001 from ending up at zero passes.
                        OutAllowablePasses(vc, ss) = Math.Round(passesTotal * travesedPass(vc, ss), 0)

                        If OutAllowablePasses(vc, ss) < 1 Then
                            OutAllowablePasses(vc, ss) = 1
                        End If

                        'total
                        inputPassTotalAll += OutAllowablePasses(vc, ss)
                    Next ss
                Next vc


                'on Flexible the results are adjusted to the difference
                'adjust on the rigid
                percentTraffic = passesTotal - inputPassTotalAll
                ' Example: a total of 1000 with shares 0.33334, 0.33333 and 0.33333 gives 333 in
                ' each cell, summing to 999. The difference of 1 then goes to the first cell,
                ' making it 334. The variable is reset because it now tracks the largest cell.
                inputPassTotalAll = 0

                If percentTraffic <> 0 Then

                    'LOOP BY VEHICLE
                    For vc As Integer = 0 To InNumberOfVehicles - 1

                        'BY SEASON
                        For ss As Integer = 0 To InNumberOfSeasons - 1

                            'get total sum
                            If OutAllowablePasses(vc, ss) > inputPassTotalAll Then
                                inputPassTotalAll = OutAllowablePasses(vc, ss)
                                vehicleIndex = vc
                                seasonIndex = ss
                            End If
                        Next ss

                    Next vc

                    ' The difference is negative when the floor of 1 or rounding pushed the sum
                    ' above the total, and then it is taken from the largest cell. Afterwards the
                    ' whole-number cells sum exactly to passesTotal.
                    OutAllowablePasses(vehicleIndex, seasonIndex) += percentTraffic
                End If


                ' The caller gets the rounded total, and the per-cell split is found only in
                ' OutAllowablePasses.
                Return passesTotal

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function


    End Class

End Namespace
