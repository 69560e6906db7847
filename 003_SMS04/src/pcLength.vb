' Converts length values between five units the code groups as English (feet, inches, mils,
' statute miles, yards) and four metric units, and supplies names and symbols. Convert splits
' pairs by group. English-to-English pairs go through LengthChangeEnglishUnits, which recurses
' through FromFoot, FromInch, ToFeet and ToInches using the exact ratios 12, 5280, 3 and 0.001
' instead of meter factors. Metric pairs scale through meters, and cross-group pairs pass through
' meters. There is no range check up front, so an unlisted FromUnits falls to Case Else and
' returns the input.
Imports SMS04
Namespace Global.SMS04
Public Class pcLength
#Region " conversion constants "

    ''' <summary>
    ''' The values from here to the yard constant are meters per one unit. They multiply going to
    ''' meters and divide coming back.
    ''' </summary>
    Public Const conFootToMeter As Double = 0.3048
    Public Const conInchToMeter As Double = 0.0254
    Public Const conMilToMeter As Double = 0.0000254
    Public Const conMileStatuteToMeter As Double = 1609.347

    Public Const conRodToMeter As Double = 5.02921      'rod_us_survey

    Public Const conYardToMeter As Double = 0.9144

    'Inches to Feet.
    Public Const ConInchesToFoot As Double = 12

    ''' <summary>
    ''' Inches per mil. LengthChangeMetricUnits also uses it as the millimeter factor, because both
    ''' equal 0.001.
    ''' </summary>
    Public Const ConMilToInch As Double = 0.001

    ''' <summary>
    ''' Feet per statute mile, used for the exact mile-to-foot ratio on the English path.
    ''' </summary>
    Public Const ConMileToFeet As Double = 5280
    Public Const conFeetToYard As Double = 3    'for converting feet to yards and vice versa
#End Region

#Region " Interface implementation members "

    ''' <summary>
    ''' The Friend constructor keeps creation inside the assembly. Callers reach the instance that
    ''' pcMeasurements holds.
    ''' </summary>
    Friend Sub New()
    End Sub

    ''' <summary>
    ''' Multiplies by the meters-per-unit constant, e.g. 1 ft → 0.3048 m. Unlisted units, including
    ''' the metric ones, keep factor 1, so a value in meters passes through.
    ''' </summary>
    Private Function LengthEnglishToMeters(ByVal FromUnits As pcLengthUnits, ByVal Value As Double) As Double
        Dim lcmUnitConversionFactor As Double

        Select Case FromUnits
            Case pcLengthUnits.Starting
                lcmUnitConversionFactor = conFootToMeter

            Case pcLengthUnits.Inch
                lcmUnitConversionFactor = conInchToMeter

            Case pcLengthUnits.Mil
                lcmUnitConversionFactor = conMilToMeter

            Case pcLengthUnits.MileStatute
                lcmUnitConversionFactor = conMileStatuteToMeter

            Case pcLengthUnits.Yard
                lcmUnitConversionFactor = conYardToMeter

            Case Else
                lcmUnitConversionFactor = 1
        End Select

        Return lcmUnitConversionFactor * Value
    End Function

    ''' <summary>
    ''' Divides by the same table, e.g. 2000 m / 0.3048 ≈ 6561.68 ft. The factor-1 default keeps
    ''' unlisted units from producing a zero divisor.
    ''' </summary>
    Private Function LengthMetersToEnglish(ByVal ToUnits As pcLengthUnits, ByVal Value As Double) As Double
        Dim lcmUnitConversionFactor As Double
        Dim lcmValue As Double

        Select Case ToUnits
            Case pcLengthUnits.Starting
                lcmUnitConversionFactor = conFootToMeter

            Case pcLengthUnits.Inch
                lcmUnitConversionFactor = conInchToMeter

            Case pcLengthUnits.Mil
                lcmUnitConversionFactor = conMilToMeter

            Case pcLengthUnits.MileStatute
                lcmUnitConversionFactor = conMileStatuteToMeter

            Case pcLengthUnits.Yard
                lcmUnitConversionFactor = conYardToMeter

            Case Else
                lcmUnitConversionFactor = 1
        End Select

        lcmValue = Value / lcmUnitConversionFactor
        Return lcmValue
    End Function

    ''' <summary>
    ''' Multiplies by the from-factor to reach meters, then divides by the to-factor, e.g. 1 km →
    ''' 1000 m → 1,000,000 mm. Convert only calls this with metric units on both sides, so both
    ''' factors are set.
    ''' </summary>
    Private Function LengthChangeMetricUnits(ByVal FromUnits As pcLengthUnits, ByVal ToUnits As pcLengthUnits, ByVal Value As Double) As Double
        Dim lcmFromFactor As Double
        Dim lcmToFactor As Double
        Dim lcmBaseValue As Double

        Select Case FromUnits
            Case pcLengthUnits.Kilometer : lcmFromFactor = 1000
            Case pcLengthUnits.Meter : lcmFromFactor = 1
            Case pcLengthUnits.Millimeter : lcmFromFactor = ConMilToInch
            Case pcLengthUnits.Micrometer : lcmFromFactor = 0.000001
        End Select

        lcmBaseValue = Value * lcmFromFactor

        Select Case ToUnits
            Case pcLengthUnits.Kilometer : lcmToFactor = 1000
            Case pcLengthUnits.Meter : lcmToFactor = 1
            Case pcLengthUnits.Millimeter : lcmToFactor = ConMilToInch
            Case pcLengthUnits.Micrometer : lcmToFactor = 0.000001
        End Select

        Return lcmBaseValue / lcmToFactor
    End Function

    ''' <summary>
    ''' Dispatcher for English-to-English pairs. Mils are first turned into inches, and miles or
    ''' yards into feet. The call then recurses with Inch or Starting as the new from-unit, where
    ''' FromInch or FromFoot holds the direct ratio. Example: 1 mi → 5280 ft → 1760 yd.
    ''' </summary>
    Private Function LengthChangeEnglishUnits(ByVal FromUnits As pcLengthUnits, ByVal ToUnits As pcLengthUnits, ByVal Value As Double) As Double
        'Return the LENGTH converted VALUE

        Select Case FromUnits
            Case pcLengthUnits.Mil
                LengthChangeEnglishUnits = ToInches(FromUnits, Value)
                ' The recursion now starts from inches, so FromInch handles the target, e.g. 24000
                ' mil → 24 in → 2 ft.
                LengthChangeEnglishUnits = LengthChangeEnglishUnits(pcLengthUnits.Inch, ToUnits, LengthChangeEnglishUnits)

            Case pcLengthUnits.MileStatute, pcLengthUnits.Yard
                LengthChangeEnglishUnits = ToFeet(FromUnits, Value)
                LengthChangeEnglishUnits = LengthChangeEnglishUnits(pcLengthUnits.Starting, ToUnits, LengthChangeEnglishUnits)

            Case pcLengthUnits.Starting
                LengthChangeEnglishUnits = FromFoot(FromUnits, ToUnits, Value)

            Case pcLengthUnits.Inch
                LengthChangeEnglishUnits = FromInch(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>
    ''' English-group pairs stay on exact English ratios. Metric pairs and cross-group pairs use
    ''' meters as the base.
    ''' </summary>
    Public Function Convert(ByVal FromUnits As pcLengthUnits, ByVal ToUnits As pcLengthUnits, ByVal Value As Double) As Double
        Select Case FromUnits
            Case pcLengthUnits.Mil, pcLengthUnits.MileStatute, _
                pcLengthUnits.Starting, pcLengthUnits.Inch, pcLengthUnits.Yard

                Select Case ToUnits
                    Case pcLengthUnits.Mil, pcLengthUnits.MileStatute, _
                        pcLengthUnits.Starting, pcLengthUnits.Inch, pcLengthUnits.Yard

                        Return LengthChangeEnglishUnits(FromUnits, ToUnits, Value)

                End Select

                Dim lcmMetricValue As Double
                ' English to metric goes through meters, e.g. 1 ft → 0.3048 m → 304.8 mm.
                lcmMetricValue = LengthEnglishToMeters(FromUnits, Value)
                Return LengthChangeMetricUnits(pcLengthUnits.Meter, ToUnits, lcmMetricValue)

            Case pcLengthUnits.Kilometer, pcLengthUnits.Meter, pcLengthUnits.Millimeter, pcLengthUnits.Micrometer

                Select Case ToUnits
                    Case pcLengthUnits.Kilometer, pcLengthUnits.Meter, pcLengthUnits.Millimeter, pcLengthUnits.Micrometer
                        Return LengthChangeMetricUnits(FromUnits, ToUnits, Value)
                End Select

                Dim lcmMetricValue As Double
                ' Reduce to plain meters first, because LengthMetersToEnglish expects meters, e.g.
                ' 2 km → 2000 m → ≈ 6561.68 ft.
                lcmMetricValue = LengthChangeMetricUnits(FromUnits, pcLengthUnits.Meter, Value)
                Return LengthMetersToEnglish(ToUnits, lcmMetricValue)

            Case Else
                Return Value
        End Select
    End Function

    ''' <summary>
    ''' Long unit name. Metric names are a prefix plus the base word. Unknown units give an empty
    ''' string.
    ''' </summary>
    Public Function Name(ByVal Units As pcLengthUnits) As String
        Dim lcmBaseName As String = "meter(s)"
        Select Case Units
            Case pcLengthUnits.Starting
                Return "feet"
            Case pcLengthUnits.Inch
                Return "inches"
            Case pcLengthUnits.Mil
                Return "mil(s)"
            Case pcLengthUnits.MileStatute
                Return "mile(s)(US statute)"
            Case pcLengthUnits.Yard
                Return "yard(s)"
            Case pcLengthUnits.Kilometer
                Return "kilo" & lcmBaseName
            Case pcLengthUnits.Meter
                Return lcmBaseName
            Case pcLengthUnits.Millimeter
                Return "milli" & lcmBaseName
            Case pcLengthUnits.Micrometer
                Return "micro" & lcmBaseName
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Short symbol for labels. Unknown units give an empty string, as in Name.
    ''' </summary>
    Public Function Symbol(ByVal Units As pcLengthUnits) As String
        Select Case Units
            Case pcLengthUnits.Starting
                Return "ft"
            Case pcLengthUnits.Inch
                Return "in."
            Case pcLengthUnits.Mil
                Return "mil"
            Case pcLengthUnits.MileStatute
                Return "mi"
            Case pcLengthUnits.Yard
                Return "yd"
            Case pcLengthUnits.Kilometer
                Return "km"
            Case pcLengthUnits.Meter
                Return "m"
            Case pcLengthUnits.Millimeter
                Return "mm"
            Case pcLengthUnits.Micrometer
                Return "µm"
            Case Else
                Return ""
        End Select
    End Function
#End Region

#Region " Length converter functions"

    ''' <summary>
    ''' Mils to inches: 1 mil = 0.001 in, so 24000 mil → 24 in. LengthChangeEnglishUnits calls this
    ''' only with Mil.
    ''' </summary>
    Private Function ToInches(ByVal FromUnits As pcLengthUnits, ByVal Value As Double) As Double
        Select Case FromUnits
            Case pcLengthUnits.Mil : Return Value * ConMilToInch
            Case Else
        End Select
    End Function

    ''' <summary>
    ''' From feet: direct ratios to feet, inches, miles and yards. The remaining English target,
    ''' mils, goes feet → inches → mils through two recursive calls, e.g. 2 ft → 24 in → 24000 mil.
    ''' </summary>
    Private Function FromFoot(ByVal FromUnits As pcLengthUnits, ByVal ToUnits As pcLengthUnits, ByVal Value As Double) As Double
        'English Functions
        Select Case ToUnits 'From Foot to...
            Case pcLengthUnits.Starting : Return Value
            Case pcLengthUnits.Inch : Return Value * ConInchesToFoot
            Case pcLengthUnits.MileStatute : Return Value / ConMileToFeet
            Case pcLengthUnits.Yard : Return Value / conFeetToYard

            Case Else
                FromFoot = LengthChangeEnglishUnits(FromUnits, pcLengthUnits.Inch, Value)
                FromFoot = LengthChangeEnglishUnits(pcLengthUnits.Inch, ToUnits, FromFoot)
        End Select


    End Function

    ''' <summary>
    ''' From inches: direct ratios to inches, feet and mils. Miles and yards go through feet first,
    ''' e.g. 36 in → 3 ft → 1 yd, and 63360 in → 5280 ft → 1 mi.
    ''' </summary>
    Private Function FromInch(ByVal FromUnits As pcLengthUnits, ByVal ToUnits As pcLengthUnits, ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcLengthUnits.Inch : Return Value
            Case pcLengthUnits.Starting : Return Value / ConInchesToFoot
            Case pcLengthUnits.Mil : Return Value / ConMilToInch
            Case Else
                FromInch = LengthChangeEnglishUnits(FromUnits, pcLengthUnits.Starting, Value)
                FromInch = LengthChangeEnglishUnits(pcLengthUnits.Starting, ToUnits, FromInch)
        End Select
    End Function

    ''' <summary>
    ''' Miles and yards to feet, by ×5280 or ×3. LengthChangeEnglishUnits calls this only with those
    ''' two units.
    ''' </summary>
    Private Function ToFeet(ByVal FromUnits As pcLengthUnits, ByVal Value As Double) As Double
        Select Case FromUnits
            Case pcLengthUnits.MileStatute : Return Value * ConMileToFeet
            Case pcLengthUnits.Yard : Return Value * conFeetToYard
        End Select
    End Function

    ''' <summary>
    ''' Converts between English-group units through meters using the constant table, e.g. 1 yd →
    ''' 0.9144 m → 3 ft.
    ''' </summary>
    Private Function LengthRawConversion(ByVal FromUnits As pcLengthUnits, ByVal ToUnits As pcLengthUnits, ByVal Value As Double) As Double
        Dim lcmBaseval As Double

        lcmBaseval = LengthEnglishToMeters(FromUnits, Value)
        LengthRawConversion = LengthMetersToEnglish(ToUnits, lcmBaseval)
    End Function

#End Region

End Class
End Namespace
