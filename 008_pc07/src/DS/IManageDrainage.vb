' Declares the drainage design contract on top of the inherited drainage interface: default values
' for two inputs, plus calculations for material properties, drainage path geometry, layer
' thickness and drainage time. Porosity and permeability are looked up from a material name, and
' the path length call also hands back a slope, all of which match inputs taken by the thickness
' and 85 percent drainage calculations.
Option Strict On
Option Explicit On

Namespace DS
    Public Interface IManageDrainage
        Inherits SMS04AddIn.ORMapping.IManageDrainage

#Region "Properties (Inputs and Outputs)"

#Region "Default values for inputs"
        Function DefaultInfiltrationCoefficient() As Double

        Function DefaultSlopeOfDrainagePath() As Double

#End Region

#End Region

#Region "Methods"
        Function CalculateEffectivePorosity(ByVal InMaterial As String) As Double

        Function CalculateCoefficientOfPermeabilityOpenGradedMaterial(ByVal InMaterial As String) As Double

        ''' <summary>
        ''' Returns the path length and also writes the path slope into OutSlopeOfDrainagePath, so
        ''' one call gives two values the thickness and time methods take.
        ''' </summary>
        Function CalculateLengthOfDrainagePath(ByVal InLengthOfTransverseSlope As Double, ByVal InPercentTransverseSlope As Double, ByVal InPercentLongitudinalSlope As Double, ByRef OutSlopeOfDrainagePath As Double) As Double

        ''' <summary>
        ''' All three thicknesses come back only through ByRef outputs, so callers must pass
        ''' variables to receive them.
        ''' </summary>
        Sub CalculateThicknessOfDrainageLayer(ByVal InInfiltrationCoefficient As Double, ByVal InDesignStormIndex As Double, ByVal InLengthOfDrainagePath As Double, ByVal InLengthOfDesignStorm As Double, ByVal InEffectivePorosity As Double, ByVal InPercentSlopeOfDrainagePath As Double, ByVal InPermeabilityCoefficient As Double, ByRef OutMinimumThickness As Double, ByRef OutCalculatedThickness As Double, ByRef OutRequiredThickness As Double)

        Function CalculateTimeFor85PercentDrainage(ByVal InEffectivePorosity As Double, ByVal InLengthOfDrainagePath As Double, ByVal InPermeabilityCoefficient As Double, ByVal InPercentHydraulicGradientSlope As Double) As Double

        ''' <summary>
        ''' Takes a target time for 85 percent drainage and returns a path length, the reverse of
        ''' what CalculateTimeFor85PercentDrainage takes and returns.
        ''' </summary>
        Function CalculateDrainagePathLengthForT85(ByVal InTimeFor85PercentDrainage As Double, ByVal InPercentSlopeOfDrainagePath As Double, ByVal InPermeabilityCoefficient As Double, ByVal InEffectivePorosity As Double) As Double

#End Region

    End Interface

End Namespace
