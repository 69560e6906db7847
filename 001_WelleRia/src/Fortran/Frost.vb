Option Strict On
Option Explicit On
Imports System.Reflection
Imports WelleRia.Fortran
Imports WelleRia.PCASE
Imports pcToolsCore

Namespace Fortran
	''' <summary>
	''' Shared wrappers for the frost routines. The fallback differs by member: depth routines
	''' return -1, the index, season and n-factor routines return 0, and the default weight and
	''' moisture are set to 0.
	''' </summary>
	Public NotInheritable Class Frost
		Private Sub New()
			' This class cannot be instantiated.
		End Sub

		''' <summary>
		''' This subroutine Calculates the depth of frost using layers in the referenced LayerModel.
		''' </summary>
		''' <param name="engInMeanAnnualTemperature">The mean annual temperature.</param>
		''' <param name="engInMeanAnnualFreezingDegreeDays">The mean annual freezing degree days.</param>
		''' <param name="engInStdDevMeanAnnualFreezingDays">The standard deviation of mean annual freezing degree days.</param>
		''' <param name="InMeanLengthFreezingSeason">The length of the freezing season. (months)</param>
		''' <param name="InStdDevMeanLengthFreezingSeason">The standard deviation of the length of the freezing season.</param>
		''' <param name="layerModel">The respective layer model for which the calculation is being performed.</param>
		''' <returns>The frost depth</returns>
		Public Shared Function GetDepthOfFrostResults(engInMeanAnnualTemperature As Double, engInMeanAnnualFreezingDegreeDays As Double, ByRef engInStdDevMeanAnnualFreezingDays As Double, InMeanLengthFreezingSeason As Double, InStdDevMeanLengthFreezingSeason As Double, layerModel As pcToolsCore.ILayerSet) As Double
			Try
				'Setup the LayerThicknessSet.
				Dim layerSet As New List(Of Structures.LayerData)
				Dim FrostData As New Structures.FrostData(1)
				Dim i As Integer
				i = 0

				' Layer i of OrderedLayers goes to slot i, so the routine sees the layers in the
				' model's order. A model with more layers than FrostLayers can hold throws on the
				' index and returns -1.
				For Each layer In layerModel.OrderedLayers
					FrostData.FrostLayers(i).THICKNESS = layer.engThickness
					FrostData.FrostLayers(i).DryWeight = layer.engDryWeight
					FrostData.FrostLayers(i).MOISTURE = layer.MoistureContent
					FrostData.FrostLayers(i).MATERIALTYPE = Enumerations.GetFrostMaterialEnumerations(layer.MaterialTypeID)
					i = i + 1
				Next

				' These values are passed as given with no unit conversion, unlike
				' GetDepthOfFrostResultsLEEP.
				FrostData.MEANANNUALTEMPERATURE = engInMeanAnnualTemperature
				FrostData.MEANANNUALFREEZINGDEGREEDAYS = engInMeanAnnualFreezingDegreeDays
				FrostData.STDDEVMEANANNUALFREEZINGDEGREEDAYS = engInStdDevMeanAnnualFreezingDays
				FrostData.MEANLEANGTHFREEZINGSEASON = InMeanLengthFreezingSeason
				FrostData.STDDEVMEANLENGTHFREEZINGSEASON = InStdDevMeanLengthFreezingSeason

				' This matches the number of slots the loop filled.
				FrostData.NUMLAYERS = layerModel.OrderedLayers.Count
				GetDepthOfFrostResults = pcFORTRAN.RTNs.P7EMCALCFROSTDEPTH(FrostData)
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName + "." + MethodBase.GetCurrentMethod.Name, ex)
				Return (-1)
			End Try
		End Function

		''' <summary>
		''' Layers are placed in RelativeLayerNumber order. The depth is returned in millimetres,
		''' rounded to two decimals.
		''' </summary>
		Public Shared Function GetDepthOfFrostResultsLEEP(ByRef InMeanAnnualTemperature As Double, ByRef InMeanAnnualFreezingDegreeDays As Double, ByRef InStdDevMeanAnnualFreezingDays As Double,
		 ByRef InMeanLengthFreezingSeason As Double, ByRef InStdDevMeanLengthFreezingSeason As Double, ByRef OutFrostDepth As Double, ByVal myLayersList As List(Of IAmALEEP_Layer)) As Double
			Try
				'Setup the LayerThicknessSet.
				Dim layerSet As New List(Of Structures.LayerData)
				Dim FrostData As New Structures.FrostData(1)
				Dim pavementLayerCount As Integer
				pavementLayerCount = 0
				For Each layer In myLayersList.OrderBy(Function(f) f.RelativeLayerNumber)
					' A LayerNumber below 99 is a 1-based slot number. Zero or a negative number
					' gives index -1, which throws and returns -1. A repeated number overwrites
					' its slot, and the layer that sorts later wins.
					If layer.LayerNumber < 99 Then
						If layer.LayerNumber > pavementLayerCount Then
							pavementLayerCount = layer.LayerNumber
						End If
						FrostData.FrostLayers(layer.LayerNumber - 1).THICKNESS = layer.engThickness
						FrostData.FrostLayers(layer.LayerNumber - 1).DryWeight = layer.engDryWeight
						FrostData.FrostLayers(layer.LayerNumber - 1).MOISTURE = layer.MoistureContent
						FrostData.FrostLayers(layer.LayerNumber - 1).MATERIALTYPE = Enumerations.GetFrostMaterialEnumerations(layer.MaterialTypeID)
					Else
						' A layer numbered 99 or above is appended after the highest slot used so
						' far. For example, layers 1, 2 and 3 followed by two layers at 99 fill
						' slots 0 to 4. Such layers must sort after the numbered ones, or a later
						' numbered layer can take their slot.
						pavementLayerCount += 1
						FrostData.FrostLayers(pavementLayerCount - 1).THICKNESS = layer.engThickness
						FrostData.FrostLayers(pavementLayerCount - 1).DryWeight = layer.engDryWeight
						FrostData.FrostLayers(pavementLayerCount - 1).MOISTURE = layer.MoistureContent
						FrostData.FrostLayers(pavementLayerCount - 1).MATERIALTYPE = Enumerations.GetFrostMaterialEnumerations(layer.MaterialTypeID)
					End If

				Next

				FrostData.MEANANNUALTEMPERATURE = InMeanAnnualTemperature
				' Freezing degree-days are scaled by 1.8 from Celsius to Fahrenheit degree-days.
				' There is no 32 offset because they are sums of degree differences, so 500
				' becomes 900.
				FrostData.MEANANNUALFREEZINGDEGREEDAYS = InMeanAnnualFreezingDegreeDays * 1.8
				FrostData.STDDEVMEANANNUALFREEZINGDEGREEDAYS = InStdDevMeanAnnualFreezingDays * 1.8
				FrostData.MEANLEANGTHFREEZINGSEASON = InMeanLengthFreezingSeason
				FrostData.STDDEVMEANLENGTHFREEZINGSEASON = InStdDevMeanLengthFreezingSeason
				' The list count equals the filled slots only when the numbers below 99 run from 1
				' to n without gaps or repeats.
				FrostData.NUMLAYERS = myLayersList.Count
				OutFrostDepth = pcFORTRAN.RTNs.P7EMCALCFROSTDEPTH(FrostData)
				' This converts inches to millimetres, so 30 in becomes 762 mm. OutFrostDepth
				' keeps the unrounded value and is not reset on failure.
				OutFrostDepth = OutFrostDepth * 25.4
				' Only the return value is rounded, so 765.13436 gives 765.13.
				Return (Math.Round(OutFrostDepth, 2))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName + "." + MethodBase.GetCurrentMethod.Name, ex)
				Return (-1)
			End Try
		End Function

		Public Shared Function GetStdFrostNFactors(ByRef InSurfaceMaterialType As Integer) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMGETSTDFROSTNFACTORS(InSurfaceMaterialType))
			Catch ex As Exception
				' Failure returns 0, not -1, and the message is also written to the console.
				Console.WriteLine("Exception: " + ex.Message)
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName + "." + MethodBase.GetCurrentMethod.Name, ex)
				Return (0)
			End Try
		End Function

		''' <summary>
		''' This function calculates the AirFreezingIndex.
		''' </summary>
		''' <param name="InUnits">The units that the mean annual and standard deviation numbers are in. 
		''' The value of 1 represents Celsius, and 2 represents Fahrenheit.</param>
		''' <param name="InMeanAnnualDegreeDays">The Mean Annual Degree Days.</param>
		''' <param name="InStdDevMeanAnuualFreezingDegreeDays">The Standard Deviation of the annual degree days.</param>
		''' <returns> The AirFreezingIndex.</returns>
		''' <remarks>Called by: Access modules for the following PC07NDT functions: GetFrostDepth.</remarks>
		Public Shared Function AirFreezingIndex(ByRef InUnits As Integer, ByRef InMeanAnnualDegreeDays As Double, ByRef InStdDevMeanAnuualFreezingDegreeDays As Double) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMAIRFREEZINGINDEX(InUnits, InMeanAnnualDegreeDays, InStdDevMeanAnuualFreezingDegreeDays))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				' A 0 result can also mean the call failed. InUnits is 1 for Celsius and 2 for
				' Fahrenheit.
				Return (0)
			End Try
		End Function

		Public Shared Function StdLengthFreezingSeason(ByRef InMeanLengthFreezingSeason As Double, ByRef InStdDevLengthFreezingSeason As Double) As Double
			Try
				Return (pcFORTRAN.RTNs.P7EMSTDLENGTHFREEZINGSEASON(InMeanLengthFreezingSeason, InStdDevLengthFreezingSeason))
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				' A 0 result can also mean the call failed.
				Return (0)
			End Try
		End Function

		''' <summary>
		''' This subroutine returns the default dry weight and moisture content
		''' based on material type. This subroutine returns static values in the variables,
		''' with the specifications as described below.
		''' 
		''' DYNAMIC DATA
		''' 
		''' *VARIABLES                       - SPECIFICATIONS
		''' *InMaterialType                            - IN
		''' *OutDryWeight                             - OUT
		''' *OutMoisture                              - OUT
		''' </summary>
		''' <param name="InMaterialType">The material type.</param>
		''' <param name="OutDryWeight">The default dry unit weight.</param>
		''' <param name="OutMoisture">The default moisture content.</param>
		''' <remarks>
		''' Called by: Access modules for the following PC07NDT functions:
		'''            GetMatLayerDBByID
		'''</remarks>
		Public Shared Sub GetDefaultUnitWeightAndMoistureContent(ByRef InMaterialType As Integer, ByRef OutDryWeight As Double, ByRef OutMoisture As Double)
			Try
				pcFORTRAN.RTNs.P7EMDEFAULTDryWeightMOISTURE(InMaterialType, OutDryWeight, OutMoisture)
			Catch ex As Exception
				Logging.LogError(MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
				' Both outputs are zeroed so callers never keep values from before the call.
				OutDryWeight = 0
				OutMoisture = 0
			End Try
		End Sub
	End Class

End Namespace
