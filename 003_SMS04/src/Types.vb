' Unit conversion for pressure, soil reaction, temperature and volume, with each class offering
' Convert, Name and Symbol over its own units enum. Convert first returns the value unchanged when
' either unit lies outside the enum range it handles, then routes by measuring system.
' English-to-English goes through per-unit helpers and metric-to-metric scales by prefix factors.
' Cross-system conversions pass through a single base unit: pascal, kelvin or cubic meter, while
' soil reaction uses one direct factor. pcPressure borrows its metric prefix factors from
' pcVolume's constants, and every constructor is Friend, so only this assembly creates instances.
#Region " Enumerations "

#Region "Pressure"

Public Class pcPressure

    Public Const conPoundForcePerSquareFootToPoundForcePerSquareInches As Double = 0.006944444444
    ''' <summary>
    ''' A factor of 1000, used both to turn kilopounds into pounds and as the kilopascal prefix
    ''' factor in PressureChangeMetricUnits.
    ''' </summary>
    Public Const conKiloPoundForceToPoundForce As Double = 1000

    ''' <summary>
    ''' Pascals per one English unit: multiplying an English value gives pascals, and dividing
    ''' pascals gives the English value back.
    ''' </summary>
    Public Const conPoundForcePerSquareFootToPascal As Double = 47.88025898
    Public Const conPoundForcePerSquareInchToPascal As Double = 6894.757293
    Public Const conKiloPoundForcePerSquareInchToPascal As Double = 6894757.293
    Public Const conKiloPoundForcePerSquareFootToPascal As Double = 47880.25898

    ''' <summary>
    ''' Friend constructor, so instances can only be created inside this assembly.
    ''' </summary>
    Friend Sub New()

    End Sub

    ''' <summary>
    ''' Multiplies by the pascals-per-unit factor, e.g. 10 psi × 6894.757293 ≈ 68947.57 Pa. Units
    ''' not listed, including the metric ones, use 1, so a value already in pascals passes through
    ''' unchanged.
    ''' </summary>
    Private Function PressureEnglishToPascals(ByVal FromUnits As pcPressureUnits, _
                                                ByVal Value As Double) As Double
        Dim Multiplier As Double
        Select Case FromUnits
            Case pcPressureUnits.Starting : Multiplier = conPoundForcePerSquareFootToPascal
            Case pcPressureUnits.PoundForcePerSquareInch : Multiplier = conPoundForcePerSquareInchToPascal
            Case pcPressureUnits.KiloPoundForcePerSquareFoot : Multiplier = conKiloPoundForcePerSquareFootToPascal
            Case pcPressureUnits.KiloPoundForcePerSquareInch : Multiplier = conKiloPoundForcePerSquareInchToPascal
            Case Else : Multiplier = 1
        End Select
        Return Multiplier * Value
    End Function

    ''' <summary>
    ''' Inverse of PressureEnglishToPascals, dividing by the same factor, e.g. 68947.57 Pa /
    ''' 6894.757293 ≈ 10 psi. Unlisted units divide by 1.
    ''' </summary>
    Private Function PressurePascalsToEnglish(ByVal ToUnits As pcPressureUnits, _
                                                ByVal Value As Double) As Double
        Dim Divisor As Double
        Select Case ToUnits
            Case pcPressureUnits.Starting : Divisor = conPoundForcePerSquareFootToPascal
            Case pcPressureUnits.PoundForcePerSquareInch : Divisor = conPoundForcePerSquareInchToPascal
            Case pcPressureUnits.KiloPoundForcePerSquareFoot : Divisor = conKiloPoundForcePerSquareFootToPascal
            Case pcPressureUnits.KiloPoundForcePerSquareInch : Divisor = conKiloPoundForcePerSquareInchToPascal
            Case Else : Divisor = 1
        End Select
        Return Value / Divisor
    End Function

    ''' <summary>
    ''' Multiplies into pascals by the source prefix factor, then divides by the target one. For
    ''' example, 2.5 kPa to Pa is 2.5 × 1000 / 1 = 2500, and 3 MPa to kPa is 3 × 1000000 / 1000 =
    ''' 3000.
    ''' </summary>
    Private Function PressureChangeMetricUnits(ByVal FromUnits As pcPressureUnits, _
                                                ByVal ToUnits As pcPressureUnits, _
                                                ByVal Value As Double) As Double
        Dim conMF_From As Double
        Dim conMF_To As Double

        Select Case FromUnits
            Case pcPressureUnits.MegaPascal : conMF_From = pcVolume.conMega
            Case pcPressureUnits.KiloPascal : conMF_From = pcPressure.conKiloPoundForceToPoundForce
            Case pcPressureUnits.Pascal : conMF_From = pcVolume.conGram
            Case pcPressureUnits.MilliPascal : conMF_From = pcVolume.conMilli
        End Select
        ' After this step the value is in pascals.
        Dim RtnVal As Double = Value * conMF_From

        Select Case ToUnits
            Case pcPressureUnits.MegaPascal : conMF_To = pcVolume.conMega
            Case pcPressureUnits.KiloPascal : conMF_To = pcPressure.conKiloPoundForceToPoundForce
            Case pcPressureUnits.Pascal : conMF_To = pcVolume.conGram
            Case pcPressureUnits.MilliPascal : conMF_To = pcVolume.conMilli
        End Select
        RtnVal = RtnVal / conMF_To

        Return RtnVal
    End Function

    ''' <summary>
    ''' Routes an English-to-English change by source unit. A kilopound-per-square-inch value is
    ''' first multiplied by 1000 and treated as psi. For example, 2 ksi to psf becomes 2000 psi,
    ''' then 13789514.6 Pa, then 288000 psf.
    ''' </summary>
    Private Function PressureChangeEnglishUnits(ByVal FromUnits As pcPressureUnits, _
                                                ByVal ToUnits As pcPressureUnits, _
                                                ByVal Value As Double) As Double
        Dim RtnVal As Double

        Select Case FromUnits
            Case pcPressureUnits.Starting
                RtnVal = FromPoundsForcePerSquareFoot(FromUnits, ToUnits, Value)
            Case pcPressureUnits.PoundForcePerSquareInch
                RtnVal = FromPoundsForcePerSquareInch(FromUnits, ToUnits, Value)
            Case pcPressureUnits.KiloPoundForcePerSquareFoot
                ' Kilopounds per square foot always go through pascals, even to the same unit,
                ' where the two factors cancel.
                RtnVal = PressureRawConversion(FromUnits, ToUnits, Value)
            Case pcPressureUnits.KiloPoundForcePerSquareInch
                RtnVal = FromPoundsForcePerSquareInch(pcPressureUnits.PoundForcePerSquareInch, ToUnits, Value * pcPressure.conKiloPoundForceToPoundForce)
        End Select

        Return RtnVal
    End Function

    ''' <summary>
    ''' Either unit outside the Starting..KiloPoundForcePerSquareInch range returns Value untouched.
    ''' Otherwise pascals are the only bridge between the systems: English goes to pascals and then
    ''' to a metric prefix, and metric goes to pascals and then to English.
    ''' </summary>
    Public Function Convert(ByVal FromUnits As pcPressureUnits, _
                            ByVal ToUnits As pcPressureUnits, _
                            ByVal Value As Double) As Double
        If FromUnits < pcPressureUnits.Starting Or FromUnits > pcPressureUnits.KiloPoundForcePerSquareInch Then Return Value
        If ToUnits < pcPressureUnits.Starting Or ToUnits > pcPressureUnits.KiloPoundForcePerSquareInch Then Return Value

        Dim RtnVal As Double
        Select Case FromUnits
            Case pcPressureUnits.Starting, pcPressureUnits.PoundForcePerSquareInch, _
                    pcPressureUnits.KiloPoundForcePerSquareFoot, pcPressureUnits.KiloPoundForcePerSquareInch
                'English
                Select Case ToUnits
                    Case pcPressureUnits.Starting, pcPressureUnits.PoundForcePerSquareInch, _
                            pcPressureUnits.KiloPoundForcePerSquareFoot, pcPressureUnits.KiloPoundForcePerSquareInch
                        'English to English
                        RtnVal = PressureChangeEnglishUnits(FromUnits, ToUnits, Value)
                    Case Else
                        'Units to Pascal then to Metric
                        RtnVal = PressureEnglishToPascals(FromUnits, Value)
                        RtnVal = PressureChangeMetricUnits(pcPressureUnits.Pascal, ToUnits, RtnVal)
                End Select
            Case pcPressureUnits.MegaPascal, pcPressureUnits.KiloPascal _
                , pcPressureUnits.Pascal, pcPressureUnits.MilliPascal
                'Metric
                Select Case ToUnits
                    Case pcPressureUnits.MegaPascal, pcPressureUnits.KiloPascal _
                            , pcPressureUnits.Pascal, pcPressureUnits.MilliPascal
                        'Metric to Metric
                        RtnVal = PressureChangeMetricUnits(FromUnits, ToUnits, Value)
                    Case Else
                        'Pascals to English
                        RtnVal = PressureChangeMetricUnits(FromUnits, pcPressureUnits.Pascal, Value)
                        RtnVal = PressurePascalsToEnglish(ToUnits, RtnVal)
                End Select
        End Select
        Return RtnVal
    End Function

    ''' <summary>
    ''' Long names for display. Units with no case here, such as the kilopound-force units, get an
    ''' empty string, as does any unknown value.
    ''' </summary>
    Public Function Name(ByVal Units As pcPressureUnits) As String
        Dim Area As String = "pascals"
        Select Case Units
            Case pcPressureUnits.Starting : Return "pound(s)-force per square foot"
            Case pcPressureUnits.PoundForcePerSquareInch : Return "pound(s)-force per square inch"
            Case pcPressureUnits.MegaPascal : Return "mega" & Area
            Case pcPressureUnits.KiloPascal : Return "kilo" & Area
            Case pcPressureUnits.Pascal : Return Area
            Case pcPressureUnits.MilliPascal : Return "milli" & Area
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Short symbols; units without a case, including both kilopound-force units, give an empty
    ''' string.
    ''' </summary>
    Public Function Symbol(ByVal Units As pcPressureUnits) As String
        Select Case Units
            Case pcPressureUnits.Starting : Return "psf"
            Case pcPressureUnits.PoundForcePerSquareInch : Return "psi"
            Case pcPressureUnits.MegaPascal : Return "MPa"
            Case pcPressureUnits.KiloPascal : Return "kPa"
            Case pcPressureUnits.Pascal : Return "Pa"
            Case pcPressureUnits.MilliPascal : Return "mPa"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Psf to psf returns the value as is. Any other target goes through pascals, e.g. 144 psf →
    ''' 6894.757 Pa → 1 psi.
    ''' </summary>
    Private Function FromPoundsForcePerSquareFoot(ByVal FromUnits As pcPressureUnits, _
                                                    ByVal ToUnits As pcPressureUnits, _
                                                    ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcPressureUnits.Starting : Return Value
            Case Else : Return PressureRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' Psi to psi returns directly. Other targets go through pascals, e.g. 1 psi → 6894.757293 Pa →
    ''' 144 psf.
    ''' </summary>
    Private Function FromPoundsForcePerSquareInch(ByVal FromUnits As pcPressureUnits, _
                                                    ByVal ToUnits As pcPressureUnits, _
                                                    ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcPressureUnits.PoundForcePerSquareInch : Return Value
            Case Else : Return PressureRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' Two-step bridge for English units: into pascals with the source factor, then back out with
    ''' the target factor.
    ''' </summary>
    Private Function PressureRawConversion(ByVal FromUnits As pcPressureUnits, _
                                            ByVal ToUnits As pcPressureUnits, _
                                            ByVal Value As Double) As Double
        Dim RtnVal As Double
        RtnVal = PressureEnglishToPascals(FromUnits, Value)
        RtnVal = PressurePascalsToEnglish(ToUnits, RtnVal)
        Return RtnVal
    End Function


End Class

#End Region

#Region "Soil Reaction"
Public Class pcSoilReaction

    ''' <summary>
    ''' Kilopascals per millimeter in one pound per cubic inch; this is the only factor the class
    ''' uses.
    ''' </summary>
    Public Const ConPciToKilopascalsPerMillimeter As Double = 0.271

    ''' <summary>
    ''' Friend constructor, so instances can only be created inside this assembly.
    ''' </summary>
    Friend Sub New()

    End Sub

    ''' <summary>
    ''' e.g. 100 pci × 0.271 = 27.1 kPa/mm.
    ''' </summary>
    Private Function SoilReactionEnglishToKilopascals(ByVal Value As Double) As Double
        Return ConPciToKilopascalsPerMillimeter * Value
    End Function

    ''' <summary>
    ''' Inverse of the above: 27.1 kPa/mm / 0.271 = 100 pci.
    ''' </summary>
    Private Function SoilReactionKilopascalsToEnglish(ByVal Value As Double) As Double
        Dim Divisor As Double = ConPciToKilopascalsPerMillimeter
        Return Value / Divisor
    End Function

    ''' <summary>
    ''' Only two units exist. The same unit returns Value, and a change of unit multiplies or
    ''' divides by the single factor. Units outside the Starting..KiloPascalsPerMillimeter range
    ''' return Value before any branch runs.
    ''' </summary>
    Public Function Convert(ByVal FromUnits As pcSoilReactionUnits, _
                            ByVal ToUnits As pcSoilReactionUnits, _
                            ByVal Value As Double) As Double
        If FromUnits < pcSoilReactionUnits.Starting Or FromUnits > pcSoilReactionUnits.KiloPascalsPerMillimeter Then Return Value
        If ToUnits < pcSoilReactionUnits.Starting Or ToUnits > pcSoilReactionUnits.KiloPascalsPerMillimeter Then Return Value
        Dim Rtnval As Double
        Select Case FromUnits
            Case pcSoilReactionUnits.Starting
                'English
                Select Case ToUnits
                    Case pcSoilReactionUnits.Starting
                        'To English
                        Rtnval = Value
                    Case Else
                        'Units to Kilos
                        Rtnval = SoilReactionEnglishToKilopascals(Value)
                End Select
            Case pcSoilReactionUnits.KiloPascalsPerMillimeter
                'Metric
                Select Case ToUnits
                    Case pcSoilReactionUnits.KiloPascalsPerMillimeter
                        'Metric to Metric
                        Rtnval = Value
                    Case Else
                        'Kilos to English
                        Rtnval = SoilReactionKilopascalsToEnglish(Value)
                End Select
            ' A unit inside the range that matches neither case is passed through unchanged.
            Case Else
                Rtnval = Value
        End Select
        Return Rtnval
    End Function

    Public Function Name(ByVal Units As pcSoilReactionUnits) As String
        Select Case Units
            Case pcSoilReactionUnits.Starting : Return "Pounds/cubic Inch"
            Case pcSoilReactionUnits.KiloPascalsPerMillimeter : Return "Kilopascals/millimeter"
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Function Symbol(ByVal Units As pcSoilReactionUnits) As String
        Select Case Units
            Case pcSoilReactionUnits.Starting : Return "pci"
            Case pcSoilReactionUnits.KiloPascalsPerMillimeter : Return "kPa/mm"
            Case Else
                Return String.Empty
        End Select
    End Function

End Class
#End Region

#Region "Temperature"

Public Class pcTemperature

    ''' <summary>
    ''' Friend constructor, so instances can only be created inside this assembly.
    ''' </summary>
    Friend Sub New()

    End Sub

    ''' <summary>
    ''' Celsius and centigrade add 273.15 (0 °C → 273.15 K). Fahrenheit uses (F + 459.67) / 1.8, so
    ''' 32 °F also gives 273.15 K.
    ''' </summary>
    Private Function TemperatureEnglishToKelvins(ByVal FromUnits As pcTemperatureUnits, _
                                                ByVal Value As Double) As Double
        Select Case FromUnits
            Case pcTemperatureUnits.Starting, pcTemperatureUnits.Centigrade : Return Value + 273.15
            Case pcTemperatureUnits.Fahrenheit : Return (Value + 459.67) / 1.8
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Inverse offsets: 273.15 K gives 0 °C, or 273.15 × 1.8 − 459.67 = 32 °F.
    ''' </summary>
    Private Function TemperatureKelvinsToEnglish(ByVal ToUnits As pcTemperatureUnits, _
                                                ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcTemperatureUnits.Starting, pcTemperatureUnits.Centigrade : Return Value - 273.15
            Case pcTemperatureUnits.Fahrenheit : Return Value * 1.8 - 459.67
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Prefix scaling only, with no offset, because all three units are kelvin-based. For example,
    ''' 273.15 K to mK is 273.15 × 1 / 0.001 = 273150, and 1500 K to kK is 1.5.
    ''' </summary>
    Private Function TemperatureChangeMetricUnits(ByVal FromUnits As pcTemperatureUnits, _
                                                ByVal ToUnits As pcTemperatureUnits, _
                                                ByVal Value As Double) As Double
        Dim conMF_From As Double
        Dim conMF_To As Double

        Select Case FromUnits
            Case pcTemperatureUnits.KiloKelvin : conMF_From = 1000
            Case pcTemperatureUnits.Kelvin : conMF_From = 1
            Case pcTemperatureUnits.MilliKelvin : conMF_From = 0.001
        End Select
        Dim RtnVal As Double = Value * conMF_From

        Select Case ToUnits
            Case pcTemperatureUnits.KiloKelvin : conMF_To = 1000
            Case pcTemperatureUnits.Kelvin : conMF_To = 1
            Case pcTemperatureUnits.MilliKelvin : conMF_To = 0.001
        End Select
        RtnVal = RtnVal / conMF_To

        Return RtnVal
    End Function

    ''' <summary>
    ''' Celsius and centigrade share FromCelsius; fahrenheit uses FromFahrenheit.
    ''' </summary>
    Private Function TemperatureChangeEnglishUnits(ByVal FromUnits As pcTemperatureUnits, _
                                                ByVal ToUnits As pcTemperatureUnits, _
                                                ByVal Value As Double) As Double
        Dim RtnVal As Double

        Select Case FromUnits
            Case pcTemperatureUnits.Starting, pcTemperatureUnits.Centigrade
                RtnVal = FromCelsius(FromUnits, ToUnits, Value)
            Case pcTemperatureUnits.Fahrenheit
                RtnVal = FromFahrenheit(FromUnits, ToUnits, Value)
        End Select

        Return RtnVal
    End Function

    ''' <summary>
    ''' Out-of-range units return Value unchanged. Cross-system paths pivot through kelvins: English
    ''' is offset into kelvins and then prefix-scaled, while metric is scaled to kelvins first and
    ''' then offset to celsius or fahrenheit.
    ''' </summary>
    Public Function Convert(ByVal FromUnits As pcTemperatureUnits, _
                            ByVal ToUnits As pcTemperatureUnits, _
                            ByVal Value As Double) As Double
        If FromUnits < pcTemperatureUnits.Starting Or FromUnits > pcTemperatureUnits.MilliKelvin Then Return Value
        If ToUnits < pcTemperatureUnits.Starting Or ToUnits > pcTemperatureUnits.MilliKelvin Then Return Value

        Dim RtnVal As Double
        Select Case FromUnits
            Case pcTemperatureUnits.Starting, pcTemperatureUnits.Centigrade _
                    , pcTemperatureUnits.Fahrenheit
                'English
                Select Case ToUnits
                    Case pcTemperatureUnits.Starting, pcTemperatureUnits.Centigrade _
                            , pcTemperatureUnits.Fahrenheit
                        'English to English
                        RtnVal = TemperatureChangeEnglishUnits(FromUnits, ToUnits, Value)
                    Case Else
                        'Units to Kelvins then to Metric
                        RtnVal = TemperatureEnglishToKelvins(FromUnits, Value)
                        RtnVal = TemperatureChangeMetricUnits(pcTemperatureUnits.Kelvin, ToUnits, RtnVal)
                End Select
            Case pcTemperatureUnits.KiloKelvin, pcTemperatureUnits.Kelvin, pcTemperatureUnits.MilliKelvin
                'Metric
                Select Case ToUnits
                    Case pcTemperatureUnits.KiloKelvin, pcTemperatureUnits.Kelvin, pcTemperatureUnits.MilliKelvin
                        'Metric to Metric
                        RtnVal = TemperatureChangeMetricUnits(FromUnits, ToUnits, Value)
                    Case Else
                        'Kelvins to English
                        RtnVal = TemperatureChangeMetricUnits(FromUnits, pcTemperatureUnits.Kelvin, Value)
                        RtnVal = TemperatureKelvinsToEnglish(ToUnits, RtnVal)
                End Select
            Case Else
                RtnVal = Value
        End Select
        Return RtnVal
    End Function

    ''' <summary>
    ''' Starting and Centigrade share a symbol and conversions but get different names, "celsius"
    ''' and "centigrade".
    ''' </summary>
    Public Function Name(ByVal Units As pcTemperatureUnits) As String
        Dim Temp As String = "kelvin(s)"
        Select Case Units
            Case pcTemperatureUnits.Starting : Return "celsius"
            Case pcTemperatureUnits.Centigrade : Return "centigrade"
            Case pcTemperatureUnits.Fahrenheit : Return "fahrenheit"
            Case pcTemperatureUnits.KiloKelvin : Return "kilo" & Temp
            Case pcTemperatureUnits.Kelvin : Return Temp
            Case pcTemperatureUnits.MilliKelvin : Return "milli" & Temp
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Function Symbol(ByVal Units As pcTemperatureUnits) As String
        Select Case Units
            ' Chr(176) is the degree sign, so these read °C and °F.
            Case pcTemperatureUnits.Starting, pcTemperatureUnits.Centigrade : Return Chr(176) & "C"
            Case pcTemperatureUnits.Fahrenheit : Return Chr(176) & "F"
            Case pcTemperatureUnits.KiloKelvin : Return "kK"
            Case pcTemperatureUnits.Kelvin : Return "K"
            Case pcTemperatureUnits.MilliKelvin : Return "mK"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Celsius to fahrenheit is computed directly, e.g. 100 × 1.8 + 32 = 212. Celsius or centigrade
    ''' as the target returns the value unchanged.
    ''' </summary>
    Private Function FromCelsius(ByVal FromUnits As pcTemperatureUnits, _
                                                    ByVal ToUnits As pcTemperatureUnits, _
                                                    ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcTemperatureUnits.Starting, pcTemperatureUnits.Centigrade : Return Value
            Case pcTemperatureUnits.Fahrenheit : Return Value * 1.8 + 32
            Case Else : Return TemperatureRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' Fahrenheit to celsius or centigrade is (212 − 32) / 1.8 = 100; fahrenheit to fahrenheit
    ''' returns the value as is.
    ''' </summary>
    Private Function FromFahrenheit(ByVal FromUnits As pcTemperatureUnits, _
                                                    ByVal ToUnits As pcTemperatureUnits, _
                                                    ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcTemperatureUnits.Starting, pcTemperatureUnits.Centigrade : Return (Value - 32) / 1.8
            Case pcTemperatureUnits.Fahrenheit : Return Value
            Case Else : Return TemperatureRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' Bridge through kelvins: offset in by the source unit, then offset out by the target unit.
    ''' </summary>
    Private Function TemperatureRawConversion(ByVal FromUnits As pcTemperatureUnits, _
                                            ByVal ToUnits As pcTemperatureUnits, _
                                            ByVal Value As Double) As Double
        Dim RtnVal As Double
        RtnVal = TemperatureEnglishToKelvins(FromUnits, Value)
        RtnVal = TemperatureKelvinsToEnglish(ToUnits, RtnVal)
        Return RtnVal
    End Function

End Class

#End Region
#Region "Volume"

Public Class pcVolume

    ''' <summary>
    ''' English ratios: 1728 in³ per ft³ and 27 ft³ per yd³.
    ''' </summary>
    Public Const conCubicFootToCubicInch As Double = 1728
    Public Const conCubicYardToCubicFoot As Double = 27
    Public Const conCubicMileToCubicYard As Double = 5451776000.0#
    ''' <summary>
    ''' Cubic meters per one English unit; multiplying converts to cubic meters and dividing
    ''' converts back.
    ''' </summary>
    Public Const conCubicInchToCubicMeter As Double = 1.6387064000000003E-05
    Public Const conCubicFootToCubicMeter As Double = 0.02831684659
    Public Const conCubicYardToCubicMeter As Double = 0.764554858
    Public Const conCubicMileToCubicMeter As Double = 4168182000.0#

    ''' <summary>
    ''' Metric prefix factors, also read by pcPressure; conGram is 1 and conMilli is 0.001.
    ''' </summary>
    Public Const conMega As Double = 1000000
    Public Const conKilo As Double = 1000
    Public Const conMeter As Double = 1
    Public Const conGram As Double = 1
    Public Const conMilli As Double = 0.001
    Public Const conMicro As Double = 0.000001

    ''' <summary>
    ''' Friend constructor, so instances can only be created inside this assembly.
    ''' </summary>
    Friend Sub New()

    End Sub

    ''' <summary>
    ''' e.g. 2 yd³ × 0.764554858 = 1.529109716 m³; unlisted units multiply by 1.
    ''' </summary>
    Private Function VolumeEnglishToCubicMeters(ByVal FromUnits As pcVolumeUnits, _
                                                ByVal Value As Double) As Double
        Dim conMF_From As Double
        Select Case FromUnits
            Case pcVolumeUnits.Starting : conMF_From = conCubicInchToCubicMeter
            Case pcVolumeUnits.CubicFoot : conMF_From = conCubicFootToCubicMeter
            Case pcVolumeUnits.CubicYard : conMF_From = conCubicYardToCubicMeter
            Case Else : conMF_From = 1
        End Select
        Return conMF_From * Value
    End Function

    ''' <summary>
    ''' e.g. 1 m³ / 0.02831684659 ≈ 35.31 ft³; unlisted units divide by 1.
    ''' </summary>
    Private Function VolumeCubicMetersToEnglish(ByVal ToUnits As pcVolumeUnits, _
                                                ByVal Value As Double) As Double
        Dim conMF_To As Double
        Select Case ToUnits
            Case pcVolumeUnits.Starting : conMF_To = conCubicInchToCubicMeter
            Case pcVolumeUnits.CubicFoot : conMF_To = conCubicFootToCubicMeter
            Case pcVolumeUnits.CubicYard : conMF_To = conCubicYardToCubicMeter
            Case Else : conMF_To = 1
        End Select

        Return Value / conMF_To
    End Function

    ''' <summary>
    ''' The linear prefix factor is cubed, so the millimeter factor 0.001 becomes 1e-9. For example,
    ''' 2 m³ to mm³ is 2 × 1 / 1e-9 = 2e9, and 5e9 mm³ to m³ is 5.
    ''' </summary>
    Private Function VolumeChangeMetricUnits(ByVal FromUnits As pcVolumeUnits, _
                                                ByVal ToUnits As pcVolumeUnits, _
                                                ByVal Value As Double) As Double
        Dim conMF_From As Double
        Dim conMF_To As Double

        Select Case FromUnits
            Case pcVolumeUnits.CubicMeter : conMF_From = 1
            Case pcVolumeUnits.CubicMillimeter : conMF_From = pcVolume.conMilli
        End Select
        ' The ^ operator binds tighter than *, so only the factor is cubed, not the product.
        Dim RtnVal As Double = Value * conMF_From ^ 3

        Select Case ToUnits
            Case pcVolumeUnits.CubicMeter : conMF_To = 1
            Case pcVolumeUnits.CubicMillimeter : conMF_To = pcVolume.conMilli
        End Select
        RtnVal = RtnVal / conMF_To ^ 3

        Return RtnVal
    End Function

    ''' <summary>
    ''' Dispatches by source unit; each helper returns Value when the target equals the source.
    ''' </summary>
    Private Function VolumeChangeEnglishUnits(ByVal FromUnits As pcVolumeUnits, _
                                                ByVal ToUnits As pcVolumeUnits, _
                                                ByVal Value As Double) As Double
        Dim RtnVal As Double

        Select Case FromUnits
            Case pcVolumeUnits.Starting
                RtnVal = FromCubicInch(FromUnits, ToUnits, Value)
            Case pcVolumeUnits.CubicFoot
                RtnVal = FromCubicFoot(FromUnits, ToUnits, Value)
            Case pcVolumeUnits.CubicYard
                RtnVal = FromCubicYard(FromUnits, ToUnits, Value)
        End Select

        Return RtnVal
    End Function

    ''' <summary>
    ''' Out-of-range units return Value unchanged; English and metric units are bridged only through
    ''' cubic meters.
    ''' </summary>
    Public Function Convert(ByVal FromUnits As pcVolumeUnits, _
                            ByVal ToUnits As pcVolumeUnits, _
                            ByVal Value As Double) As Double
        If FromUnits < pcVolumeUnits.Starting Or FromUnits > pcVolumeUnits.CubicMillimeter Then Return Value
        If ToUnits < pcVolumeUnits.Starting Or ToUnits > pcVolumeUnits.CubicMillimeter Then Return Value

        Dim RtnVal As Double
        Select Case FromUnits
            Case pcVolumeUnits.Starting, pcVolumeUnits.CubicFoot, pcVolumeUnits.CubicYard
                'English
                Select Case ToUnits
                    Case pcVolumeUnits.Starting, pcVolumeUnits.CubicFoot, pcVolumeUnits.CubicYard
                        'English to English
                        RtnVal = VolumeChangeEnglishUnits(FromUnits, ToUnits, Value)
                    Case Else
                        'Units to Cubic Meters then to Metric
                        RtnVal = VolumeEnglishToCubicMeters(FromUnits, Value)
                        RtnVal = VolumeChangeMetricUnits(pcVolumeUnits.CubicMeter, ToUnits, RtnVal)
                End Select
            Case pcVolumeUnits.CubicMeter, pcVolumeUnits.CubicMillimeter
                'Metric
                Select Case ToUnits
                    Case pcVolumeUnits.CubicMeter, pcVolumeUnits.CubicMillimeter
                        'Metric to Metric
                        RtnVal = VolumeChangeMetricUnits(FromUnits, ToUnits, Value)
                    Case Else
                        'Cubic Meters to English
                        RtnVal = VolumeChangeMetricUnits(FromUnits, pcVolumeUnits.CubicMeter, Value)
                        RtnVal = VolumeCubicMetersToEnglish(ToUnits, RtnVal)
                End Select
            Case Else
                RtnVal = Value
        End Select
        Return RtnVal
    End Function

    ''' <summary>
    ''' Metric names are assembled from shared pieces: "cubic " + "milli" + "meters" gives "cubic
    ''' millimeters".
    ''' </summary>
    Public Function Name(ByVal Units As pcVolumeUnits) As String
        Dim MeterText As String = "meters"
        Dim CubicText As String = "cubic "
        Select Case Units
            Case pcVolumeUnits.Starting : Return "cubic inches"
            Case pcVolumeUnits.CubicFoot : Return "cubic foot"
            Case pcVolumeUnits.CubicYard : Return "cubic yards"
            Case pcVolumeUnits.CubicMeter : Return CubicText & MeterText
            Case pcVolumeUnits.CubicMillimeter : Return CubicText & "milli" & MeterText
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Symbols use the superscript-three character; unknown units give an empty string.
    ''' </summary>
    Public Function Symbol(ByVal Units As pcVolumeUnits) As String
        Select Case Units
            Case pcVolumeUnits.Starting : Return "in³"
            Case pcVolumeUnits.CubicFoot : Return "ft³"
            Case pcVolumeUnits.CubicYard : Return "yd³"
            Case pcVolumeUnits.CubicMeter : Return "m³"
            Case pcVolumeUnits.CubicMillimeter : Return "mm³"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Cubic inches have no direct ratio to cubic yards, so the conversion goes through cubic feet:
    ''' 46656 in³ / 1728 = 27 ft³, then / 27 = 1 yd³. Metric targets fall through to
    ''' VolumeRawConversion.
    ''' </summary>
    Private Function FromCubicInch(ByVal FromUnits As pcVolumeUnits, _
                                    ByVal ToUnits As pcVolumeUnits, _
                                    ByVal Value As Double) As Double
        Dim RtnVal As Double
        Select Case ToUnits
            Case pcVolumeUnits.Starting : Return Value
            Case pcVolumeUnits.CubicFoot : Return Value / pcVolume.conCubicFootToCubicInch
            Case pcVolumeUnits.CubicYard
                'first ratio divide in feet
                RtnVal = VolumeChangeEnglishUnits(FromUnits, pcVolumeUnits.CubicFoot, Value)
                'then ratio divide in feet to yards
                RtnVal = VolumeChangeEnglishUnits(pcVolumeUnits.CubicFoot, ToUnits, RtnVal)
                Return RtnVal
            Case Else : Return VolumeRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' Direct ratios only, e.g. 2 ft³ gives 3456 in³ or 2/27 yd³.
    ''' </summary>
    Private Function FromCubicFoot(ByVal FromUnits As pcVolumeUnits, _
                                    ByVal ToUnits As pcVolumeUnits, _
                                    ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcVolumeUnits.CubicFoot : Return Value
            Case pcVolumeUnits.Starting : Return Value * pcVolume.conCubicFootToCubicInch
            Case pcVolumeUnits.CubicYard : Return Value / pcVolume.conCubicYardToCubicFoot
            Case Else : Return VolumeRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' The cubic-inch target reuses the cubic-feet path, e.g. 1 yd³ → 27 ft³ → 46656 in³.
    ''' </summary>
    Private Function FromCubicYard(ByVal FromUnits As pcVolumeUnits, _
                                    ByVal ToUnits As pcVolumeUnits, _
                                    ByVal Value As Double) As Double
        Dim RtnVal As Double
        Select Case ToUnits
            Case pcVolumeUnits.CubicYard : Return Value
            Case pcVolumeUnits.Starting
                'go through cubic feet to get to cubic inches
                RtnVal = VolumeChangeEnglishUnits(FromUnits, pcVolumeUnits.CubicFoot, Value)
                RtnVal = VolumeChangeEnglishUnits(pcVolumeUnits.CubicFoot, ToUnits, RtnVal)
                Return RtnVal
            Case pcVolumeUnits.CubicFoot
                ' multiply by feet per yard going from cubic yard to cubic foot, increases size
                Return Value * pcVolume.conCubicYardToCubicFoot
            Case Else : Return VolumeRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' Pivots through cubic meters, multiplying by the source factor and dividing by the target
    ''' factor.
    ''' </summary>
    Private Function VolumeRawConversion(ByVal FromUnits As pcVolumeUnits, _
                                    ByVal ToUnits As pcVolumeUnits, _
                                    ByVal Value As Double) As Double
        Dim RtnVal As Double
        RtnVal = VolumeEnglishToCubicMeters(FromUnits, Value)
        RtnVal = VolumeCubicMetersToEnglish(ToUnits, RtnVal)
        Return RtnVal
    End Function

End Class

#End Region

#End Region
