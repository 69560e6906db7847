' Declares the engineering routines that APE and LEEP layer models call: load transfer, layer
' moduli, bedrock and frost depth, controlling vehicle, the full APE and LEEP runs, and low-volume
' CBRs. The nested EngineeringModule holds one shared implementation. It must be registered
' through SetRtns before any caller reads Rtns.
Option Strict On
Option Explicit On
Option Infer Off


Public Interface IHaveAPE_LEEPEngineering


    Function PercentLoadTransferFromDeflectionRatio(ByVal InDeflectionRatio As Double) As Double
    Function JointDeflectionRatioFromLoadTransfer(ByVal InPercentLoadTransfer As Double) As Double


    ''' <summary>
    ''' fiveDay is passed ByRef, so an implementation may replace the caller's array as well as read
    ''' it.
    ''' </summary>
    Function CalculateACModulusFromMeanTempBackCalculation(ByVal Layer As pcToolsCore.ILayer, ByRef fiveDay() As Double, ByVal surfaceTemp As Double, ByVal InLoadFrequency As Double) As Double
    Sub CalculatePCCModulusFromFlexStrength(ByVal Layer As pcToolsCore.ILayer)
    Function DepthToBedrock(ByVal L As pcToolsCore.ILayerSet, ByVal pBedrockDepth As Double) As Boolean
    Sub GetACModulusFromTemperature(ByVal L As pcToolsCore.ILayerSet, ByVal DesingAirTemp As Double)
    Function CalculateEnLayeredElasticModulus(ByVal Layer As pcToolsCore.ILayer, ByVal inEnPlus1 As Double) As Double

    Function CalculateControllingVehicle(ByVal L As pcToolsCore.ILayerSet, ByVal TP As pcToolsCore.ITrafficPattern, ByVal subgradeStrength As Double, ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle)) As pcToolsCore.OnTheFlyTrafficPatternResults

    ''' <summary>
    ''' The standard deviation of freezing days is passed ByRef, so the caller's variable may be
    ''' changed by the call.
    ''' </summary>
    Function GetDepthOfFrostResults(ByVal engInMeanAnnualTemperature As Double, ByVal engInMeanAnnualFreezingDegreeDays As Double, ByRef engInStdDevMeanAnnualFreezingDays As Double, ByVal InMeanLengthFreezingSeason As Double, ByVal InStdDevMeanLengthFreezingSeason As Double, ByVal layerModel As pcToolsCore.ILayerSet) As Double


    ''' <summary>
    ''' Progress reports pairs of a message and an integer while the run proceeds.
    ''' </summary>
    Sub APE_Calculation(ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal Scenario As pcToolsCore.IAmAnAPE_LayerSet, ByVal Pattern As pcToolsCore.ITrafficPattern, ByVal Progress As IProgress(Of Tuple(Of String, Integer)))
    Sub LEEP_Calculation(ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal Scenario As pcToolsCore.IAmALEEP_LayerSet, ByVal Pattern As pcToolsCore.ITrafficPattern, ByVal Progress As IProgress(Of Tuple(Of String, Integer)))

    Sub APE_CalculateCBRsLowVolume(ByVal layerModel As pcToolsCore.IAmAnAPE_LayerSet, ByVal degfPavementSurfaceTemperature As Double, ByVal degfFiveDayMeanAirTemperature As Double, ByVal kipsISM As Double, ByVal yearsPavementAge As Double)

    Function KValueFromModulus(ByVal modulus As SMS04AddIn.ORMapping.Pressure) As Double
    Function CBRValueFromModulus(ByVal modulus As SMS04AddIn.ORMapping.Pressure) As Double

    ''' <summary>
    ''' The private constructor prevents instances; the class acts only as a shared holder for the
    ''' registered implementation.
    ''' </summary>
    NotInheritable Class EngineeringModule

        Private Shared mRtns As IHaveAPE_LEEPEngineering = Nothing

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Only the first non-Nothing registration is kept; later calls are ignored, so the
        ''' implementation cannot be swapped once set.
        ''' </summary>
        Public Shared Sub SetRtns(ByVal Rtns As IHaveAPE_LEEPEngineering)
            If mRtns Is Nothing Then
                mRtns = Rtns
            End If
        End Sub

        ''' <summary>
        ''' Returns Nothing until SetRtns has been called, so callers must not use it before
        ''' registration.
        ''' </summary>
        Public Shared ReadOnly Property Rtns As IHaveAPE_LEEPEngineering
            Get
                Return mRtns
            End Get
        End Property

    End Class

End Interface
