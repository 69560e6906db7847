' Declares the frost calculations contract, adding freezing index, freezing season length and
' per-material default lookups to the inherited frost interface.
Namespace DS
    Public Interface IManageFrost
        Inherits SMS04AddIn.ORMapping.IManageFrost

#Region "Methods"
        ''' <summary>
        ''' Every parameter here is ByRef, so an implementation may change the caller's variables
        ''' even when they are named as inputs.
        ''' </summary>
        Function AirFreezingIndex(ByRef InUnits As Integer, ByRef InMeanAnnualDegreeDays As Double, ByRef InStdDevMeanAnuualFreezingDegreeDays As Double) As Double

        Function StdLengthFreezingSeason(ByRef InMeanLengthFreezingSeason As Double, ByRef InStdDevLengthFreezingSeason As Double) As Double

        Function GetStdFrostNFactors(ByRef InSurfaceMaterialType As Integer) As Double

        Sub GetDefaultDensityAndMoistureContent(ByRef InMaterialType As Integer, ByRef OutDensity As Double, ByRef OutMoisture As Double)

#End Region

    End Interface


End Namespace
