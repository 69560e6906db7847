Option Strict On
Option Explicit On
Imports System.Reflection

Namespace Fortran
	''' <summary>
	''' Shared wrappers for the mat beta-criteria routines. Each one logs a failure under its full
	''' type and method name and returns -1 instead of throwing. That -1 must be checked before the
	''' result is used as a thickness, gross load or pass count.
	''' </summary>
	Public NotInheritable Class MatBeta
		Private Sub New()
			' This class cannot be instantiated.
		End Sub

		''' <summary>
		''' This subroutine calculates the required pavement thickness for a given
		''' beta and a single vehicle with a given gross weight. The subroutine also returns
		''' the required CBR. The resulting structure types are:
		''' - AC/PCC
		''' - AC/SPCC/PCC
		''' - AC/PCC/SUBBASE
		''' - AC/PCC/LIME STABILITZED SUBGRADE (SPECIAL MATERIAL)
		'''
		''' The material layer is the layer selected by IN/OUT 'SurfaceLayer'.
		''' This subroutine returns dynamic values in the variables with the specifications
		''' as described below.
		''' 
		''' DYNAMIC DATA
		''' 
		''' *VARIABLES                      - SPECIFICATIONS
		'''  *Argument                               - Type, Specifications
		'''	 *RigidMatOption                           - IN
		'''	 *OutCBRReq                                - OUT
		'''	 *InOutSurfaceLayer                        - IN/OUT
		'''	 *Thickness(:)                             - OUT
		'''	 *InGrossWeight                            - IN
		'''	 *Beta                                     - IN
		'''	 *InVehicle                                - IN
		'''	 *InputOutput                              - IN
		'''	 *InOutPlantMixCore                        - IN/OUT
		'''	 *InOutPlantMixBase                        - IN/OUT
		''' </summary>
		''' <param name="InVehicle">The strVehicleData structure.</param>
		''' <param name="InputOutput">The strMatThicknessBetaParameters structure.</param>
		''' <param name="OutCBRReq">The required CBR.</param>
		''' <returns>The thickness of the material layer.</returns>
		''' <remarks>
		''' Called by: Access modules for following PC07NDT functions:
		'''            GetMatThicknessBetaCriteria
		''' </remarks>
		Public Shared Function GetMatThicknessBetaCriteria(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strMatThicknessBetaParameters, ByRef OutCBRReq As Double) As Double
			Try
				' InVehicle and InputOutput are passed ByRef, so any field the routine writes
				' reaches the caller. OutCBRReq is not reset on failure, so its value means
				' something only when the return is not -1.
				Return (pcFORTRAN.RTNs.P7EMGETMATTHICKNESSBETACRITERIA(InVehicle, InputOutput, OutCBRReq))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This subroutine calculates the allowable gross load for a specified material
		''' layer and beta with a given single vehicle. The depth of the material layer is
		''' fixed. The resulting structure types are:
		''' -AC/PCC
		''' -AC/SPCC/PCC
		''' -AC/PCC/SUBBASE
		''' -AC/PCC/LIME STABILITZED SUBGRADE (SPECIAL MATERIAL)
		'''
		''' The material layer is the layer selected by IN/OUT 'SurfaceLayer'.
		''' This subroutine returns dynamic values in the variables with the specifications
		''' as described below.
		''' 
		''' DYNAMIC DATA
		''' 
		''' *VARIABLES                                  - SPECIFICATIONS
		'''  *Argument                                  - Type, Specifications
		'''	 *RigidMatOption                              - IN
		'''	 *Thickness(:)                                - IN
		'''	 *InOutSurfaceLayer                           - IN/OUT
		'''	 *Beta                                        - IN
		'''	 *InGrossWeight                               - IN
		'''	 *InVehicle                                   - IN
		'''	 *InputOutput                                 - IN
		'''	 *InOutPCCFatigueBeta                         - IN/OUT
		'''	 *InOutPCCCorrosionBeta                       - IN/OUT
		'''	 *InOutPlantMixCore                           - IN/OUT
		'''	 Dimension strVehicleData                     - IN
		''' </summary>
		''' <param name="InVehicle">The strVehicleData structure.</param>
		''' <param name="InputOutput">The strMatAllowableGrossLoadBetaParameters structure.</param>
		''' <returns>The allowable gross load.</returns>
		''' <remarks>
		''' Called by: Access modules for following PC07NDT functions:
		'''            GetMatAllowableGrossLoadBetaCriteria
		''' </remarks>
		Public Shared Function GetMatAllowableGrossLoadBetaCriteria(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strMatAllowableGrossLoadBetaParameters) As Double
			Try
				' Results other than the load come back through InputOutput, which is passed
				' ByRef. On failure the structure is not restored, so its fields must be ignored
				' when -1 is returned.
				Return (pcFORTRAN.RTNs.P7EMGETMATAGLBETACRITERIA(InVehicle, InputOutput))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This subroutine calculates the allowable passes for a specified material
		''' layer and beta with a given single vehicle. The depth of the material layer is
		''' fixed. The resulting structure types are:
		''' -AC/PCC
		''' -AC/SPCC/PCC
		''' -AC/PCC/SUBBASE
		''' -AC/PCC/LIME STABILITZED SUBGRADE (SPECIAL MATERIAL)
		'''
		''' The material layer is the layer selected by IN/OUT 'SurfaceLayer'.
		''' This subroutine returns dynamic values in the variables, with the specifications
		''' as described below.
		''' 
		''' DYNAMIC DATA
		'''  *Variables                                   - Specification(s)
		'''   *Argument                                   - Type, Specifications
		'''	  *RigidMatOption                               - IN
		'''	  *Thickness(:)                                 - IN
		'''	  *InOutSurfaceLayer                            - IN/OUT
		'''	  *Beta                                         - IN
		'''	  *InGrossWeight                                - IN
		'''	  *InVehicle                                    - IN
		'''	  *InputOutput                                  - IN
		''' </summary>
		''' <param name="InVehicle">The strVehicleData structure.</param>
		''' <param name="InputOutput">The strMatAllowablePassesBetaParameters structure.</param>
		''' <returns>The allowable passes</returns>
		''' <remarks>
		''' Called by: Access modules for following PC07NDT functions:
		'''            GetMatAllowablePassesBetaCriteria
		''' </remarks>
		Public Shared Function GetMatAllowablePassesBetaCriteria(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strMatAllowablePassesBetaParameters) As Double
			Try
				' Here -1 separates a failure from a real pass count. Check for it before
				' comparing passes or using InputOutput, which is also not restored on failure.
				Return (pcFORTRAN.RTNs.P7EMGETMATALLOWABLEPASSESBETACRITERIA(InVehicle, InputOutput))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

	End Class
End Namespace
