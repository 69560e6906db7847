''' <summary>
''' Converts densities (weight per volume) among five English units and kilograms per cubic
''' meter. Every Select here treats the member Starting as ounces per cubic inch. Through
''' Convert, English-to-English paths use only the exact ratio constants, and the metric factors
''' apply only when kilograms per cubic meter is the source or the target.
''' </summary>
Public Class pcDryWeight
    '-----------------------------------------------------------------------
    ' constants for conversion of english to metric
    '-----------------------------------------------------------------------

    ''' <summary>Constant of converting between ounce(s) per cubic inch(es) to kilogram(s) per cubic meter(s): 1729.994</summary>
    Public Const conOuncesPerCubicInchToKilogramsPerCubicMeter As Double _
                        = 1729.994 ' from ounces per cubic inch to kilograms per cubic meter

    ''' <summary>Constant of converting between pound(s) per cubic foot/feet to kilogram(s) per cubic meter(s): 16.01846</summary>
    Public Const conPoundsPerCubicFootToKilogramsPerCubicMeter As Double _
                        = 16.01846 ' from pounds per cubic feet to kilograms per cubic meter

    ''' <summary>Constant of converting between pound(s) per cubic inch(es) to kilogram(s) per cubic meter(s): 27679.9</summary>
    Public Const conPoundsPerCubicInchToKilogramsPerCubicMeter As Double _
                        = 27679.9 ' from pounds per cubic inch to kilograms per cubic meter

    ''' <summary>Constant of converting between pound(s) per cubic yard(s) to kilogram(s) per cubic meter(s): 0.5932764</summary>
    Public Const conPoundsPerCubicYardToKilogramsPerCubicMeter As Double _
                        = 0.5932764 ' from pounds per cubic yard to kilograms per cubic meter

    ''' <summary>Constant of converting between short ton(s) per cubic yard(s) to kilogram(s) per cubic meter(s): 1186.553</summary>
    Public Const conShortTonsPerCubicYardToKilogramsPerCubicMeter As Double _
                        = 1186.553 ' from short ton per cubic yard to kilograms per cubic meter

    '-----------------------------------------------------------------------
    ' constants for conversion between english
    '-----------------------------------------------------------------------

    ''' <summary>Constant of converting between ounce(s) per cubic inch(es) to pound(s) per cubic inch(es): 16</summary>
    Public Const conOuncesPerCubicInchToPoundsPerCubicInch As Double _
                        = 16.00 ' from ounces per cubic inch to pounds per cubic inch

    ''' <summary>Constant of converting between pound(s) per cubic inch(es) to pound(s) per cubic foot/feet: 1728</summary>
    Public Const conPoundsPerCubicInchToPoundsPerCubicFoot As Double _
                        = 1728.00 ' from pounds per cubic inch to pounds per cubic foot

    ''' <summary>Constant of converting between pound(s) per cubic inch(es) to pound(s) per cubic yard(s): 46656</summary>
    Public Const conPoundsPerCubicInchToPoundsPerCubicYard As Double _
                        = 46656.00 ' from pounds per cubic inch to pounds per cubic yard

    ''' <summary>Constant of converting between pound(s) per cubic foot/feet to pound(s) per cubic yard(s): 27</summary>
    Public Const ConPoundsPerCubicFootToPoundsPerCubicYard As Double _
                        = 27.00 ' from pounds per cubic foot to pounds per cubic yard

    ''' <summary>Constant of converting between pound(s) per cubic yard(s) to short ton(s) per cubic yard: 2000</summary>
    Public Const conPoundsPerCubicYardToShortTonsPerCubicYard As Double _
                 = 2000.00 ' from pounds per cubic yard to short tons per cubic yard

    ''' <summary>
    ''' Friend keeps construction inside this assembly. The class holds no instance state.
    ''' </summary>
    Friend Sub New()
    End Sub

    ' general route of conversions
    ' ---------------------------------------------------------------
    ' English to Metric
    'English to standard to Metric
    '     these will include length, dryweight

    ''' <summary>routine to convert from cubic inches, English to Metric
    '''          change English units to English required</summary>
    ''' <param name="Value">Value to convert</param>
    Private Function DryWeightEnglishToKilogramsPerCubicMeter(ByVal FromUnits As pcDryWeightUnits, ByVal Value As Double) As Double
        ' Multiplies by the kg/m³ equivalent of one FromUnits. Example: 100 lb/ft³ × 16.01846
        ' = 1,601.846 kg/m³. KilogramsPerCubicMeter and unknown units use 1, so Value passes
        ' through unchanged.
        Dim ConvertValue As Double
        Select Case FromUnits
            Case pcDryWeightUnits.Starting
                ConvertValue = pcDryWeight.conOuncesPerCubicInchToKilogramsPerCubicMeter
            Case pcDryWeightUnits.PoundsPerCubicInch
                ConvertValue = pcDryWeight.conPoundsPerCubicInchToKilogramsPerCubicMeter
            Case pcDryWeightUnits.PoundsPerCubicFoot
                ConvertValue = pcDryWeight.conPoundsPerCubicFootToKilogramsPerCubicMeter
            Case pcDryWeightUnits.PoundsPerCubicYard
                ConvertValue = pcDryWeight.conPoundsPerCubicYardToKilogramsPerCubicMeter
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                ConvertValue = pcDryWeight.conShortTonsPerCubicYardToKilogramsPerCubicMeter
            Case Else
                ConvertValue = 1
        End Select
        DryWeightEnglishToKilogramsPerCubicMeter = Value * ConvertValue
    End Function

    ''' <summary>routine to convert from cubic inches, English to Metric
    ''' change Metric to convert value to the unit required</summary>
    ''' <param name="Value">Value to convert</param>
    Private Function DryWeightKilogramsPerCubicMeterToEnglish(ByVal ToUnits As pcDryWeightUnits, ByVal Value As Double) As Double
        ' This is the inverse of the function above and uses the same table; changing a factor
        ' in one without the other breaks round trips. Example: 1,186.553 kg/m³ / 1186.553 = 1
        ' short ton per cubic yard. Kilograms per cubic meter divides by 1, which is how
        ' Convert returns kg/m³ to kg/m³ unchanged.
        Dim ConvertValue As Double
        Select Case ToUnits
            Case pcDryWeightUnits.Starting
                ConvertValue = pcDryWeight.conOuncesPerCubicInchToKilogramsPerCubicMeter
            Case pcDryWeightUnits.PoundsPerCubicInch
                ConvertValue = pcDryWeight.conPoundsPerCubicInchToKilogramsPerCubicMeter
            Case pcDryWeightUnits.PoundsPerCubicFoot
                ConvertValue = pcDryWeight.conPoundsPerCubicFootToKilogramsPerCubicMeter
            Case pcDryWeightUnits.PoundsPerCubicYard
                ConvertValue = pcDryWeight.conPoundsPerCubicYardToKilogramsPerCubicMeter
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                ConvertValue = pcDryWeight.conShortTonsPerCubicYardToKilogramsPerCubicMeter
            Case Else
                ConvertValue = 1
        End Select
        DryWeightKilogramsPerCubicMeterToEnglish = Value / ConvertValue
    End Function

    ''' <summary>routine to convert from cubic inches, English to Metric
    ''' change English units to English required</summary>
    ''' <param name="Value">Value to convert</param>
    Private Function DryWeightChangeEnglishUnits(ByVal FromUnits As pcDryWeightUnits, ByVal ToUnits As pcDryWeightUnits, ByVal Value As Double) As Double
        ' Dispatches on the source unit. The From* routines call back into this one, so every
        ' route must end on a direct case or the recursion does not terminate. An unmatched
        ' FromUnits, including KilogramsPerCubicMeter, leaves ConvertValue at 0; Convert never
        ' sends such a unit here.
        Dim ConvertValue As Double
        Select Case FromUnits
            Case pcDryWeightUnits.Starting
                ConvertValue = FromOuncesPerCubicInch( _
                                             FromUnits _
                                             , ToUnits _
                                             , Value)
            Case pcDryWeightUnits.PoundsPerCubicInch
                ConvertValue = FromPoundsPerCubicInch( _
                                            FromUnits _
                                            , ToUnits _
                                            , Value)
            Case pcDryWeightUnits.PoundsPerCubicFoot
                ConvertValue = FromPoundsPerCubicFoot( _
                                            FromUnits _
                                            , ToUnits _
                                            , Value)
            Case pcDryWeightUnits.PoundsPerCubicYard
                ConvertValue = FromPoundsPerCubicYard( _
                                            FromUnits _
                                            , ToUnits _
                                            , Value)
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                ConvertValue = FromShortTonsPerCubicYard( _
                                            FromUnits _
                                            , ToUnits _
                                            , Value)
        End Select
        DryWeightChangeEnglishUnits = ConvertValue
    End Function

    ''' <summary>routine to convert between dry weight units</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="ToUnits">Unit(s) to convert to</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    Public Function Convert(ByVal FromUnits As pcDryWeightUnits, ByVal ToUnits As pcDryWeightUnits, ByVal Value As Double) As Double
        ' The bounds test relies on Starting being the lowest member and
        ' KilogramsPerCubicMeter the highest. Anything outside that range returns Value
        ' unconverted instead of raising an error.
        If FromUnits < pcDryWeightUnits.Starting _
            Or FromUnits > pcDryWeightUnits.KilogramsPerCubicMeter Then
            Convert = Value
        ElseIf ToUnits < pcDryWeightUnits.Starting _
            Or ToUnits > pcDryWeightUnits.KilogramsPerCubicMeter Then
            Convert = Value
        Else
            Select Case FromUnits
                ' For English sources, the metric target goes straight through the kg/m³
                ' table, and every other target stays within the English ratios.
                Case pcDryWeightUnits.Starting To pcDryWeightUnits.ShortTonsPerCubicYard
                    Select Case ToUnits
                        Case pcDryWeightUnits.KilogramsPerCubicMeter
                            Convert = DryWeightEnglishToKilogramsPerCubicMeter( _
                                                                        FromUnits _
                                                                        , Value _
                                                                        )
                        Case Else
                            Convert = DryWeightChangeEnglishUnits( _
                                        FromUnits _
                                        , ToUnits _
                                        , Value _
                                        )
                    End Select
                ' From kg/m³, every target, including kg/m³ itself, goes through the divide.
                ' The divisor of 1 for kg/m³ makes that case a pass-through.
                Case pcDryWeightUnits.KilogramsPerCubicMeter
                    Select Case ToUnits
                        Case Else
                            Convert = DryWeightKilogramsPerCubicMeterToEnglish( _
                                                        ToUnits _
                                                        , Value _
                                                        )
                    End Select
                ' Reached only by an in-range value that belongs to neither group.
                Case Else
                    Convert = Value
            End Select
        End If
    End Function

    ''' <summary>
    ''' Name of unit(s)
    ''' </summary>
    ''' <param name="Units">Unit(s) for which to retrieve the Name</param>
    ''' <returns>Name of the unit(s)</returns>
    ''' <remarks>used to standardize descriptions</remarks>
    Public Function Name(ByVal Units As pcDryWeightUnits) As String
        ' "(av)" marks avoirdupois weights. The short ton is the 2,000-pound ton, which
        ' matches conPoundsPerCubicYardToShortTonsPerCubicYard.
        Select Case Units
            Case pcDryWeightUnits.Starting
                Name = "Ounces(av) per cubic inch"
            Case pcDryWeightUnits.PoundsPerCubicInch
                Name = "Pounds(av) per cubic inch"
            Case pcDryWeightUnits.PoundsPerCubicFoot
                Name = "Pounds(av) per cubic foot"
            Case pcDryWeightUnits.PoundsPerCubicYard
                Name = "Pounds(av) per cubic yard"
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                Name = "Ton(s)(short) per cubic yard"
            Case pcDryWeightUnits.KilogramsPerCubicMeter
                Name = "Kilograms per cubic meter"
            ' Unknown units give an empty string rather than an error.
            Case Else
                Name = ""
        End Select
    End Function

    ''' <summary>
    ''' Symbol per unit of measurements
    ''' </summary>
    ''' <param name="Units">Unit(s) for which to retrieve the Symbol</param>
    ''' <returns>Symbol of the unit(s)</returns>
    ''' <remarks>Symbols are easier to use in programming environments</remarks>
    Public Function Symbol(ByVal Units As pcDryWeightUnits) As String
        ' The symbols use the Unicode superscript three, so printed output needs an encoding
        ' and font that carry that character.
        Select Case Units
            Case pcDryWeightUnits.Starting
                Symbol = "Oz/in³"
            Case pcDryWeightUnits.PoundsPerCubicInch
                Symbol = "lb/in³"
            Case pcDryWeightUnits.PoundsPerCubicFoot
                Symbol = "lb/ft³"
            Case pcDryWeightUnits.PoundsPerCubicYard
                Symbol = "lb/yd³"
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                Symbol = "tn/yd³"
            Case pcDryWeightUnits.KilogramsPerCubicMeter
                Symbol = "kg/m³"
            Case Else
                Symbol = ""
        End Select
    End Function

#Region "Volume conversions"
    ' most all of the work in volume conversion will be performed
    ' as a secondary part of this single type of convert

    ''' <summary>routine to convert between cubic(s) inches, Weight per volume</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    Private Function FromOuncesPerCubicInch(ByVal FromUnits As pcDryWeightUnits _
                                  , ByVal ToUnits As pcDryWeightUnits _
                                  , ByVal Value As Double) As Double
        ' Example: 16 oz/in³ / 16 = 1 lb/in³.
        Select Case ToUnits
            Case pcDryWeightUnits.Starting
                FromOuncesPerCubicInch = Value
            Case pcDryWeightUnits.PoundsPerCubicInch
                FromOuncesPerCubicInch = Value / conOuncesPerCubicInchToPoundsPerCubicInch
            ' This range relies on enum order, so any member declared between
            ' PoundsPerCubicFoot and PoundsPerCubicYard would be routed here too. Example: 1
            ' oz/in³ → 0.0625 lb/in³ → × 1,728 = 108 lb/ft³.
            Case pcDryWeightUnits.PoundsPerCubicFoot To _
                    pcDryWeightUnits.PoundsPerCubicYard
                ' create interim value through pounds per cubic inch first
                FromOuncesPerCubicInch = DryWeightChangeEnglishUnits( _
                                                                FromUnits _
                                                                , pcDryWeightUnits.PoundsPerCubicInch _
                                                                , Value _
                                                                )
                ' then return to the final destination (pounds per cubic foot or cubic yard):
                FromOuncesPerCubicInch = DryWeightChangeEnglishUnits( _
                                                    pcDryWeightUnits.PoundsPerCubicInch _
                                                    , ToUnits _
                                                    , FromOuncesPerCubicInch _
                                                    )
            ' Goes through pounds per cubic yard, then divides by 2,000: 1 oz/in³ → 2,916
            ' lb/yd³ → 1.458 tn/yd³.
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                FromOuncesPerCubicInch = DryWeightChangeEnglishUnits( _
                                                    FromUnits _
                                                    , pcDryWeightUnits.PoundsPerCubicYard _
                                                    , Value _
                                                    )
                ' then return to the final destination (short tons per cubic yard):
                FromOuncesPerCubicInch = FromOuncesPerCubicInch / conPoundsPerCubicYardToShortTonsPerCubicYard
            ' Targets not listed, such as kilograms per cubic meter, go through the metric
            ' tables.
            Case Else
                FromOuncesPerCubicInch = DryWeightRawConversion( _
                                                                FromUnits _
                                                                , ToUnits _
                                                                , Value _
                                                                )
        End Select
    End Function

    ''' <summary>routine to convert between cubic(s) inches, Weight per volume</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    Private Function FromPoundsPerCubicInch(ByVal FromUnits As pcDryWeightUnits _
                                  , ByVal ToUnits As pcDryWeightUnits _
                                  , ByVal Value As Double) As Double
        ' A density stated per larger volume is a larger number: 1 lb/in³ × 1,728 = 1,728
        ' lb/ft³, and × 46,656 = 46,656 lb/yd³.
        Select Case ToUnits
            Case pcDryWeightUnits.PoundsPerCubicInch
                FromPoundsPerCubicInch = Value
            Case pcDryWeightUnits.Starting
                FromPoundsPerCubicInch = Value * conOuncesPerCubicInchToPoundsPerCubicInch
            Case pcDryWeightUnits.PoundsPerCubicFoot
                FromPoundsPerCubicInch = Value * conPoundsPerCubicInchToPoundsPerCubicFoot
            Case pcDryWeightUnits.PoundsPerCubicYard
                FromPoundsPerCubicInch = Value * conPoundsPerCubicInchToPoundsPerCubicYard
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                ' Two direct steps: 1 lb/in³ → 46,656 lb/yd³ → 23.328 tn/yd³.
                FromPoundsPerCubicInch = DryWeightChangeEnglishUnits( _
                                                                FromUnits _
                                                                , pcDryWeightUnits.PoundsPerCubicYard _
                                                                , Value _
                                                                )
                FromPoundsPerCubicInch = DryWeightChangeEnglishUnits( _
                                                        pcDryWeightUnits.PoundsPerCubicYard _
                                                        , ToUnits _
                                                        , FromPoundsPerCubicInch _
                                                        )
            Case Else
                FromPoundsPerCubicInch = DryWeightRawConversion( _
                                                                FromUnits _
                                                                , ToUnits _
                                                                , Value _
                                                                )
        End Select
    End Function

    ''' <summary>routine to convert between cubic(s) foot/feet, Weight per volume</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    Private Function FromPoundsPerCubicFoot(ByVal FromUnits As pcDryWeightUnits _
                                  , ByVal ToUnits As pcDryWeightUnits _
                                  , ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcDryWeightUnits.PoundsPerCubicFoot
                FromPoundsPerCubicFoot = Value
            ' Ounces are reached through pounds per cubic inch: 108 lb/ft³ / 1,728 = 0.0625
            ' lb/in³, then × 16 = 1 oz/in³. FromPoundsPerCubicInch is called directly,
            ' bypassing the dispatcher but giving the same result.
            Case pcDryWeightUnits.Starting
                FromPoundsPerCubicFoot = Value / _
                                            conPoundsPerCubicInchToPoundsPerCubicFoot
                FromPoundsPerCubicFoot = FromPoundsPerCubicInch( _
                                                            pcDryWeightUnits.PoundsPerCubicInch _
                                                            , ToUnits _
                                                            , FromPoundsPerCubicFoot _
                                                            )
            Case pcDryWeightUnits.PoundsPerCubicInch
                FromPoundsPerCubicFoot = Value / _
                                            conPoundsPerCubicInchToPoundsPerCubicFoot
            Case pcDryWeightUnits.PoundsPerCubicYard
                ' There are 27 cubic feet in a cubic yard: 100 lb/ft³ × 27 = 2,700 lb/yd³.
                FromPoundsPerCubicFoot = Value * _
                                            conPoundsPerCubicFootToPoundsPerCubicYard
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                ' Example: 100 lb/ft³ → 2,700 lb/yd³ → 1.35 tn/yd³.
                FromPoundsPerCubicFoot = DryWeightChangeEnglishUnits( _
                                                                FromUnits _
                                                                , pcDryWeightUnits.PoundsPerCubicYard _
                                                                , Value _
                                                                )
                FromPoundsPerCubicFoot = DryWeightChangeEnglishUnits( _
                                                        pcDryWeightUnits.PoundsPerCubicYard _
                                                        , ToUnits _
                                                        , FromPoundsPerCubicFoot _
                                                        )
            Case Else
                FromPoundsPerCubicFoot = DryWeightRawConversion( _
                                                                FromUnits _
                                                                , ToUnits _
                                                                , Value _
                                                                )
        End Select
    End Function

    ''' <summary>routine to convert between cubic(s) yards, Weight per volume</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    Private Function FromPoundsPerCubicYard(ByVal FromUnits As pcDryWeightUnits _
                                  , ByVal ToUnits As pcDryWeightUnits _
                                  , ByVal Value As Double) As Double
        Select Case ToUnits
            Case pcDryWeightUnits.PoundsPerCubicYard
                FromPoundsPerCubicYard = Value
            Case pcDryWeightUnits.Starting
                ' Example: 46,656 lb/yd³ → 1 lb/in³ → × 16 = 16 oz/in³.
                FromPoundsPerCubicYard = DryWeightChangeEnglishUnits( _
                                                                pcDryWeightUnits.PoundsPerCubicYard _
                                                                , pcDryWeightUnits.PoundsPerCubicInch _
                                                                , Value _
                                                                )
                FromPoundsPerCubicYard = FromPoundsPerCubicYard * _
                                            conOuncesPerCubicInchToPoundsPerCubicInch
            Case pcDryWeightUnits.PoundsPerCubicInch
                FromPoundsPerCubicYard = Value / _
                                            conPoundsPerCubicInchToPoundsPerCubicYard
            Case pcDryWeightUnits.PoundsPerCubicFoot
                FromPoundsPerCubicYard = Value / _
                                            ConPoundsPerCubicFootToPoundsPerCubicYard
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                ' Example: 4,000 lb/yd³ / 2,000 = 2 tn/yd³.
                FromPoundsPerCubicYard = Value / _
                                            conPoundsPerCubicYardToShortTonsPerCubicYard
            Case Else
                FromPoundsPerCubicYard = DryWeightRawConversion( _
                            FromUnits _
                            , ToUnits _
                            , Value _
                )
        End Select
    End Function

    ''' <summary>routine to convert between short tons per cubic(s) yards</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    Private Function FromShortTonsPerCubicYard(ByVal FromUnits As pcDryWeightUnits _
                                  , ByVal ToUnits As pcDryWeightUnits _
                                  , ByVal Value As Double) As Double
        ' Every English target except pounds per cubic yard goes through pounds per cubic yard
        ' first. Each second step is a direct case in FromPoundsPerCubicYard, so the recursion
        ' ends after two calls. Example: 1 tn/yd³ → 2,000 lb/yd³ → / 27 ≈ 74.07 lb/ft³.
        Select Case ToUnits
            Case pcDryWeightUnits.ShortTonsPerCubicYard
                FromShortTonsPerCubicYard = Value
            Case pcDryWeightUnits.Starting
                FromShortTonsPerCubicYard = DryWeightChangeEnglishUnits( _
                                                                FromUnits _
                                                                , pcDryWeightUnits.PoundsPerCubicYard _
                                                                , Value _
                                                                )
                FromShortTonsPerCubicYard = DryWeightChangeEnglishUnits( _
                                                        pcDryWeightUnits.PoundsPerCubicYard _
                                                        , ToUnits _
                                                        , FromShortTonsPerCubicYard _
                                                        )
            Case pcDryWeightUnits.PoundsPerCubicInch
                FromShortTonsPerCubicYard = DryWeightChangeEnglishUnits( _
                                                                FromUnits _
                                                                , pcDryWeightUnits.PoundsPerCubicYard _
                                                                , Value _
                                                                )
                FromShortTonsPerCubicYard = DryWeightChangeEnglishUnits( _
                                                        pcDryWeightUnits.PoundsPerCubicYard _
                                                        , ToUnits _
                                                        , FromShortTonsPerCubicYard _
                                                        )
            Case pcDryWeightUnits.PoundsPerCubicFoot
                FromShortTonsPerCubicYard = DryWeightChangeEnglishUnits( _
                                                                FromUnits _
                                                                , pcDryWeightUnits.PoundsPerCubicYard _
                                                                , Value _
                                                                )
                FromShortTonsPerCubicYard = DryWeightChangeEnglishUnits( _
                                                        pcDryWeightUnits.PoundsPerCubicYard _
                                                        , ToUnits _
                                                        , FromShortTonsPerCubicYard _
                                                        )
            Case pcDryWeightUnits.PoundsPerCubicYard
                FromShortTonsPerCubicYard = Value * _
                                                conPoundsPerCubicYardToShortTonsPerCubicYard
            Case Else
                FromShortTonsPerCubicYard = DryWeightRawConversion( _
                                                                FromUnits _
                                                                , ToUnits _
                                                                , Value _
                                                                )
        End Select
    End Function

    ''' <summary>routine to convert from cubic inches, Weight per volume</summary>
    ''' <param name="FromUnits">Unit(s) to convert from</param>
    ''' <param name="Value">Value to convert</param>
    ''' <returns>Value converted from FromUnits</returns>
    Private Function DryWeightRawConversion(ByVal FromUnits As pcDryWeightUnits _
                                  , ByVal ToUnits As pcDryWeightUnits _
                                  , ByVal Value As Double) As Double
        ' English to Metric or Metric to English
        Dim dNewValue As Double
        ' Example with FromUnits = PoundsPerCubicFoot and ToUnits = KilogramsPerCubicMeter: 10
        ' × 16.01846 = 160.1846, and the second leg divides by 1.
        dNewValue = DryWeightEnglishToKilogramsPerCubicMeter( _
                                FromUnits _
                                , Value _
                                )
        ' convert the ["standard"] from units to the ToUnits specified by the user
        DryWeightRawConversion = DryWeightKilogramsPerCubicMeterToEnglish( _
                                        ToUnits _
                                        , dNewValue _
                                        )
    End Function
#End Region

End Class
