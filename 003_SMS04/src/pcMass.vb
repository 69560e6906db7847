' Converts mass values between four units the code groups as English (ounces, pounds, metric tons,
' short tons) and three metric units, and supplies names and symbols. Convert first checks both
' units against the Starting..Milligram range, then sorts the pair. English-group pairs go to
' MassChangeEnglishUnits, which uses exact ratios (16 oz per lb, 2000 lb per short ton) where they
' exist and grams otherwise. Metric pairs scale through grams, and cross-group pairs pass through
' grams. Metric tons sit in the English group here, so converting to or from them goes through
' grams.
Imports SMS04
Namespace Global.SMS04
Public Class pcMass
#Region " Unit conversions & constants "
    ''' <summary>
    ''' The values from here to the short-ton constant are grams per one unit. They multiply going
    ''' to grams and divide coming back.
    ''' </summary>
    Public Const conOunceAToGram As Double = 28.34952312
    Public Const conPoundAToGram As Double = 453.59237
    Public Const conTonMetricToGram As Double = 1000000
    Public Const conTonShortToGram As Double = 907184.74

    ''' <summary>
    ''' Despite the name, this is ounces per pound: pounds are multiplied by it to get ounces, and
    ''' ounces are divided by it to get pounds.
    ''' </summary>
    Public Const conOunceAToPoundA As Double = 16   'be careful!
    ''' <summary>
    ''' Pounds per short ton.
    ''' </summary>
    Public Const conPoundAToTonShort As Double = 2000

#End Region

#Region " Interface implementation members "

    ''' <summary>
    ''' The Friend constructor keeps creation inside the assembly. Callers reach the instance that
    ''' pcMeasurements holds.
    ''' </summary>
    Friend Sub New()
    End Sub
    ''' <summary>
    ''' Multiplies by grams-per-unit, e.g. 2 lb → 907.18474 g and 1 t → 1,000,000 g. Unlisted units
    ''' keep factor 1, so grams pass through.
    ''' </summary>
    Private Function MassEnglishToGrams(ByVal FromUnits As pcMassUnits, ByVal Value As Double) As Double
        Dim lcmUnitConversionFactor As Double

        Select Case FromUnits
            Case pcMassUnits.Starting
                lcmUnitConversionFactor = conOunceAToGram

            Case pcMassUnits.PoundAvoirdupois
                lcmUnitConversionFactor = conPoundAToGram

            Case pcMassUnits.TonMetric
                lcmUnitConversionFactor = conTonMetricToGram

            Case pcMassUnits.TonShort
                lcmUnitConversionFactor = conTonShortToGram
            Case Else
                lcmUnitConversionFactor = 1
        End Select
        Return lcmUnitConversionFactor * Value
    End Function

    ''' <summary>
    ''' Divides by the same table, e.g. 5000 g / 28.34952312 ≈ 176.37 oz. The factor-1 default
    ''' avoids a zero divisor.
    ''' </summary>
    Private Function MassGramsToEnglish(ByVal ToUnits As pcMassUnits, ByVal Value As Double) As Double

        Dim lcmUnitConversionFactor As Double

        Select Case ToUnits
            Case pcMassUnits.Starting
                lcmUnitConversionFactor = conOunceAToGram

            Case pcMassUnits.PoundAvoirdupois
                lcmUnitConversionFactor = conPoundAToGram

            Case pcMassUnits.TonMetric
                lcmUnitConversionFactor = conTonMetricToGram

            Case pcMassUnits.TonShort
                lcmUnitConversionFactor = conTonShortToGram
            Case Else
                lcmUnitConversionFactor = 1
        End Select

        Return Value / lcmUnitConversionFactor
    End Function

    ''' <summary>
    ''' Multiplies by the from-factor to reach grams, then divides by the to-factor, e.g. 2 kg →
    ''' 2000 g → 2,000,000 mg. Convert only calls this with metric units on both sides, so both
    ''' factors are set.
    ''' </summary>
    Private Function MassChangeMetricUnits(ByVal FromUnits As pcMassUnits, ByVal ToUnits As pcMassUnits, ByVal Value As Double) As Double
        Dim lcmFromFactor As Double
        Dim lcmToFactor As Double
        Dim lcmbaseValue As Double

        Select Case FromUnits
            Case pcMassUnits.Kilogram : lcmFromFactor = 1000
            Case pcMassUnits.Gram : lcmFromFactor = 1
            Case pcMassUnits.Milligram : lcmFromFactor = 0.001
        End Select

        lcmbaseValue = Value * lcmFromFactor


        Select Case ToUnits
            Case pcMassUnits.Kilogram : lcmToFactor = 1000
            Case pcMassUnits.Gram : lcmToFactor = 1
            Case pcMassUnits.Milligram : lcmToFactor = 0.001
        End Select

        Return lcmbaseValue / lcmToFactor
    End Function

    ''' <summary>
    ''' Dispatcher for English-group pairs. The FromUnits dispatch below sets the result for each of
    ''' the four from-units. Metric tons have no direct ratio to the other units and go through
    ''' grams.
    ''' </summary>
    Private Function MassChangeEnglishUnits(ByVal FromUnits As pcMassUnits, ByVal ToUnits As pcMassUnits, ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcMassUnits.TonMetric
                If FromUnits = ToUnits Then
                    MassChangeEnglishUnits = Value
                Else
                    MassChangeEnglishUnits = MassRawConversion(FromUnits, ToUnits, Value)
                End If
        End Select

        Select Case FromUnits
            Case pcMassUnits.PoundAvoirdupois
                MassChangeEnglishUnits = FromPoundAvoirdupois(FromUnits, ToUnits, Value)
            Case pcMassUnits.Starting
                MassChangeEnglishUnits = FromOunceAvoirdupois(FromUnits, ToUnits, Value)

            Case pcMassUnits.TonShort
                MassChangeEnglishUnits = FromTonShort(FromUnits, ToUnits, Value)

            Case pcMassUnits.TonMetric
                MassChangeEnglishUnits = MassRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' Units outside Starting..Milligram return Value untouched. Examples: 2 lb to kg → 907.18474 g
    ''' → 0.90718474 kg, and 5 kg to oz → 5000 g → ≈ 176.37 oz.
    ''' </summary>
    Public Function Convert(ByVal FromUnits As pcMassUnits, ByVal ToUnits As pcMassUnits, ByVal Value As Double) As Double

        If FromUnits < pcMassUnits.Starting Or FromUnits > pcMassUnits.Milligram Then Return Value
        If ToUnits < pcMassUnits.Starting Or ToUnits > pcMassUnits.Milligram Then Return Value

        Select Case FromUnits
            Case pcMassUnits.Starting, pcMassUnits.PoundAvoirdupois, pcMassUnits.TonMetric, pcMassUnits.TonShort
                Select Case ToUnits
                    Case pcMassUnits.Starting, pcMassUnits.PoundAvoirdupois, pcMassUnits.TonMetric, pcMassUnits.TonShort
                        Return MassChangeEnglishUnits(FromUnits, ToUnits, Value)
                End Select
                Dim lcmMassInGrams As Double
                ' Cross-group pairs use grams as the shared base, so the metric step always starts
                ' from Gram.
                lcmMassInGrams = MassEnglishToGrams(FromUnits, Value)
                Return MassChangeMetricUnits(pcMassUnits.Gram, ToUnits, lcmMassInGrams)

            Case pcMassUnits.Kilogram, pcMassUnits.Gram, pcMassUnits.Milligram
                Select Case ToUnits
                    Case pcMassUnits.Kilogram, pcMassUnits.Gram, pcMassUnits.Milligram
                        Return MassChangeMetricUnits(FromUnits, ToUnits, Value)
                End Select

                Dim lcmMassInGrams As Double
                ' Reduce to plain grams first, because MassGramsToEnglish expects grams.
                lcmMassInGrams = MassChangeMetricUnits(FromUnits, pcMassUnits.Gram, Value)
                Return MassGramsToEnglish(ToUnits, lcmMassInGrams)

            Case Else
                Return Value
        End Select
    End Function

    ''' <summary>
    ''' Long unit name. Metric names are a prefix plus the base word. Unknown units give an empty
    ''' string.
    ''' </summary>
    Public Function Name(ByVal Units As pcMassUnits) As String
        Dim lcmBaseName As String = "gram(s)"
        Select Case Units
            Case pcMassUnits.Starting
                Return "ounce(s)(avoirdupois)"
            Case pcMassUnits.PoundAvoirdupois
                Return "pound(s)(avoirdupois)"
            Case pcMassUnits.TonMetric
                Return "ton(s), metric"
            Case pcMassUnits.TonShort
                Return "ton(s), short(2000 lb)"
            Case pcMassUnits.Kilogram
                Return "kilo" & lcmBaseName
            Case pcMassUnits.Gram
                Return lcmBaseName
            Case pcMassUnits.Milligram
                Return "milli" & lcmBaseName
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Short symbol for labels. Unknown units give an empty string, as in Name.
    ''' </summary>
    Public Function Symbol(ByVal Units As pcMassUnits) As String
        Select Case Units
            Case pcMassUnits.Starting
                Return "oz"
            Case pcMassUnits.PoundAvoirdupois
                Return "lb"
            Case pcMassUnits.TonMetric
                Return "t"
            Case pcMassUnits.TonShort
                Return "tn"
            Case pcMassUnits.Kilogram
                Return "kg"
            Case pcMassUnits.Gram
                Return "g"
            Case pcMassUnits.Milligram
                Return "mg"
            Case Else
                Return ""
        End Select
    End Function
#End Region

#Region " Mass conversion functions "
    'English
    Private Function FromPoundAvoirdupois(ByVal FromUnits As pcMassUnits, ByVal ToUnits As pcMassUnits, ByVal Value As Double) As Double
        ' From pounds: direct ratios to pounds, ounces (×16) and short tons (÷2000). Metric tons
        ' go through grams, e.g. 1000 lb → 453592.37 g → 0.45359237 t.
        Select Case ToUnits
            Case pcMassUnits.PoundAvoirdupois : Return Value
            Case pcMassUnits.Starting : Return Value * conOunceAToPoundA
            Case pcMassUnits.TonShort : Return Value / conPoundAToTonShort
            Case Else
                Return MassRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function


    ''' <summary>
    ''' From ounces: ÷16 to pounds. Short tons go ounces → pounds → short tons through two recursive
    ''' calls, e.g. 32000 oz → 2000 lb → 1 tn. Metric tons go through grams.
    ''' </summary>
    Private Function FromOunceAvoirdupois(ByVal FromUnits As pcMassUnits, ByVal ToUnits As pcMassUnits, ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcMassUnits.Starting : Return Value
            Case pcMassUnits.PoundAvoirdupois : Return Value / conOunceAToPoundA
            Case pcMassUnits.TonShort
                FromOunceAvoirdupois = MassChangeEnglishUnits(FromUnits, pcMassUnits.PoundAvoirdupois, Value)
                FromOunceAvoirdupois = MassChangeEnglishUnits(pcMassUnits.PoundAvoirdupois, ToUnits, FromOunceAvoirdupois)
            Case Else
                Return MassRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function


    ''' <summary>
    ''' From short tons: ×2000 to pounds. Ounces go through pounds, e.g. 1 tn → 2000 lb → 32000 oz.
    ''' Metric tons go through grams: 1 tn → 907184.74 g → 0.90718474 t.
    ''' </summary>
    Private Function FromTonShort(ByVal FromUnits As pcMassUnits, ByVal ToUnits As pcMassUnits, ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcMassUnits.TonShort : Return Value
            Case pcMassUnits.PoundAvoirdupois : Return Value * conPoundAToTonShort
            Case pcMassUnits.Starting
                FromTonShort = MassChangeEnglishUnits(FromUnits, pcMassUnits.PoundAvoirdupois, Value)
                FromTonShort = MassChangeEnglishUnits(pcMassUnits.PoundAvoirdupois, ToUnits, FromTonShort)
            Case Else
                Return MassRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function


    ''' <summary>
    ''' Fallback between English-group units with grams in the middle, e.g. 1 t → 1,000,000 g → ≈
    ''' 2204.62 lb.
    ''' </summary>
    Private Function MassRawConversion(ByVal FromUnits As pcMassUnits, ByVal ToUnits As pcMassUnits, ByVal Value As Double) As Double
        Dim lcmBaseval As Double

        lcmBaseval = MassEnglishToGrams(FromUnits, Value)
        MassRawConversion = MassGramsToEnglish(ToUnits, lcmBaseval)
    End Function

#End Region
End Class
End Namespace
