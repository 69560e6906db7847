' Exposes drainage-design calculations as shared methods that pass straight through to the
' WelleRia.Fortran.Drainage routines and return their results unchanged. The only work done here
' is turning string material codes into the integer selectors those routines take. Calls are fully
' qualified because this class is also named Drainage, so an unqualified name would refer to
' itself.
Imports WelleRia.Fortran

Namespace PCASE
Public NotInheritable Class Drainage

	''' <summary>
	''' The private constructor, together with NotInheritable, keeps the class from being created or
	''' derived, so it is used only through its shared members.
	''' </summary>
	Private Sub New()

	End Sub

	Public Shared Function CalculateEffectivePorosity(ByVal InMaterial As String) As Double

		' Maps "0" to 0 and "1" to 1, and any other string, including Nothing, to 2, so an unknown
		' code silently gets the third material.
		Select Case InMaterial
			Case "0"
				Return WelleRia.Fortran.Drainage.EffectivePorosity(0)
			Case "1"
				Return WelleRia.Fortran.Drainage.EffectivePorosity(1)
			Case Else
				Return WelleRia.Fortran.Drainage.EffectivePorosity(2)
		End Select

	End Function

	Public Shared Function CalculateCoefficientOfPermeabilityOpenGradedMaterial(ByVal InMaterial As String) As Double

		' Only "0" selects index 0, and every other code, such as "1" or "2", falls through to
		' index 1.
		Select Case InMaterial
			Case "0"
				Return WelleRia.Fortran.Drainage.CoefficientOFPermeabilityOpenGradedMaterial(0)
			Case Else
				Return WelleRia.Fortran.Drainage.CoefficientOFPermeabilityOpenGradedMaterial(1)
		End Select

	End Function

	Public Shared Function CalculateCoefficientOfPermeabilitySandsGravel(ByVal InPercentPassing200 As Double) As Double

		Return WelleRia.Fortran.Drainage.CoefficientOfPermeabilitySandsGravel(InPercentPassing200)

	End Function

	''' <summary>
	''' The drainage-path slope comes back through the ByRef argument, which is passed directly to
	''' the routine along with the inputs.
	''' </summary>
	Public Shared Function CalculateLengthOfDrainagePath(ByVal InLengthOfTransverseSlope As Double,
														 ByVal InPercentTransverseSlope As Double, ByVal InPercentLongitudinalSlope As Double, ByRef OutSlopeOfDrainagePath As Double) As Double

		Return WelleRia.Fortran.Drainage.LengthOfDrainagePath(InLengthOfTransverseSlope, InPercentTransverseSlope, InPercentLongitudinalSlope, OutSlopeOfDrainagePath)

	End Function

	''' <summary>
	''' The three results come back only through the ByRef arguments, since this Sub returns
	''' nothing.
	''' </summary>
	Public Shared Sub CalculateThicknessOfDrainageLayer(ByVal InInfiltrationCoefficient As Double,
														ByVal InDesignStormIndex As Double,
														ByVal InLengthOfDrainagePath As Double,
														ByVal InLengthOfDesignStorm As Double,
														ByVal InEffectivePorosity As Double,
														ByVal InPercentSlopeOfDrainagePath As Double,
														ByVal InPermeabilityCoefficient As Double,
												   ByRef OutMinimumThickness As Double,
												   ByRef OutCalculatedThickness As Double,
												   ByRef OutRequiredThickness As Double)

		WelleRia.Fortran.Drainage.ThicknessOfDrainageLayer(InInfiltrationCoefficient, InDesignStormIndex, InLengthOfDrainagePath, InLengthOfDesignStorm, InEffectivePorosity, InPercentSlopeOfDrainagePath,
														InPermeabilityCoefficient,
												   OutMinimumThickness,
												   OutCalculatedThickness,
												   OutRequiredThickness)

	End Sub

	Public Shared Function CalculateTimeFor85PercentDrainage(ByVal InEffectivePorosity As Double, ByVal InLengthOfDrainagePath As Double, ByVal InPermeabilityCoefficient As Double,
												   ByVal InPercentHydraulicGradientSlope As Double) As Double

		Return WelleRia.Fortran.Drainage.TimeFor85PercentDrainage(InEffectivePorosity, InLengthOfDrainagePath, InPermeabilityCoefficient, InPercentHydraulicGradientSlope)
	End Function

	''' <summary>
	''' The arguments are in a different order than in CalculateTimeFor85PercentDrainage, with
	''' porosity last here, so callers must not reuse that argument list.
	''' </summary>
	Public Shared Function CalculateDrainagePathLengthForT85(ByVal InTimeFor85PercentDrainage As Double, ByVal InPercentSlopeOfDrainagePath As Double,
											   ByVal InPermeabilityCoefficient As Double, ByVal InEffectivePorosity As Double) As Double

		Return WelleRia.Fortran.Drainage.DrainagePathLengthForT85(InTimeFor85PercentDrainage, InPercentSlopeOfDrainagePath, InPermeabilityCoefficient, InEffectivePorosity)
	End Function
	''' <summary>
	''' This takes no inputs and returns the value the Fortran class exposes under the same name.
	''' </summary>
	Public Shared Function InfiltrationCoefficient() As Double

		Return WelleRia.Fortran.Drainage.InfiltrationCoefficient

	End Function
	Public Shared Function SlopeOfDrainagePath() As Double

		Return WelleRia.Fortran.Drainage.SlopeOfDrainagePath

	End Function

End Class
End Namespace
