Namespace DS
    ''' <summary>
    ''' The frost and drainage station data, with the engine's frost and drainage calculations that
    ''' the add-in's climate interfaces add to them.
    ''' </summary>
    Public Class Frost_And_Drainage_Data
        Inherits SMS04AddIn.ORMapping.Frost_And_Drainage_Data
        Implements IManageFrost, IManageDrainage

        ''' <summary>
        ''' Design defaults: half of the rainfall enters the pavement, and the drainage path slopes
        ''' 1.5 percent. The thinnest drainage layer is 4 in.
        ''' </summary>
        Private Const InfiltrationCoefficient As Double = 0.5
        ''' <summary>
        ''' Kept as a percent, so 1.5 means 1.5 percent and not the fraction 0.015.
        ''' DefaultSlopeOfDrainagePath hands it out unchanged.
        ''' </summary>
        Private Const PercentSlopeOfDrainagePath As Double = 1.5
        ''' <summary>
        ''' CalculateThicknessOfDrainageLayer uses this twice: as the minimum it reports, and as the
        ''' floor under the required thickness.
        ''' </summary>
        Private Const MinimumDrainageLayerThickness As Double = 4

        ''' <summary>
        ''' The static data goes straight to the base station-data class. This class keeps no state
        ''' of its own beyond the constants above.
        ''' </summary>
        Public Sub New(StaticData As SMS04AddIn.ORMapping.IGetStaticData)
            MyBase.New(StaticData)
        End Sub

        ''' <summary>
        ''' Each calculation below passes its arguments to a routine in WelleRia.pcFORTRAN.RTNs and
        ''' returns that result as it is. With ByRef the routine gets the caller's own variables, so
        ''' any value it writes into them is seen by the caller after the call.
        ''' </summary>
        Public Function AirFreezingIndex(ByRef InUnits As Integer, ByRef InMeanAnnualDegreeDays As Double, ByRef InStdDevMeanAnuualFreezingDegreeDays As Double) As Double Implements IManageFrost.AirFreezingIndex
            Return WelleRia.pcFORTRAN.RTNs.P7EMAIRFREEZINGINDEX(InUnits, InMeanAnnualDegreeDays, InStdDevMeanAnuualFreezingDegreeDays)
        End Function

        Public Function StdLengthFreezingSeason(ByRef InMeanLengthFreezingSeason As Double, ByRef InStdDevLengthFreezingSeason As Double) As Double Implements IManageFrost.StdLengthFreezingSeason
            Return WelleRia.pcFORTRAN.RTNs.P7EMSTDLENGTHFREEZINGSEASON(InMeanLengthFreezingSeason, InStdDevLengthFreezingSeason)
        End Function

        Public Function GetStdFrostNFactors(ByRef InSurfaceMaterialType As Integer) As Double Implements IManageFrost.GetStdFrostNFactors
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETSTDFROSTNFACTORS(InSurfaceMaterialType)
        End Function

        ''' <summary>
        ''' Returns nothing as a function value. Density and moisture come back only through the two
        ''' ByRef output arguments.
        ''' </summary>
        Public Sub GetDefaultDensityAndMoistureContent(ByRef InMaterialType As Integer, ByRef OutDensity As Double, ByRef OutMoisture As Double) Implements IManageFrost.GetDefaultDensityAndMoistureContent
            WelleRia.pcFORTRAN.RTNs.P7EMDEFAULTDryWeightMOISTURE(InMaterialType, OutDensity, OutMoisture)
        End Sub

        ''' <summary>
        ''' Neither default depends on station data, since both return the constants above. Changing
        ''' a default means changing its constant.
        ''' </summary>
        Public Function DefaultInfiltrationCoefficient() As Double Implements IManageDrainage.DefaultInfiltrationCoefficient
            Return InfiltrationCoefficient
        End Function

        Public Function DefaultSlopeOfDrainagePath() As Double Implements IManageDrainage.DefaultSlopeOfDrainagePath
            Return PercentSlopeOfDrainagePath
        End Function

        ''' <summary>
        ''' The material is given by its number, as "3" or "3 - ...".
        ''' </summary>
        Public Function CalculateEffectivePorosity(InMaterial As String) As Double Implements IManageDrainage.CalculateEffectivePorosity
            ' Val reads the leading number and stops at the first character that cannot continue
            ' it. So "3" and "3 - ..." both give material 3, and an empty or non-numeric string
            ' gives 0.
            Return WelleRia.pcFORTRAN.RTNs.P7EMEFFECTIVEPOROSITY(CInt(Val(InMaterial)))
        End Function

        Public Function CalculateCoefficientOfPermeabilityOpenGradedMaterial(InMaterial As String) As Double Implements IManageDrainage.CalculateCoefficientOfPermeabilityOpenGradedMaterial
            ' Parses the material text the same way as CalculateEffectivePorosity, so "3 - ..." is
            ' passed on as 3.
            Return WelleRia.pcFORTRAN.RTNs.P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL(CInt(Val(InMaterial)))
        End Function

        ''' <summary>
        ''' Two results come back: the path length is the return value, and the slope of that path
        ''' is written into OutSlopeOfDrainagePath.
        ''' </summary>
        Public Function CalculateLengthOfDrainagePath(InLengthOfTransverseSlope As Double, InPercentTransverseSlope As Double, InPercentLongitudinalSlope As Double, ByRef OutSlopeOfDrainagePath As Double) As Double Implements IManageDrainage.CalculateLengthOfDrainagePath
            Return WelleRia.pcFORTRAN.RTNs.P7EMLENGTHDRAINAGEPATH(InLengthOfTransverseSlope, InPercentTransverseSlope, InPercentLongitudinalSlope, OutSlopeOfDrainagePath)
        End Function

        ''' <summary>
        ''' The layer must be as thick as the calculation asks and never thinner than the minimum.
        ''' </summary>
        Public Sub CalculateThicknessOfDrainageLayer(InInfiltrationCoefficient As Double, InDesignStormIndex As Double, InLengthOfDrainagePath As Double, InLengthOfDesignStorm As Double, InEffectivePorosity As Double, InPercentSlopeOfDrainagePath As Double, InPermeabilityCoefficient As Double, ByRef OutMinimumThickness As Double, ByRef OutCalculatedThickness As Double, ByRef OutRequiredThickness As Double) Implements IManageDrainage.CalculateThicknessOfDrainageLayer
            ' The minimum is reported even when the calculated value is larger, so the caller can
            ' show both beside the required value.
            OutMinimumThickness = MinimumDrainageLayerThickness
            OutCalculatedThickness = WelleRia.pcFORTRAN.RTNs.P7EMTHICKNESSDRAINAGELAYER(InInfiltrationCoefficient, InDesignStormIndex, InLengthOfDrainagePath, InLengthOfDesignStorm, InEffectivePorosity, InPercentSlopeOfDrainagePath, InPermeabilityCoefficient)
            ' For example, a calculated 2.7 gives a required 4, and a calculated 5.2 gives a
            ' required 5.2.
            OutRequiredThickness = Math.Max(OutMinimumThickness, OutCalculatedThickness)
        End Sub

        ''' <summary>
        ''' This routine and CalculateDrainagePathLengthForT85 take porosity, slope and permeability
        ''' in different orders. Match arguments by name when calling them.
        ''' </summary>
        Public Function CalculateTimeFor85PercentDrainage(InEffectivePorosity As Double, InLengthOfDrainagePath As Double, InPermeabilityCoefficient As Double, InPercentHydraulicGradientSlope As Double) As Double Implements IManageDrainage.CalculateTimeFor85PercentDrainage
            Return WelleRia.pcFORTRAN.RTNs.P7EMTIME85DRAINAGE(InEffectivePorosity, InLengthOfDrainagePath, InPermeabilityCoefficient, InPercentHydraulicGradientSlope)
        End Function

        ''' <summary>
        ''' Works the other way from CalculateTimeFor85PercentDrainage: it starts from a target
        ''' drainage time and returns the path length for it.
        ''' </summary>
        Public Function CalculateDrainagePathLengthForT85(InTimeFor85PercentDrainage As Double, InPercentSlopeOfDrainagePath As Double, InPermeabilityCoefficient As Double, InEffectivePorosity As Double) As Double Implements IManageDrainage.CalculateDrainagePathLengthForT85
            Return WelleRia.pcFORTRAN.RTNs.P7EMLENGTHDRAINAGEPATHT85(InTimeFor85PercentDrainage, InPercentSlopeOfDrainagePath, InPermeabilityCoefficient, InEffectivePorosity)
        End Function
    End Class
End Namespace
