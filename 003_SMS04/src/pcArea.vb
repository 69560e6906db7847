''' <summary>
''' Converts area values between English units and metric units. Every Select here treats the
''' member Starting as acres. English-to-English conversions use the ratio constants above. Any
''' crossing between the two systems passes through square meters.
''' </summary>
Public Class pcArea
#Region "conversion value constants"

    ''' <summary>Constant of converting between acres to square mile(s): 0.0015625</summary>
    Public Const conAcreToSquareMile As Double _
                        = 0.0015625 ' from acre to miles

    ''' <summary>Constant of converting between acres to square yard(s): this is an estimation: 4839.962533</summary>
    Public Const conAcreToSquareYard As Double _
                        = 4839.962533 ' from acre to square yards

    ''' <summary>Constant of converting between acres to square foot/feet: this is an estimation: 43560</summary>
    Public Const ConAcreToSquareFoot As Double _
                        = 43560.0 ' from acre to square feet

    ''' <summary>Constant of converting between square mile(s) to square yard(s)</summary>
    Public Const conSquareMileToSquareYard As Double _
                        = 3.0976E+06 ' from miles to square yards

    ''' <summary>Constant of converting between square yard(s) to square foot/feet</summary>
    Public Const conSquareYardToSquareFoot As Double _
                        = 9 ' from square yard to square feet

    ''' <summary>Constant of converting between square foot/feet to square inch(es)</summary>
    Public Const conSquareFootToSquareInch As Double _
                        = 144 ' from square foot to square inches

    ''' <summary>Constant of converting between acre(s) to square meter(s)</summary>
    Public Const conAcreToSquareMeter As Double _
                        = 4046.825252 ' from acre to sq. meters

    '------------------------------------------------------------------------------
    ' real area conversion constants 23 Sept 03
    '------------------------------------------------------------------------------
    ''' <summary>Constant of converting between square foot/feet to square meter(s)</summary>
    Public Const conSquareFootToSquareMeter As Double _
                        = 0.09290304

    ''' <summary>Constant of converting between square inch(es) to square meter(s)</summary>
    Public Const conSquareInchToSquareMeter As Double _
                        = 0.00064516

    ''' <summary>Constant of converting between square yard(s) to square meter(s)</summary>
    Public Const conSquareYardToSquareMeter As Double _
                        = 0.83612736

    ''' <summary>Constant of converting between square mile(s) to square meter(s)</summary>
    Public Const conSquareMileToSquareMeter As Double _
                        = 2.58998811 * 1000000.0

#End Region

    ''' <summary>
    ''' Friend keeps construction inside this assembly. The class holds no instance state, so
    ''' every instance converts the same way.
    ''' </summary>
    Friend Sub New()
    End Sub

    ' general route of conversions
    ' ---------------------------------------------------------------
    ' English to English
    ' Metric to Metric
    ' English to standard to Metric
    '     these will include length, mass and volume

    ''' <summary>routine to convert English unit(s) to square meter(s)</summary>
    ''' <param name="FromUnits">Unit(s) to convert from; direction on expected as a value in unit(s)</param>
    ''' <param name="Value">Value in the units specified to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Private Function AreaEnglishToSquareMeters(ByVal FromUnits As pcAreaUnits, ByVal Value As Double) As Double
        ' Multiplies by the square-meter size of one FromUnits. Example: 10 ft² × 0.09290304 =
        ' 0.9290304 m². A metric or unknown unit gets a factor of 1, so it passes through
        ' unchanged.
        Dim Convertvalue As Double
        Select Case FromUnits
            Case pcAreaUnits.Starting
                Convertvalue = pcArea.conAcreToSquareMeter
            Case pcAreaUnits.SquareInch
                Convertvalue = pcArea.conSquareInchToSquareMeter
            Case pcAreaUnits.SquareFoot
                Convertvalue = pcArea.conSquareFootToSquareMeter
            Case pcAreaUnits.SquareYard
                Convertvalue = pcArea.conSquareYardToSquareMeter
            Case pcAreaUnits.SquareMile
                Convertvalue = pcArea.conSquareMileToSquareMeter
            Case Else
                Convertvalue = 1
        End Select
        AreaEnglishToSquareMeters = Convertvalue * Value
    End Function

    ''' <summary>routine to convert square meter(s) to English unit(s)</summary>
    ''' <param name="Value">Value to convert</param>
    ''' <remarks></remarks>
    Private Function AreaSquareMetersToEnglish(ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        ' This is the inverse of AreaEnglishToSquareMeters and uses the same table, so the two
        ' must stay in step for a round trip to return the input. Example: 1 m² / 0.09290304 ≈
        ' 10.7639 ft². Unknown units divide by 1 and return Value as given.
        Dim Convertvalue As Double
        Select Case ToUnits
            Case pcAreaUnits.Starting
                Convertvalue = pcArea.conAcreToSquareMeter
            Case pcAreaUnits.SquareInch
                Convertvalue = pcArea.conSquareInchToSquareMeter
            Case pcAreaUnits.SquareFoot
                Convertvalue = pcArea.conSquareFootToSquareMeter
            Case pcAreaUnits.SquareYard
                Convertvalue = pcArea.conSquareYardToSquareMeter
            Case pcAreaUnits.SquareMile
                Convertvalue = pcArea.conSquareMileToSquareMeter
            Case Else
                Convertvalue = 1
        End Select
        AreaSquareMetersToEnglish = Value / Convertvalue
    End Function

    ''' <summary>routine to convert between mm, m, km, etc</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="ToUnits">Unit(s) to convert to</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Private Function AreaChangeMetricUnits(ByVal FromUnits As pcAreaUnits, ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        ' pc.Area's objective is to convert from Kmeters to meters (1000)
        Dim ConvertValue, ConvertValue2, ConvertReturn As Double
        ' Each factor is the unit's length in meters. It is squared below because area scales
        ' with the square of length. A FromUnits outside these three leaves the factor at 0,
        ' so the result becomes 0.
        Select Case FromUnits
            Case pcAreaUnits.SquareKilometer
                ConvertValue = 1000
            Case pcAreaUnits.SquareMeter
                ConvertValue = 1
            Case pcAreaUnits.SquareMillimeter
                ConvertValue = 0.001
        End Select
        ' the name of the game is to convert from the value to a root unit
        ConvertReturn = Value * (ConvertValue ^ 2)
        ' knowing this, we can use the opposing value to drive to from the root units
        Select Case ToUnits
            Case pcAreaUnits.SquareKilometer
                ConvertValue2 = 1000
            Case pcAreaUnits.SquareMeter
                ConvertValue2 = 1
            Case pcAreaUnits.SquareMillimeter
                ConvertValue2 = 0.001
        End Select
        ' Example: 2 km² → 2 × 1000² = 2,000,000 m² → / 0.001² = 2E+12 mm². A ToUnits outside
        ' the three leaves the divisor at 0, and the Double division then gives Infinity or
        ' NaN rather than raising an error.
        AreaChangeMetricUnits = ConvertReturn / (ConvertValue2 ^ 2)
    End Function

    ''' <summary>routine to convert between English units</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="ToUnits">Unit(s) to convert to</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Private Function AreaChangeEnglishUnits(ByVal FromUnits As pcAreaUnits, ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        Dim ReturnValue As Double
        ' Dispatches on the source unit; each From* routine handles the conversions out of
        ' that unit. Those routines call back into this one, so every route must end on a
        ' direct case or the recursion does not terminate. An unmatched FromUnits leaves
        ' ReturnValue at 0.
        Select Case FromUnits
            Case pcAreaUnits.SquareInch
                ReturnValue = FromSquareInch(FromUnits, ToUnits, Value)
            Case pcAreaUnits.SquareFoot
                ReturnValue = FromSquareFoot(FromUnits, ToUnits, Value)
            Case pcAreaUnits.SquareYard
                ReturnValue = FromSquareYard(FromUnits, ToUnits, Value)
            Case pcAreaUnits.SquareMile
                ReturnValue = FromSquareMile(FromUnits, ToUnits, Value)
            Case pcAreaUnits.Starting
                ReturnValue = FromAcre(FromUnits, ToUnits, Value)
            Case Else

        End Select
        AreaChangeEnglishUnits = ReturnValue
    End Function

    ''' <summary>Convert routine to make method call easier</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="ToUnits">Unit(s) to convert to</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Public Function Convert(ByVal FromUnits As pcAreaUnits, ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        ' These ranges rely on the enum order. English members must lie between Starting and
        ' SquareMile, and metric members between SquareKilometer and SquareMillimeter. A
        ' member declared outside both spans is returned unconverted by the Case Else below.
        Select Case FromUnits
            Case pcAreaUnits.Starting To pcAreaUnits.SquareMile ' From English
                Select Case ToUnits
                    Case pcAreaUnits.Starting To pcAreaUnits.SquareMile ' To English
                        ' English to English
                        Convert = AreaChangeEnglishUnits(FromUnits, ToUnits, Value)
                    ' Any ToUnits outside the English span lands here, including values that
                    ' are not metric members at all.
                    Case Else ' To Metric
                        ' English to Metric
                        ' first convert the value to the standard unit for conversion (meter)
                        Convert = AreaEnglishToSquareMeters(FromUnits, Value)
                        ' then we can convert to the Metric format desired
                        Convert = AreaChangeMetricUnits(pcAreaUnits.SquareMeter, ToUnits, Convert)
                End Select
            Case pcAreaUnits.SquareKilometer To pcAreaUnits.SquareMillimeter ' From Metric
                Select Case ToUnits
                    Case pcAreaUnits.SquareKilometer To pcAreaUnits.SquareMillimeter ' To Metric
                        ' Convert Metric unit(s) to another Metric unit(s)
                        Convert = AreaChangeMetricUnits(FromUnits, ToUnits, Value)
                    ' This mirrors the English-to-metric path. The value is first normalized
                    ' to square meters, because AreaSquareMetersToEnglish only accepts square
                    ' meters.
                    Case Else ' To English
                        ' Convert to meters (a known base for metric conversions)
                        Convert = AreaChangeMetricUnits(FromUnits, pcAreaUnits.SquareMeter, Value)
                        Convert = AreaSquareMetersToEnglish(ToUnits, Convert)
                End Select
            Case Else
                ' Unknown source units are passed back as given; no error is raised.
                Convert = Value
        End Select
    End Function

    ''' <summary>Name of unit measurement(s)</summary>
    ''' <param name="Units">Requested unit(s) to know more about</param>
    ''' <returns>Human name of the unit</returns>
    ''' <remarks>used to standardize descriptions</remarks>
    Public Function Name(ByVal Units As pcAreaUnits) As String
        ' Metric names are built from shared parts; for example, "square " & "kilo" &
        ' "meter(s)" gives "square kilometer(s)".
        Dim DefMetersName = "meter(s)", DefSquareName = "square "
        Select Case Units
            Case pcAreaUnits.Starting
                Name = "acre(s)"
            Case pcAreaUnits.SquareFoot
                Name = "square foot"
            Case pcAreaUnits.SquareInch
                Name = "square inch(es)"
            Case pcAreaUnits.SquareYard
                Name = "square yard(s)"
            Case pcAreaUnits.SquareMile
                Name = "square mile(s)"
            Case pcAreaUnits.SquareKilometer
                Name = DefSquareName & "kilo" & DefMetersName
            Case pcAreaUnits.SquareMeter
                Name = DefSquareName & DefMetersName
            Case pcAreaUnits.SquareMillimeter
                Name = DefSquareName & "milli" & DefMetersName
            ' Unknown units give an empty string rather than an error, so callers must allow
            ' for a blank label.
            Case Else
                Name = ""
        End Select
    End Function

    ''' <summary>Symbol per unit of measurement(s)</summary>
    ''' <param name="Units">Unit(s) to convert from</param>
    ''' <returns>Accepted symbol for the unit requested</returns>
    ''' <remarks>used to standardize descriptions for printing</remarks>
    Public Function Symbol(ByVal Units As pcAreaUnits) As String
        ' The symbols use the Unicode superscript two, so printed output needs an encoding and
        ' font that carry that character.
        Select Case Units
            Case pcAreaUnits.Starting   'acre(s)
                Symbol = "ac"
            Case pcAreaUnits.SquareFoot
                Symbol = "ft²"
            Case pcAreaUnits.SquareInch
                Symbol = "in²"
            Case pcAreaUnits.SquareYard 'yd(s)
                Symbol = "yd²"
            Case pcAreaUnits.SquareMile 'miles
                Symbol = "mi²"
            Case pcAreaUnits.SquareKilometer
                Symbol = "km²"
            Case pcAreaUnits.SquareMeter
                Symbol = "m²"
            Case pcAreaUnits.SquareMillimeter 'millimeters
                Symbol = "mm²"
            ' Unknown units give an empty symbol.
            Case Else
                Symbol = ""
        End Select
    End Function

#Region "english area functions"
    ''' <summary>routine to convert between square inch(es) to square inch(es), square foot(es), square yard(s), square mile(s)</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="ToUnits">Unit(s) to convert to</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Private Function FromSquareInch(ByVal FromUnits As pcAreaUnits, ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        ' Multi-step targets recurse through AreaChangeEnglishUnits, and each step is a direct
        ' case: inch to foot, foot to yard, yard to mile. Example: 1,296 in² / 144 = 9 ft² → /
        ' 9 = 1 yd².
        Select Case ToUnits
            Case pcAreaUnits.SquareInch
                FromSquareInch = Value
            Case pcAreaUnits.SquareFoot
                FromSquareInch = Value / conSquareFootToSquareInch
            Case pcAreaUnits.SquareYard
                ' reroute through square foot(s) for easier math
                FromSquareInch = AreaChangeEnglishUnits(FromUnits, pcAreaUnits.SquareFoot, Value)
                FromSquareInch = AreaChangeEnglishUnits(pcAreaUnits.SquareFoot, ToUnits, FromSquareInch)
            Case pcAreaUnits.SquareMile
                ' reroute through square yard(s) then square foot(es) for easier math
                FromSquareInch = AreaChangeEnglishUnits(FromUnits, pcAreaUnits.SquareFoot, Value)
                FromSquareInch = AreaChangeEnglishUnits(pcAreaUnits.SquareFoot, pcAreaUnits.SquareYard, FromSquareInch)
                ' then route to desired unit
                FromSquareInch = AreaChangeEnglishUnits(pcAreaUnits.SquareYard, ToUnits, FromSquareInch)
            ' Acres have no direct case here, so the value goes through square meters using
            ' the table constants.
            Case Else
                FromSquareInch = AreaRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>routine to convert between square foot/feet to square inch(es), square foot(es), square yard(s), square mile(s)</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="ToUnits">Unit(s) to convert to</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Private Function FromSquareFoot(ByVal FromUnits As pcAreaUnits, ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        ' Example: 27 ft² / 9 = 3 yd², and 2 ft² × 144 = 288 in².
        Select Case ToUnits
            Case pcAreaUnits.SquareFoot
                FromSquareFoot = Value
            Case pcAreaUnits.SquareInch
                FromSquareFoot = Value * conSquareFootToSquareInch
            Case pcAreaUnits.SquareYard
                FromSquareFoot = Value / conSquareYardToSquareFoot
            Case pcAreaUnits.SquareMile
                ' reroute through square yard(s)
                FromSquareFoot = AreaChangeEnglishUnits(FromUnits, pcAreaUnits.SquareYard, Value)
                FromSquareFoot = AreaChangeEnglishUnits(pcAreaUnits.SquareYard, pcAreaUnits.SquareMile, FromSquareFoot)
            ' Acres go through square meters here as well, not through ConAcreToSquareFoot.
            Case Else
                FromSquareFoot = AreaRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>routine to convert between square yard(s) to square inch(es), square foot(es), square yard(s), square mile(s)</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="ToUnits">Unit(s) to convert to</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Private Function FromSquareYard(ByVal FromUnits As pcAreaUnits, ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        ' Example: 3,097,600 yd² / 3.0976E+06 = 1 mi².
        Select Case ToUnits
            Case pcAreaUnits.SquareYard
                FromSquareYard = Value
            ' Square inches are reached through square feet: 1 yd² → 9 ft² → 1,296 in².
            Case pcAreaUnits.SquareInch
                FromSquareYard = AreaChangeEnglishUnits(FromUnits, pcAreaUnits.SquareFoot, Value)
                FromSquareYard = AreaChangeEnglishUnits(pcAreaUnits.SquareFoot, ToUnits, FromSquareYard)
            Case pcAreaUnits.SquareFoot
                FromSquareYard = Value * conSquareYardToSquareFoot
            Case pcAreaUnits.SquareMile
                FromSquareYard = Value / conSquareMileToSquareYard
            ' Acres go through square meters here as well.
            Case Else
                FromSquareYard = AreaRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>routine to convert between square mile(s) to square inch(es), square foot(es), square yard(s), square mile(s)</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="ToUnits">Unit(s) to convert to</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Private Function FromSquareMile(ByVal FromUnits As pcAreaUnits, ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcAreaUnits.SquareMile
                FromSquareMile = Value
            ' Three steps, each a direct case: 1 mi² → 3,097,600 yd² → 27,878,400 ft² →
            ' 4,014,489,600 in².
            Case pcAreaUnits.SquareInch
                ' reroute through square yard(s), then square foot(es) for easier math
                FromSquareMile = AreaChangeEnglishUnits(FromUnits, pcAreaUnits.SquareYard, Value)
                FromSquareMile = AreaChangeEnglishUnits(pcAreaUnits.SquareYard, pcAreaUnits.SquareFoot, FromSquareMile)
                FromSquareMile = AreaChangeEnglishUnits(pcAreaUnits.SquareFoot, ToUnits, FromSquareMile)
            Case pcAreaUnits.SquareFoot
                ' reroute through square yard(s) for easier math
                FromSquareMile = AreaChangeEnglishUnits(FromUnits, pcAreaUnits.SquareYard, Value)
                FromSquareMile = AreaChangeEnglishUnits(pcAreaUnits.SquareYard, ToUnits, FromSquareMile)
            Case pcAreaUnits.SquareYard
                FromSquareMile = Value * conSquareMileToSquareYard
            ' Dividing by the acre-to-mile fraction multiplies by 640: 1 / 0.0015625 = 640
            ' acres.
            Case pcAreaUnits.Starting
                FromSquareMile = Value / conAcreToSquareMile
            Case Else
                FromSquareMile = AreaRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function

    ''' <summary>routine to convert between acre(s) to square inch(es), square foot(es), square yard(s), square mile(s)</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="ToUnits">Unit(s) to convert to</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Private Function FromAcre(ByVal FromUnits As pcAreaUnits, ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        ' Every English target has a case here, so the raw conversion below only sees ToUnits
        ' outside the English members.
        Select Case ToUnits
            Case pcAreaUnits.Starting
                FromAcre = Value
            Case pcAreaUnits.SquareInch
                ' rout through square foot for easier math
                FromAcre = AreaChangeEnglishUnits(pcAreaUnits.Starting, pcAreaUnits.SquareFoot, Value)
                FromAcre = AreaChangeEnglishUnits(pcAreaUnits.SquareFoot, ToUnits, FromAcre)
            Case pcAreaUnits.SquareFoot
                FromAcre = Value * ConAcreToSquareFoot
            Case pcAreaUnits.SquareYard
                FromAcre = Value * conAcreToSquareYard
            Case pcAreaUnits.SquareMile
                ' Multiplying by 0.0015625 is the same as dividing by 640: 320 acres → 0.5
                ' mi².
                FromAcre = Value * conAcreToSquareMile
            Case Else
                FromAcre = AreaRawConversion(FromUnits, ToUnits, Value)
        End Select
    End Function
#End Region

    ''' <summary>routine to convert through square meter(s)</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    ''' <remarks></remarks>
    Private Function AreaRawConversion(ByVal FromUnits As pcAreaUnits, ByVal ToUnits As pcAreaUnits, ByVal Value As Double) As Double
        ' English to Metric or Metric to English
        AreaRawConversion = AreaEnglishToSquareMeters(FromUnits, Value)
        ' convert the ["standard"] from units to the ToUnits specified by the user
        AreaRawConversion = AreaSquareMetersToEnglish(ToUnits, AreaRawConversion)
    End Function

End Class
