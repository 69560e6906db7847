Option Strict On
Option Explicit On
Imports System.Reflection
Imports WelleRia.Fortran
Imports WelleRia.PCASE

Namespace Fortran
	''' <summary>
	''' Every member is a shared wrapper around one routine in pcFORTRAN.RTNs. No exception leaves
	''' these methods: each one is logged under the full type and method name and replaced by -1.
	''' Callers must check for -1 before using a result as a thickness, load, pass count or CBR.
	''' </summary>
	Public NotInheritable Class Flexible
		Private Sub New()
			' This class cannot be instantiated.
		End Sub

		''' <summary>
		''' This subroutine initializes the beta factors used by an empirical thickness
		''' algorithm.
		'''
		''' The subroutine P7EMGETFLEXIBLETHICKNESSBETACDF returns static values in the
		''' variables with the specifications as described below.
		''' Static data:
		''' *Communicators                          - Parameters
		''' *  Dimension strvehicle                 - IN/OUT VehicleData
		''' *  Dimension strFlexibleThicknessCDF - IN/OUT
		''' </summary>
		''' <param name="InVehicle">The strVehicleData structure specifying the vehicle
		''' data.</param>
		''' <param name="InputOutput">The strFlexibleThicknessCDF structure.</param>
		''' <returns>The goodness of fit.</returns>
		''' <remarks>
		''' Called by: Access modules for the following PC07NDT functions: GetSurfThickBetaCDF
		''' </remarks>
		Public Shared Function GetFlexibleThicknessCDF(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleThicknessCDF) As Double
			Try
				' The structures are passed ByRef, so any field the routine writes into
				' InputOutput is visible to the caller afterwards.
				Return (pcFORTRAN.RTNs.P7EMGETFLEXIBLETHICKNESSBETACDF(InVehicle, InputOutput))
			Catch ex As Exception
				' The logged name is built by reflection at run time, for example
				' "WelleRia.Fortran.Flexible.GetFlexibleThicknessCDF". Renaming a method therefore
				' changes what appears in the log.
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This subroutine calculates the minimum required thickness of new
		''' construction as function of traffic area.
		''' </summary>
		''' <param name="PavementType">The pavement type.</param>
		''' <param name="GroupNum">The type of flexible material.</param>
		''' <param name="TrafficArea">The traffic area.</param>
		''' <param name="CBR">The subgrade CBR.</param>
		''' <returns>The minimum surface thickness.</returns>
		Public Shared Function MinimumSurfaceThickness(ByRef PavementType As Integer, ByRef GroupNum As Integer, ByVal TrafficArea As Integer, ByVal CBR As Double) As Double
			Try
				' PavementType and GroupNum are ByRef while TrafficArea and CBR are ByVal. A write
				' by the routine reaches the caller's variables only for the first two, and
				' changing a passing mode changes that.
				Return (pcFORTRAN.RTNs.P7EMMINIMUMSURFACETHICKNESS(PavementType, GroupNum, TrafficArea, CBR))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This subroutine calculates the minimum required thickness of base
		''' construction as function of traffic area.
		''' </summary>
		''' <param name="GroupNum">The type of flexible material.</param>
		''' <param name="TrafficArea">The traffic area.</param>
		''' <param name="CBR">The subgrade CBR.</param>
		''' <returns>The minimum base thickness.</returns>
		Public Shared Function MinimumBaseThickness(ByRef GroupNum As Integer, ByVal TrafficArea As Integer, ByVal CBR As Double) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMMINIMUMBASETHICKNESS(GroupNum, TrafficArea, CBR))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This subroutine calculates the minimum required thickness of subbase
		''' construction.
		''' </summary>
		''' <returns>The minimum subbase thickness.</returns>
		Public Shared Function MinimumSubbaseThickness() As Double
			Try
				' No arguments are passed. A -1 result marks a failure, not a thickness.
				Return (pcFORTRAN.RTNs.P7EMMINIMUMSUBBASETHICKNESS)
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This function returns the standard wander width for each category of
		''' pavement use. It uses data from the American Concrete Pavement Association
		''' publication "Portland Cement Concrete Pavements for Airports and Heavy-Load
		''' Industrial Facilities".
		''' </summary>
		''' <param name="InPavementUse">The pavement use.</param>
		''' <param name="InTrafficArea">The traffic area.</param>
		''' <returns>The standard wander width.</returns>
		Public Shared Function GetStandardWanderWidth(ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMGETSTANDARDWANDERWIDTH(InPavementUse, InTrafficArea))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This subroutine calculates the maximum allowable gross load of a particular
		''' vehicle for given pavement thickness structure. This subroutine returns dynamic
		''' values in the variables, with the specifications as described below.
		''' Dynamic data:
		''' *Variables
		''' *Argument                                - Specifications
		''' *  Dimension NumberOfLayer(:).          - OUT
		''' *  Dimension Thickness(:)               - OUT
		''' *  Dimension strvehicle                 - IN
		''' *  Dimension strFlexibleAllowableGrossLoadParameters - IN/OUT
		''' </summary>
		''' <param name="InVehicle">The strVehicleData structure.</param>
		''' <param name="InputOutput">The strFlexibleAllowableGrossLoadParameters structure.</param>
		''' <returns>The maximum allowable gross load.</returns>
		''' <remarks>
		''' Called by: Access modules for following PC07NDT functions:
		'''            GetFlexibleAllowableGrossLoad
		''' </remarks>
		Public Shared Function GetFlexibleAllowableGrossLoad(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleAllowableGrossLoadParameters) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMGETFLEXIBLEALLOWABLEGROSSLOAD(InVehicle, InputOutput))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This subroutine calculates the allowable passes of a particular vehicle for
		''' a given pavement thickness structure. This subroutine returns dynamic values
		''' in the variables, with the specifications as described below.
		''' Dynamic data:
		''' *Variables
		''' *Argument                           - Specifications
		''' *  Dimension NumberOfLayer(:).     - OUT
		''' *  Dimension Thickness(:)          - OUT
		''' *  Dimension strvehicle            - IN
		''' *  Dimension strFlexibleAllowablePassesParameters - IN/OUT
		''' </summary>
		''' <param name="InVehicle">The strVehicleData structure.</param>
		''' <param name="InputOutput">The strFlexibleAllowablePassesParameters structure.</param>
		''' <returns>The allowable passes.</returns>
		''' <remarks>
		''' Called by: Access modules for the following PC07NDT functions: GetFlexibleAPasses
		''' </remarks>
		Public Shared Function GetFlexibleAllowablePasses(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleAllowablePassesParameters) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMGETFLEXIBLEALLOWABLEPASSES(InVehicle, InputOutput))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This subroutine calculates the required subgrade CBR of a particular vehicle for
		''' a given pavement thickness structure. This subroutine returns dynamic values
		''' in the variables, with the specifications as described below.
		''' Dynamic data:
		''' *Variables
		''' *Argument                            - Specifications
		''' *  Dimension NumberOfLayer(:).      - OUT
		''' *  Dimension Thickness(:)           - OUT
		''' *  Dimension strvehicle             - IN
		''' *  Dimension strFlexibleRequiredCBRParameters - IN/OUT
		''' </summary>
		''' <param name="InVehicle">The strVehicleData structure.</param>
		''' <param name="InputOutput">The strFlexibleRequiredCBRParameters structure.</param>
		''' <returns>The required CBR.</returns>
		''' <remarks>
		''' Called by: Access modules for following PC07NDT functions:
		'''            GetFlexibleRequiredCBR
		''' </remarks>
		Public Shared Function GetFlexibleRequiredCBR(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleRequiredCBRParameters) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMGETFLEXIBLEREQUIREDCBR(InVehicle, InputOutput))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This subroutine calculates the ACN for a particular vehicle, gross
		''' weight, and CBR of the pavement substrate.
		'''
		''' Dynamic data:
		''' *Variables
		''' *Argument                    - Specifications
		''' *  Dimension strvehicle      - IN
		''' *  Dimension InGrossWeight   - IN
		''' *  Dimension OutSlope        - OUT
		''' *  Dimension OutIntercept    - OUT
		''' </summary>
		''' <param name="InVehicle">The strVehicleData structure.</param>
		''' <param name="InGrossWeight">The gross weight.</param>
		''' <param name="InCBR">The CBR.</param>
		''' <param name="OutSlope">The slope.</param>
		''' <param name="OutIntercept">The intercept.</param>
		''' <returns>The ACN.</returns>
		''' <remarks>
		''' Called by: Access modules for the following PC07NDT functions: GetFlexibleACN
		''' </remarks>
		Public Shared Function GetFlexibleACN(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InCBR As Double, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMGETFLEXIBLEACN(InVehicle, InGrossWeight, InCBR, OutSlope, OutIntercept))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				' Both outputs are forced to -1 on failure, so callers never read a slope or
				' intercept left over from before the call.
				OutIntercept = -1
				OutSlope = -1
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' Returns the value of P7EMGETFLEXIBLEPCN1 for the vehicle, allowable gross load and CBR,
		''' or -1 on failure.
		''' </summary>
		Public Shared Function GetFlexiblePCN(ByRef InVehicle As Structures.strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InCBR As Double) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMGETFLEXIBLEPCN1(InVehicle, InAllowableGrossLoad, InCBR))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This is the single-category form. Slope and intercept come back through the ByRef
		''' outputs, and both are forced to -1 on failure as in GetFlexibleACN.
		''' </summary>
		Public Shared Function GetFlexibleACNSlopeIntercept(ByRef InVehicle As Structures.strVehicleData, ByRef InSubgradeCategory As Integer, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMGETFLEXIBLEACNSLOPEINTERCEPT(InVehicle, InSubgradeCategory, OutSlope, OutIntercept))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				OutIntercept = -1
				OutSlope = -1
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' This is the array form. Only the first element of each array is passed by reference, so
		''' the caller must allocate both arrays before the call.
		''' </summary>
		Public Shared Function GetFlexibleACNSlopesIntercepts(ByRef InVehicle As Structures.strVehicleData, ByRef OutSlopes As Double(), ByRef OutIntercepts As Double()) As Double
			Try
				' Nothing or an empty array makes the (0) index throw before the routine runs.
				' That exception is caught here and -1 is returned.
				Return (pcFORTRAN.RTNs.P7EMGETFLEXIBLEACNSLOPESINTERCEPTS(InVehicle, OutSlopes(0), OutIntercepts(0)))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				' Unlike the single-category form, the arrays are not reset here. Their contents
				' must be ignored whenever -1 is returned.
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' InCBR is passed by value, so the caller's variable is never changed.
		''' </summary>
		Public Shared Function GetFlexibleShoulderThickness(InCBR As Double) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMGETFLEXIBLESHOULDERTHICKNESS(InCBR))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		'''  This subroutine calculates the mixed traffic flexible pavement thickness.
		'''  Dynamic data:
		'''  *Variables  - Parameters
		''' </summary>
		''' <param name="InNumberOfVehicles">The number of vehicles. </param>
		''' <param name="InVehicles">An array of vehicles. </param>
		''' <param name="InGrossWeights">An array of gross weights used to develop vehicles.</param>
		''' <param name="InPasses">An array of annual passes.</param>
		''' <param name="InPavementUse">The pavement use.</param>
		''' <param name="InFlexibleCriteria">The layered elastic option (mechanistic-empirical or beta).</param>
		''' <param name="IntrafficArea">The traffic area. Depends on InPavementUse. A list of possible values is given in the P7EM Operations Manual (1979). </param>
		''' <param name="InWanderWidth">The wander width for traffic lanes. This value is only used when InPavementUse = 2 (Interstate or Other Highways) and InFlexibleCriteria = C_Empirical or C_LayerElastic. Otherwise, the value is ignored.</param>
		''' <param name="InCBR">The subgrade CBR. This value is only used when InFlexibleCriteria = C_Empirical and when the user gives an asterisk (*) for the subgrade CBR in AirportFlex. Otherwise, the value is ignored.</param>
		''' <param name="InOutIndexControllingVehicle">The index of the controlling vehicle.  </param>
		''' <param name="OutPassesControllingVehicle">The annual passes for the controlling vehicle.  </param>
		''' <param name="OutThickness">The array of required pavement thicknesses.  </param>
		''' <param name="OutAllowablePasses">The array of allowable passes.  </param>
		''' <param name="OutEquivalentPasses">The equivalent passes array. </param>
		''' <param name="OutPercentLife">The percent life array. </param>
		''' <returns>The adjusted mixed traffic result, or -1 on error.</returns>
		''' <remarks>
		'''  *Argument                               - Specifications  
		'''	 *InNumberOfVehicles                       - IN
		'''	 *InVehicles                            - IN 
		'''	 *InGrossWeights                           - IN   
		'''	 *InPasses                                 - IN
		'''	 *InPavementUse                            - IN
		'''	 *InFlexibleCriteria                         - IN
		'''	 *IntrafficArea                            - IN
		'''	 *InWanderWidth                            - OUT
		'''	 *InCBR                                    - IN
		'''	 *OutIndexControllingVehicle               - OUT
		'''	 *OutPassesControllingVehicle              - OUT
		'''	 *OutThickness                             - OUT
		'''  *OutAllowablePasses                       - OUT
		'''  *OutPercentLife                           - OUT
		'''  *OutEquivalentPasses                      - OUT
		''' </remarks>
		Public Shared Function GetMixedTrafficFlexible(ByRef InNumberOfVehicles As Integer, ByRef InVehicles As Structures.strVehicleData(), ByRef InGrossWeights As Double(), ByRef InPasses As Double(), ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer, ByRef IntrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double, ByRef InOutIndexControllingVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double(), ByRef OutAllowablePasses As Double(), ByRef OutEquivalentPasses As Double(), ByRef OutPercentLife As Double()) As Double

			' The routine's own result is not returned. The value of this function is whatever
			' AdjustMixedTrafficResults yields from the raw outputs.
			Try
				' The vehicle structures are flattened into one byte buffer. Its first byte is
				' passed by reference, so the routine works from the buffer, not from InVehicles.
				Dim MyVehicleBytes As Byte() = Utility.GetVehicleArray(InVehicles)

				' Every array is passed through its first element, so InGrossWeights, InPasses and
				' the four output arrays must be allocated and non-empty. InNumberOfVehicles is
				' the only count the routine receives. InOutIndexControllingVehicle is both read
				' and overwritten.
				pcFORTRAN.RTNs.P7EMMIXEDTRAFFICFLEXIBLE(InNumberOfVehicles, MyVehicleBytes(0), InGrossWeights(0), InPasses(0), InPavementUse, InFlexibleCriteria, IntrafficArea, InWanderWidth, InCBR, InOutIndexControllingVehicle, OutPassesControllingVehicle, OutThickness(0), OutAllowablePasses(0), OutEquivalentPasses(0), OutPercentLife(0))
				' This must run after the routine, because it takes the output arrays and InPasses
				' as they stand once the routine has run.
				GetMixedTrafficFlexible = Utility.AdjustMixedTrafficResults(InNumberOfVehicles, IntrafficArea, InPasses, OutThickness, OutAllowablePasses, OutPercentLife, OutEquivalentPasses)

			Catch ex As Exception
				' Output arrays and ByRef scalars are not reset on failure. Only the -1 return
				' shows that they are not valid.
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				Return (-1)
			End Try

		End Function

		''' <summary>
		''' This subroutine calculates the Flexible CBR for the Asphalt Low Volume Flexible Pavement.
		''' 
		''' Dynamic data:
		''' 
		''' *Variables  - Specifications
		''' PavementData - IN
		''' iFacilityType - IN
		''' iTrafficArea - IN
		''' degfPavementSurfaceTemperature - IN
		''' degfFiveDayMeanAirTemperature - IN
		''' kipsISM - IN
		''' yearsPavementAge = IN
		''' </summary>
		''' <param name="PavementData">The Low Volume Flexible Pavement Data structure</param>
		''' <param name="iFacilityType">The facility type.</param>
		''' <param name="iTrafficArea">The traffic area.</param>
		''' <param name="degfPavementSurfaceTemperature">The pavement surface temperature (degrees F).</param>
		''' <param name="degfFiveDayMeanAirTemperature">The five-day mean air temperature (degrees F).</param>
		''' <param name="kipsISM">The impulse stiffness modulus (kips).</param>
		''' <param name="yearsPavementAge">The Pavement Section's Age (years)</param>
		''' <remarks>
		''' FORTRAN public functions:
		''' P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME (Subroutine)
		''' </remarks>
		Public Shared Sub CalculateCBRFlexiblePavementLowVolume(ByRef PavementData As Structures.strAPELowVolumeFlexiblePavement, ByRef iFacilityType As Integer, ByRef iTrafficArea As Integer, ByRef degfPavementSurfaceTemperature As Double, ByRef degfFiveDayMeanAirTemperature As Double, ByRef kipsISM As Double, ByRef yearsPavementAge As Double)
			' There is no return value and failures are only logged, so a caller cannot tell from
			' this method whether the call succeeded.
			Try
				pcFORTRAN.RTNs.P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME(PavementData, iFacilityType, iTrafficArea, degfPavementSurfaceTemperature, degfFiveDayMeanAirTemperature, kipsISM, yearsPavementAge)
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
			End Try
		End Sub

	End Class
End Namespace
