Option Explicit On
Option Strict On

Namespace Fortran

   ''' <summary>
   ''' Wrappers for unsurfaced and mat surfaces; failures are logged and reported as -1.
   ''' </summary>
   Public NotInheritable Class Unsurfaced

        ''' <summary>
        ''' The constructor is private, so the class is never instantiated and its members are
        ''' reached only through the type name.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The vehicle, the parameter structure and both outputs go to the native routine by
        ''' reference, so it can write into all four, and its return value is handed back unchanged.
        ''' </summary>
        Public Shared Function GetUnsurfacedThickness(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedThicknessParameters, ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETUNSURFACEDTHICKNESS(InVehicle, InputOutput, OutCBRSurf, OutCBRAggregate)

            Catch ex As Exception
                ' The log key joins the reflected type's full name with the current method name,
                ' so here it ends in Unsurfaced.GetUnsurfacedThickness; the same line in each
                ' wrapper names its own method.
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                ' Nothing here resets OutCBRSurf or OutCBRAggregate, so after a -1 they keep
                ' whatever they held or had been written.
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' The success path has no Return, so this function returns 0, the default for Double. The
        ''' results arrive only through OutAGLSurf and OutAGLSubg, and -1 still marks failure.
        ''' </summary>
        Public Shared Function GetUnsurfacedAllowableGrossLoad(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowableGrossLoadParameters, ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double

            Try

                ' The native return value is discarded, and only the ByRef arguments carry results
                ' back to the caller.
                pcFORTRAN.RTNs.P7EMGETUNSURFACEDALLOWABLEGROSSLOAD(InVehicle, InputOutput, OutAGLSurf, OutAGLSubg)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        Public Shared Function GetUnsurfacedAllowablePasses(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowablePassesParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double

            Try

                ' The native value for allowable passes is returned as is, and the two pass counts
                ' come back through the ByRef outputs.
                Return pcFORTRAN.RTNs.P7EMGETUNSURFACEDALLOWABLEPASSES(InVehicle, InputOutput, OutAllowablePassesSurf, OutAllowablePassesSubg)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' Same shape as GetMixedTrafficRigid. The arrays are passed by their first element and
        ''' must be non-empty. The native return is not used, and the value returned comes from
        ''' AdjustMixedTrafficResults over the filled outputs.
        ''' </summary>
        Public Shared Function GetMixedTrafficUnsurfaced( _
            ByRef InNumberOfVehicles As Integer _
         , ByRef InVehicles() As Structures.strVehicleData _
         , ByRef InGrossWeights() As Double _
         , ByRef InPasses() As Double _
         , ByRef InPavementUse As Integer _
         , ByRef InFlexibleCriteria As Integer _
         , ByRef IntrafficArea As Integer _
         , ByRef InWanderWidth As Double _
         , ByRef InCBR As Double _
         , ByRef InOutIndexControllingVehicle As Integer _
         , ByRef OutPassesControllingVehicle As Double _
         , ByRef OutThickness() As Double _
         , ByRef OutAllowablePasses() As Double _
         , ByRef OutEquivalentPasses() As Double _
         , ByRef OutPercentLife() As Double _
     ) As Double
            ' Any exception from the conversion, the indexing or the native call lands in the
            ' catch, so an empty or Nothing array makes the index 0 access throw and the function
            ' returns -1.
            Try

                ' Utility.GetVehicleArray flattens the vehicle structures to bytes, and the
                ' routine receives the first byte by reference rather than the structure array
                ' itself.
                Dim vehicles() As Byte = Utility.GetVehicleArray(InVehicles)

                ' Each array goes in as its first element by reference, so the routine reads and
                ' writes from that start. The caller allocates the output arrays, and they are
                ' never resized here. The routine can also change InOutIndexControllingVehicle and
                ' OutPassesControllingVehicle.
                pcFORTRAN.RTNs.P7EMMIXEDTRAFFICUNSURFACED(InNumberOfVehicles, vehicles(0), InGrossWeights(0), InPasses(0) _
                                                          , InPavementUse, InFlexibleCriteria, IntrafficArea _
                                                          , InWanderWidth, InCBR, InOutIndexControllingVehicle _
                                                          , OutPassesControllingVehicle, OutThickness(0), OutAllowablePasses(0) _
                                                          , OutEquivalentPasses(0), OutPercentLife(0))

                ' AdjustMixedTrafficResults runs only after the native call has filled the
                ' outputs, so it works on the routine's results together with the input passes,
                ' the vehicle count and the traffic area, and its value is what callers receive.
                Return Utility.AdjustMixedTrafficResults(InNumberOfVehicles, IntrafficArea, InPasses, OutThickness, OutAllowablePasses, OutPercentLife, OutEquivalentPasses)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function


        ''' <summary>
        ''' Takes the same arguments as GetMixedTrafficUnsurfaced but calls the mats routine. Both
        ''' get their returned value from AdjustMixedTrafficResults.
        ''' </summary>
        Public Shared Function GetMixedTrafficMats( _
           ByRef InNumberOfVehicles As Integer _
         , ByRef InVehicles() As Structures.strVehicleData _
         , ByRef InGrossWeights() As Double _
         , ByRef InPasses() As Double _
         , ByRef InPavementUse As Integer _
         , ByRef InFlexibleCriteria As Integer _
         , ByRef IntrafficArea As Integer _
         , ByRef InWanderWidth As Double _
         , ByRef InCBR As Double _
         , ByRef InOutIndexControllingVehicle As Integer _
         , ByRef OutPassesControllingVehicle As Double _
         , ByRef OutThickness() As Double _
         , ByRef OutAllowablePasses() As Double _
         , ByRef OutEquivalentPasses() As Double _
         , ByRef OutPercentLife() As Double _
     ) As Double
            Try

                Dim vehicles() As Byte = Utility.GetVehicleArray(InVehicles)

                ' The argument order is identical to the unsurfaced call, and only the native
                ' routine differs.
                pcFORTRAN.RTNs.P7EMMIXEDTRAFFICMATS(InNumberOfVehicles, vehicles(0), InGrossWeights(0), InPasses(0) _
                                                          , InPavementUse, InFlexibleCriteria, IntrafficArea _
                                                          , InWanderWidth, InCBR, InOutIndexControllingVehicle _
                                                          , OutPassesControllingVehicle, OutThickness(0), OutAllowablePasses(0) _
                                                          , OutEquivalentPasses(0), OutPercentLife(0))

                ' As in GetMixedTrafficUnsurfaced, the adjustment runs only when the conversion
                ' and the native call complete without throwing.
                Return Utility.AdjustMixedTrafficResults(InNumberOfVehicles, IntrafficArea, InPasses, OutThickness, OutAllowablePasses, OutPercentLife, OutEquivalentPasses)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                ' -1 marks failure here as well, and the output arrays are not cleared, so they
                ' keep any earlier contents.
                Return -1
            End Try

        End Function

    End Class

End Namespace
