Option Explicit On
Option Strict On

Namespace Fortran

    ''' <summary>
    ''' Beta-criteria wrappers following the same pattern: the native return passes through, or -1
    ''' is returned after logging. The out values are not reset on failure, so check the return
    ''' before reading them.
    ''' </summary>
    Public NotInheritable Class UnsurfacedBeta


        ''' <summary>
        ''' The constructor is private, so the wrappers are used only as Shared calls on the type.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The thickness value for the beta parameter set is returned directly from the native
        ''' routine, and the two CBR results arrive in the ByRef outputs.
        ''' </summary>
        Public Shared Function GetUnsurfacedThicknessBetaCriteria(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedThicknessBetaParameters, ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETUNSURFACEDTHICKNESSBETACRITERIA(InVehicle, InputOutput, OutCBRSurf, OutCBRAggregate)

            Catch ex As Exception
                ' The logged name is built the same way as in Unsurfaced, from the reflected type
                ' and the current method.
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' Unlike GetUnsurfacedAllowableGrossLoad, this wrapper returns the native value, so a
        ''' successful call does not fall back to 0.
        ''' </summary>
        Public Shared Function GetUnsurfacedAllowableGrossLoadBetaCriteria(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowableGrossLoadBetaParameters, ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETUNSURFACEDAGLBETACRITERIA(InVehicle, InputOutput, OutAGLSurf, OutAGLSubg)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' The beta parameters and both pass-count outputs go to the native routine by reference,
        ''' and its value is returned unchanged.
        ''' </summary>
        Public Shared Function GetUnsurfacedAllowablePassesBetaCriteria(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowablePassesBetaParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double

            Try

                Return pcFORTRAN.RTNs.P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA(InVehicle, InputOutput, OutAllowablePassesSurf, OutAllowablePassesSubg)

            Catch ex As Exception
                Logging.LogError(Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex)
                ' Every exception type, not only failures inside the native routine, becomes -1
                ' after logging.
                Return -1
            End Try

        End Function

    End Class

End Namespace
