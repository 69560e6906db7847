' Wraps native rigid pavement routines behind shared functions. The routines return a slab
' thickness, allowable loads or passes, ACN and PCN values, a shoulder thickness, a frost value, a
' mixed traffic analysis and a pair of crack factors. Each function calls one routine inside a Try
' block. On any exception it logs the error under the declaring type and method name and returns
' -1, or a pair of -1 values for FFactor, so callers must test for that sentinel because no
' exception ever reaches them. Most parameters are ByRef, so whatever is written into them during
' the call is visible to the caller afterwards. Array arguments are passed as their first element,
' and vehicle lists are first packed into a byte buffer by Utility.GetVehicleArray.
Option Explicit On
Option Strict On

Namespace Fortran

    ''' <summary>
    ''' Holds only shared members.
    ''' </summary>
    Public NotInheritable Class Rigid

        ''' <summary>
        ''' The private constructor keeps the class from being instantiated.
        ''' </summary>
        Private Sub New()
        End Sub


        ''' <summary>
        ''' The value comes straight from the native routine, and -1 marks a failure rather than a
        ''' computed percentage.
        ''' </summary>
        Public Shared Function GetStandardPercentLoadTransfer(ByRef InPavementUse As Integer, _
            ByRef InTrafficArea As Integer) As Double

            Try
                Return pcFORTRAN.RTNs.P7EMGETSTANDARDPERCENTLOADTRANSFER(InPavementUse, InTrafficArea)
            Catch ex As Exception
                ' The log key joins the reflected type's full name and the current method name,
                ' ending in Rigid.GetStandardPercentLoadTransfer here; every catch below builds it
                ' the same way.
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        Public Shared Function GetRigidFAIRFrostValue(ByRef InFrostCode As Integer, ByRef InThicknessCombinedBase As Double) As Double

            Try
                Return pcFORTRAN.RTNs.P7EMFAIRVALUE(InFrostCode, InThicknessCombinedBase)
            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try


        End Function

        ''' <summary>
        ''' InputOutput and OutJointSpacing are ByRef so values written during the call reach the
        ''' caller. The catch only returns -1 and does not reset them, unlike GetRigidACN.
        ''' </summary>
        Public Shared Function GetRigidThickness(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strRigidThicknessParameters, ByRef OutJointSpacing As Double) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETRIGIDTHICKNESS(InVehicle, InputOutput, OutJointSpacing)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' InputOutput is ByRef, so fields written into the structure during the call come back to
        ''' the caller along with the returned load.
        ''' </summary>
        Public Shared Function GetRigidAllowableGrossLoad(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strRigidAllowableGrossLoadParameters) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETRIGIDALLOWABLELOAD(InVehicle, InputOutput)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        Public Shared Function GetRigidAllowablePasses(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strRigidAllowablePassesParameters) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETRIGIDALLOWABLEPASSES(InVehicle, InputOutput)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' Slope and intercept come back through OutSlope and OutIntercept, while the ACN is the
        ''' return value.
        ''' </summary>
        Public Shared Function GetRigidACN(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InSubgradeK As Double, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETRIGIDACN(InVehicle, InGrossWeight, InSubgradeK, OutSlope, OutIntercept)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                ' All three outputs are forced to -1 on failure, so a caller checking any one of
                ' them sees the failure.
                OutIntercept = -1
                OutSlope = -1
                Return -1
            End Try

        End Function

        Public Shared Function GetRigidPCN(ByRef InVehicle As Structures.strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InSubgradek As Double) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETRIGIDPCN1(InVehicle, InAllowableGrossLoad, InSubgradek)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function


        Public Shared Function GetRigidACNSlopeIntercept(ByRef InVehicle As Structures.strVehicleData, ByRef InSubgradeCategory As Integer, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double

            Try

                ' The subgrade is given as an integer category here, not as a k value as in
                ' GetRigidACN. The catch below resets both outputs to -1 in the same way.
                Return pcFORTRAN.RTNs.P7EMGETRIGIDACNSLOPEINTERCEPT(InVehicle, InSubgradeCategory, OutSlope, OutIntercept)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                OutIntercept = -1
                OutSlope = -1
                Return -1
            End Try

        End Function


        Public Shared Function GetRigidACNSlopesIntercepts(ByRef InVehicle As Structures.strVehicleData, ByRef OutSlopes As Double(), ByRef OutIntercepts As Double()) As Double

            Try

                ' Only the first element of each array is handed over by reference. An empty or
                ' Nothing array makes the indexing throw, which the catch turns into -1.
                Return pcFORTRAN.RTNs.P7EMGETRIGIDACNSLOPESINTERCEPTS(InVehicle, OutSlopes(0), OutIntercepts(0))

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        Public Shared Function GetRigidShoulderThickness(ByRef InSubgradeK As Double, ByRef InFlexuralStrength As Double) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETRIGIDSHOULDERTHICKNESS(InSubgradeK, InFlexuralStrength)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        Public Shared Function GetMixedTrafficRigid( _
           ByRef InNumberOfVehicles As Integer _
         , ByRef InVehicles() As Structures.strVehicleData _
         , ByRef InGrossWeights() As Double _
         , ByRef InPasses() As Double _
         , ByRef InPavementUse As Integer _
         , ByRef InRigidCriteria As Integer _
         , ByRef InTrafficArea As Integer _
         , ByRef InWanderWidth As Double _
         , ByRef InPctLoadTranser As Double _
         , ByRef InFlexStrength As Double _
         , ByRef InModulus As Double _
         , ByRef InPoissonRatio As Double _
         , ByRef InSubGradeK As Double _
         , ByRef InOutIndexControllingVehicle As Integer _
         , ByRef OutPassesControllingVehicle As Double _
         , ByRef OutThickness() As Double _
         , ByRef OutAllowablePasses() As Double _
         , ByRef OutEquivalentPasses() As Double _
         , ByRef OutPercentLife() As Double _
     ) As Double
            Try

                ' The vehicle structures are packed into one byte buffer, and only its first byte
                ' is passed on.
                Dim vehicles() As Byte = Utility.GetVehicleArray(InVehicles)

                ' Every array here is passed as its first element, so each needs at least one
                ' element; otherwise the (0) index throws and the call returns -1.
                pcFORTRAN.RTNs.P7EMMIXEDTRAFFICRIGID(InNumberOfVehicles, vehicles(0), InGrossWeights(0) _
                                                     , InPasses(0), InPavementUse, InRigidCriteria, InTrafficArea _
                                                     , InWanderWidth, InPctLoadTranser, InFlexStrength _
                                                         , InModulus, InPoissonRatio, InSubGradeK, InOutIndexControllingVehicle _
                                                         , OutPassesControllingVehicle, OutThickness(0), OutAllowablePasses(0) _
                                                         , OutEquivalentPasses(0), OutPercentLife(0))

                ' The native routine's own return value is discarded. The result is whatever
                ' Utility.AdjustMixedTrafficResults returns after it works on the pass and output
                ' arrays.
                Return Utility.AdjustMixedTrafficResults(InNumberOfVehicles, InTrafficArea, InPasses, OutThickness, OutAllowablePasses, OutPercentLife, OutEquivalentPasses)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' Unlike the other wrappers its inputs are ByVal, and it returns a tuple instead of a
        ''' single value.
        ''' </summary>
        Public Shared Function FFactor(vehicle As Structures.strVehicleData, passes As Double, inFacilityType As Integer, inTrafficArea As Integer, engSubgradeKValue As Double) As System.Tuple(Of Double, Double)
            Try
                Dim f95, f50 As Double

                ' The routine's return value is kept as f95 and becomes Item1 of the tuple, while
                ' f50 is passed as the last argument and becomes Item2.
                f95 = pcFORTRAN.RTNs.P7EMCALCULATECRACKPROPAGATIONFACTOR(vehicle, passes, inFacilityType, inTrafficArea, engSubgradeKValue, f50)

                Return New Tuple(Of Double, Double)(f95, f50)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                ' Both items are -1 on failure, so a caller can test either one.
                Return New Tuple(Of Double, Double)(-1, -1)
            End Try
        End Function

    End Class

End Namespace
