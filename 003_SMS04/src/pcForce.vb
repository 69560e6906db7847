' Converts force values between three units the code groups as English (kilogram-force, kips,
' pounds-force) and four newton multiples, and supplies each unit's display name and symbol.
' Convert is the public conversion entry. It puts both units into the English or metric group and
' sends same-group pairs to ForceChangeEnglishUnits or ForceChangeMetricUnits. Pairs that cross
' groups go through plain newtons as the common base. English pairs without a direct ratio fall
' back to ForceRawConversion, which also goes through newtons. No state is kept beyond the
' constants, so calls can come in any order.
Imports SMS04
Namespace Global.SMS04
Public Class pcForce
#Region " Unit conversions & constants "
    ''' <summary>
    ''' Pounds-force per kip. ForceChangeMetricUnits also uses it as the kilonewton factor, because
    ''' both equal 1000.
    ''' </summary>
    Public Const conKipToPoundForce As Double = 1000
    ''' <summary>
    ''' These three values are newtons per one unit. ForceEnglishToNewtons multiplies by them and
    ''' ForceNewtonsToEnglish divides by them, so each must stay the size of one unit in newtons.
    ''' </summary>
    Public Const conKilogramForceToNewton As Double = 9.80665
    Public Const conKipToNewton As Double = 4448.2221615
    Public Const conPoundForceToNewton As Double = 4.448221615

#End Region


#Region " Interface implementation members "

    ''' <summary>
    ''' The Friend constructor keeps creation inside the assembly. Callers reach the instance that
    ''' pcMeasurements holds.
    ''' </summary>
    Friend Sub New()
    End Sub
    ''' <summary>
    ''' Scales an English-group value to newtons by multiplying by that unit's newtons-per-unit
    ''' constant, e.g. 10 lbf × 4.448221615 = 44.48221615 N. Any unlisted unit gets factor 1, so a
    ''' value already in newtons passes through unchanged.
    ''' </summary>
    Private Function ForceEnglishToNewtons(ByVal FromUnits As pcForceUnits, ByVal Value As Double) As Double
        Dim lcmUnitConversionFactor As Double

        Select Case FromUnits
            Case pcForceUnits.Starting
                lcmUnitConversionFactor = conKilogramForceToNewton
            Case pcForceUnits.kips
                lcmUnitConversionFactor = conKipToNewton
            Case pcForceUnits.PoundForce
                lcmUnitConversionFactor = conPoundForceToNewton
            Case Else
                lcmUnitConversionFactor = 1
        End Select

        ForceEnglishToNewtons = lcmUnitConversionFactor * Value
    End Function

    ''' <summary>
    ''' Inverse of ForceEnglishToNewtons: it divides by the same per-unit factor, e.g. 4448.2221615
    ''' N / 9.80665 ≈ 453.59 kgf. Unlisted units use factor 1, which keeps the divisor from being
    ''' zero.
    ''' </summary>
    Private Function ForceNewtonsToEnglish(ByVal ToUnits As pcForceUnits, ByVal Value As Double) As Double

        'Return the UNIT converted VALUE

        Dim lcmUnitConversionFactor As Double
        Dim lcmValue As Double

        Select Case ToUnits
            Case pcForceUnits.Starting
                lcmUnitConversionFactor = conKilogramForceToNewton
            Case pcForceUnits.kips
                lcmUnitConversionFactor = conKipToNewton
            Case pcForceUnits.PoundForce
                lcmUnitConversionFactor = conPoundForceToNewton
            Case Else
                lcmUnitConversionFactor = 1
        End Select

        lcmValue = Value / lcmUnitConversionFactor
        ForceNewtonsToEnglish = lcmValue
    End Function


    ''' <summary>
    ''' Converts between newton multiples by multiplying by the from-factor to reach plain newtons,
    ''' then dividing by the to-factor, e.g. 3 MN → 3,000,000 N → 3000 kN. Convert only calls this
    ''' with metric units on both sides, so both factors are always set.
    ''' </summary>
    Private Function ForceChangeMetricUnits(ByVal FromUnits As pcForceUnits, ByVal ToUnits As pcForceUnits, ByVal Value As Double) As Double
        Dim lcmFromFactor As Double
        Dim lcmToFactor As Double
        Dim lcmBaseValue As Double


        Select Case FromUnits
            Case pcForceUnits.MegaNewton : lcmFromFactor = 1000000
            Case pcForceUnits.KiloNewton : lcmFromFactor = conKipToPoundForce
            Case pcForceUnits.Newton : lcmFromFactor = 1
            Case pcForceUnits.MilliNewton : lcmFromFactor = 0.001
        End Select

        lcmBaseValue = Value * lcmFromFactor


        Select Case ToUnits
            Case pcForceUnits.MegaNewton : lcmToFactor = 1000000
            Case pcForceUnits.KiloNewton : lcmToFactor = conKipToPoundForce
            Case pcForceUnits.Newton : lcmToFactor = 1
            Case pcForceUnits.MilliNewton : lcmToFactor = 0.001
        End Select
        Return lcmBaseValue / lcmToFactor
    End Function
    ''' <summary>
    ''' Handles pairs where both units are in the English group. The FromUnits dispatch below sets
    ''' the result for each of the three from-units. Kips and pounds-force use the direct 1000
    ''' ratio, while kilogram-force goes through newtons.
    ''' </summary>
    Private Function ForceChangeEnglishUnits(ByVal FromUnits As pcForceUnits, ByVal ToUnits As pcForceUnits, ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcForceUnits.Starting
                If FromUnits = ToUnits Then
                    ForceChangeEnglishUnits = Value
                Else
                    ForceChangeEnglishUnits = ForceRawConversion(FromUnits, ToUnits, Value)
                End If
        End Select

        Select Case FromUnits
            Case pcForceUnits.Starting : ForceChangeEnglishUnits = ForceRawConversion(FromUnits, ToUnits, Value)
            Case pcForceUnits.kips : ForceChangeEnglishUnits = FromKip(FromUnits, ToUnits, Value)
            Case pcForceUnits.PoundForce : ForceChangeEnglishUnits = FromPoundForce(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' Units numerically outside Starting..MilliNewton return Value untouched, as does any unit
    ''' that matches neither group. For example, 2 kips to lbf stays in the English branch and gives
    ''' 2000, while 10 lbf to kN crosses groups: 44.48221615 N / 1000 ≈ 0.0445 kN.
    ''' </summary>
    Public Function Convert(ByVal FromUnits As pcForceUnits, ByVal ToUnits As pcForceUnits, ByVal Value As Double) As Double
        'Return the UNIT converted VALUE
        If FromUnits < pcForceUnits.Starting Or FromUnits > pcForceUnits.MilliNewton Then Return Value
        If ToUnits < pcForceUnits.Starting Or ToUnits > pcForceUnits.MilliNewton Then Return Value

        Select Case FromUnits
            Case pcForceUnits.Starting, pcForceUnits.kips, pcForceUnits.PoundForce
                Select Case ToUnits
                    Case pcForceUnits.Starting, pcForceUnits.kips, pcForceUnits.PoundForce
                        Return ForceChangeEnglishUnits(FromUnits, ToUnits, Value)
                End Select
                'convert to Newtons, then to target units
                Dim lcmForceInNewtons As Double
                ' On the cross-group path newtons are the shared base, so the metric step always
                ' starts from Newton.
                lcmForceInNewtons = ForceEnglishToNewtons(FromUnits, Value)
                Return ForceChangeMetricUnits(pcForceUnits.Newton, ToUnits, lcmForceInNewtons)

            Case pcForceUnits.MegaNewton, pcForceUnits.KiloNewton, pcForceUnits.Newton, pcForceUnits.MilliNewton
                Select Case ToUnits
                    Case pcForceUnits.MegaNewton, pcForceUnits.KiloNewton, pcForceUnits.Newton, pcForceUnits.MilliNewton
                        Return ForceChangeMetricUnits(FromUnits, ToUnits, Value)
                End Select
                Dim lcmForceInNewtons As Double
                ' Reduce any newton multiple to plain newtons first, because ForceNewtonsToEnglish
                ' expects newtons, e.g. 2 kN → 2000 N → ≈ 449.62 lbf.
                lcmForceInNewtons = ForceChangeMetricUnits(FromUnits, pcForceUnits.Newton, Value)
                Return ForceNewtonsToEnglish(ToUnits, lcmForceInNewtons)

            Case Else
                Return Value
        End Select
    End Function

    ''' <summary>
    ''' Long unit name. Metric names are a prefix plus the shared base word. Unknown units return an
    ''' empty string instead of raising an error.
    ''' </summary>
    Public Function Name(ByVal Units As pcForceUnits) As String
        Dim lcmBaseName As String = "newton(s)"
        Select Case Units
            Case pcForceUnits.Starting
                Return "kilogram(s)-force"
            Case pcForceUnits.kips
                Return "kip(s)"
            Case pcForceUnits.PoundForce
                Return "pound(s)-force"
            Case pcForceUnits.MegaNewton
                Return "mega" & lcmBaseName
            Case pcForceUnits.KiloNewton
                Return "kilo" & lcmBaseName
            Case pcForceUnits.Newton
                Return lcmBaseName
            Case pcForceUnits.MilliNewton
                Return "milli" & lcmBaseName
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Short symbol for labels. Unknown units get an empty string, as in Name.
    ''' </summary>
    Public Function Symbol(ByVal Units As pcForceUnits) As String
        Select Case Units
            Case pcForceUnits.Starting
                Return "kgf"
            Case pcForceUnits.kips
                Return "kips"
            Case pcForceUnits.PoundForce
                Return "lbf"
            Case pcForceUnits.MegaNewton
                Return "MN"
            Case pcForceUnits.KiloNewton
                Return "kN"
            Case pcForceUnits.Newton
                Return "N"
            Case pcForceUnits.MilliNewton
                Return "mN"
            Case Else
                Return ""
        End Select
    End Function

#End Region

#Region " Force conversion functions "
    'English Functions

    Private Function FromPoundForce(ByVal FromUnits As pcForceUnits, ByVal ToUnits As pcForceUnits, ByVal Value As Double) As Double
        ' From pounds-force: kips divide by 1000 and the same unit comes back as is.
        ' Kilogram-force, the remaining case, goes through newtons.
        Select Case ToUnits
            Case pcForceUnits.kips
                Return Value / conKipToPoundForce
            Case pcForceUnits.PoundForce
                Return Value
            Case Else
                Return ForceRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' From kips: multiply by 1000 for pounds-force. Any other target goes through newtons, e.g. 1
    ''' kip → 4448.2221615 N → ≈ 453.59 kgf.
    ''' </summary>
    Private Function FromKip(ByVal FromUnits As pcForceUnits, ByVal ToUnits As pcForceUnits, ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcForceUnits.kips : Return Value
            Case pcForceUnits.PoundForce : Return Value * conKipToPoundForce
            Case Else

                Return ForceRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' Two-step English-to-English conversion with newtons in the middle. Both steps use the same
    ''' factor table, so asking for the same unit gives back Value, apart from rounding.
    ''' </summary>
    Private Function ForceRawConversion(ByVal FromUnits As pcForceUnits, ByVal ToUnits As pcForceUnits, ByVal Value As Double) As Double
        'English to Newtons
        Dim lcmBaseval As Double

        lcmBaseval = ForceEnglishToNewtons(FromUnits, Value)

        'Newtons to English
        ForceRawConversion = ForceNewtonsToEnglish(ToUnits, lcmBaseval)
    End Function
#End Region

End Class
End Namespace
