' Wraps one weather-station row of frost and temperature statistics and exposes each column as a
' typed read-only property, converting between metric and English units on demand. Values are read
' from the row through the Utilities conversion helpers on every access and nothing is cached, so
' each property reflects the row as it is when read. Three layers repeat throughout: a base
' property returns the stored metric value, an eng property converts it to English units, and a u
' property asks the injected units selection which of the two to return, usually rounding the
' English one. Derived figures such as the freezing indexes and frost season length add 1.5
' standard deviations to a mean. Season start and end months come from day counts added to a
' reference date chosen by hemisphere. Caption properties read the same units flag, so labels
' match the values shown beside them.
Imports System.Math

Namespace StaticWeatherData

    ''' <summary>
    ''' Holds no row field of its own: every property reads the inherited mRow, which must carry
    ''' each column name used below, because a DataRow indexer lookup of a missing column throws
    ''' when that property is read.
    ''' </summary>
    Public Class FrostStationInformation
        Inherits SerializableDatasetData

        ''' <summary>
        ''' Consulted on every read of a u-property or caption rather than once at construction, so
        ''' a later change to the user's units choice shows up without rebuilding this object;
        ''' neither constructor checks it, so a Nothing here only fails when one of those properties
        ''' is first read.
        ''' </summary>
        Private mUnitsIndicator As IManageUnitsUserSelection

        ''' <summary>
        ''' Wraps an existing row directly, so later edits to that row are seen by every property.
        ''' ByRef only lets this constructor reassign the caller's variable, and it never does.
        ''' </summary>
        Public Sub New(ByRef Row As DataRow, UnitsIndicator As IManageUnitsUserSelection)
            MyBase.New(Row)
            ' Points the inherited row field at the caller's row after the base constructor has
            ' run, so the properties read that same row object.
            mRow = Row
            mUnitsIndicator = UnitsIndicator
        End Sub

        ''' <summary>
        ''' Builds the row from serialized XML through GetDataRow before the base constructor runs;
        ''' a call made inside the MyBase.New argument list cannot use instance members, so
        ''' GetDataRow has to be Shared. Unlike the other constructor, mRow is left to the base
        ''' class here.
        ''' </summary>
        Public Sub New(XMLString As String, UnitsIndicator As IManageUnitsUserSelection)
            MyBase.New(GetDataRow(XMLString))
            mUnitsIndicator = UnitsIndicator
        End Sub

        ''' <summary>
        ''' Text columns go through AllowNull.StringValue, while every numeric and date column below
        ''' goes through the Utilities invariant helpers.
        ''' </summary>
        Public ReadOnly Property Country As String
            Get
                Return SMS04.ApplicationAddIns.AllowNull.StringValue(mRow("COUNTRY"))
            End Get
        End Property

        Public ReadOnly Property Station As String
            Get
                Return SMS04.ApplicationAddIns.AllowNull.StringValue(mRow("STN_NAME"))
            End Get
        End Property

        ''' <summary>
        ''' Elevation in the user's units: the English branch converts to feet and rounds to whole
        ''' feet, while the metric branch returns the stored value unrounded. Example: 100 stored
        ''' gives 328.083, shown as 328.
        ''' </summary>
        Public ReadOnly Property uElevation As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engElevation, 0)
                Else
                    Return Elevation
                End If
            End Get
        End Property

        ''' <summary>
        ''' Private, so outside code reaches elevation only through uElevation or engElevation.
        ''' </summary>
        Private ReadOnly Property Elevation As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("ELEVATION"))
            End Get
        End Property

        Public ReadOnly Property engElevation As Double
            Get
                ' The factor converts metres to feet (about 3.2808 feet per metre), so the
                ' ELEVATION column is treated as metres.
                Return Elevation * 3.28083
            End Get
        End Property

        ''' <summary>
        ''' Latitude's sign is what convertJulianDayCountToDate uses to pick the hemisphere
        ''' reference, so a wrong sign here shifts the reported season months by half a year.
        ''' </summary>
        Public ReadOnly Property Latitude As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("FRACLAT"))
            End Get
        End Property

        Public ReadOnly Property Longitude As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("FRACLON"))
            End Get
        End Property

        'I do not think we should be using Round() to display values in the GUI. Really should format these values per the number of significant digits per parameter.
        Public ReadOnly Property MeanAnnualFreezingDegreeDays As Double
            Get
                ' Treated as Celsius degree days: the English variants below multiply by 1.8
                ' without the 32 offset.
                Return Utilities.DoubleFromRowItemInvariant(mRow("YRLY_AVG_FDD"))
            End Get
        End Property

        ''' <summary>
        ''' Degree days are sums of temperature differences, so the English form scales by 1.8 with
        ''' no +32 offset and is rounded to one decimal, e.g. 250.07 × 1.8 = 450.126 shown as 450.1.
        ''' The metric branch returns the stored value unrounded.
        ''' </summary>
        Public ReadOnly Property uMeanAnnualFreezingDegreeDays As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(MeanAnnualFreezingDegreeDays * 1.8, 1)
                Else
                    Return MeanAnnualFreezingDegreeDays
                End If
            End Get
        End Property

        Public ReadOnly Property engMeanAnnualFreezingDegreeDays As Double
            Get
                ' Unrounded, so calculations built on the eng values keep full precision where the
                ' u value would already be rounded.
                Return MeanAnnualFreezingDegreeDays * 1.8
            End Get
        End Property

        ''' <summary>
        ''' Only the English branch is rounded, to two decimals; e.g. 7.3 °C becomes 45.14 °F, while
        ''' the Celsius value is returned as stored.
        ''' </summary>
        Public ReadOnly Property uMeanAnnualTemperature As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engMeanAnnualTemperature, 2)
                Else
                    Return MeanAnnualTemperature
                End If
            End Get
        End Property

        ''' <summary>
        ''' Private; outside code gets the annual mean only through uMeanAnnualTemperature or
        ''' engMeanAnnualTemperature.
        ''' </summary>
        Private ReadOnly Property MeanAnnualTemperature As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("YRLY_TAVG"))
            End Get
        End Property


        Public ReadOnly Property engMeanAnnualTemperature As Double
            Get
                ' The / operator in VB always divides in floating point, so 9 / 5 is 1.8 and this
                ' is the same ×1.8 + 32 used by the monthly properties.
                Return MeanAnnualTemperature * 9 / 5 + 32
            End Get
        End Property


        ''' <summary>
        ''' Mean plus 1.5 standard deviations, in stored units and unrounded. Example: mean 500 and
        ''' standard deviation 100 give 500 + 150 = 650.
        ''' </summary>
        Public ReadOnly Property AirFreezingIndex As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(MeanAnnualFreezingDegreeDays + 1.5 * SDOfMeanAnnualFreezingDegreeDays)
            End Get
        End Property
        ''' <summary>
        ''' DFI = MAFDD + 1.5(STDEV_FDD)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public ReadOnly Property uAirFreezingIndex As Double
            Get
                ' Adds the already-rounded u components instead of converting the total, so in
                ' English units it can differ from engAirFreezingIndex in the last decimals: mean
                ' 100.03 and SD 20.07 give 180.1 + 1.5 × 36.1 = 234.25 here against 234.243 from
                ' the eng form. In metric both components are unrounded.
                Return uMeanAnnualFreezingDegreeDays + 1.5 * uSDOfMeanAnnualFreezingDegreeDays
            End Get
        End Property
        Public ReadOnly Property engAirFreezingIndex As Double
            Get
                ' Both terms scale by 1.8, so this always equals 1.8 × AirFreezingIndex.
                Return engMeanAnnualFreezingDegreeDays + 1.5 * engSDOfMeanAnnualFreezingDegreeDays
            End Get
        End Property

        ''' <summary>
        ''' Mean Length of Freezing Season + 1.5*SD
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public ReadOnly Property LengthOfFrostSeason As Double
            Get
                ' Has no u or eng variant, so it is returned in the column's stored units whatever
                ' the units choice. Example: mean 120 and standard deviation 10 give 120 + 15 =
                ' 135.
                Return (MeanLengthOfFreezingSeason + (1.5 * SDOfLengthOfFreezingSeason))
            End Get
        End Property

        Public ReadOnly Property MeanLengthOfFreezingSeason As Double
            Get
                ' Shared input of LengthOfFrostSeason together with SDOfLengthOfFreezingSeason.
                Return Utilities.DoubleFromRowItemInvariant(mRow("MLFS"))
            End Get
        End Property


        ''' <summary>
        ''' Adds a day count to a fixed reference date picked by hemisphere: negative latitude uses
        ''' the southern reference, zero and positive latitude the northern one. Callers use only
        ''' the month of the result, so the reference year matters only through its month lengths.
        ''' </summary>
        Private Function convertJulianDayCountToDate(julianDayCount As Integer) As Date
            Dim _startDate As Date
            If Latitude < 0 Then 'Southern Hemisphere
                ' Reference dates are given as strings and parsed by DateFromRowItemInvariant on
                ' every call, so each month lookup reparses them.
                _startDate = Utilities.DateFromRowItemInvariant("2/1/2021")
            Else
                _startDate = Utilities.DateFromRowItemInvariant("8/1/2021")
            End If
            ' A zero count returns the reference date itself and a negative count moves before it;
            ' AddDays throws if the sum falls outside the Date range.
            Return _startDate.AddDays(julianDayCount)
        End Function

        ''' <summary>
        ''' Turns the average_start day count into a date, then moves it one week forward before
        ''' taking the month, so a start in the last week of a month is credited to the next month.
        ''' Example: a date on the 26th of a 31-day month becomes the 2nd of the following month,
        ''' whose number is returned; a date on the 20th keeps its own month.
        ''' </summary>
        Public ReadOnly Property AverageFreezingSeasonStartMonth As Integer
            Get
                ' Start and stop both go through the same hemisphere reference, so the two months
                ' come from one consistent offset.
                Dim _julian As Integer = Utilities.IntegerFromRowItemInvariant(mRow("average_start"))
                Dim _date As Date = convertJulianDayCountToDate(_julian)
                'Rounding assumption.
                'Because frost season statistics are calculated and based upon a full calendar month assumption
                ' we wanted to be fair and say that if a season starts or ends in the middle of a month that belongs to the
                ' preceding or succeeding month we assume that the month is accounted for because ASHRAE, SAE or JHU regarded it as
                ' being the dominant season, i.e., the Frost Season had to start at least by the middle of the month of July (so we say it
                Return _date.AddDays(7).Month  '  starts in July and then add a week to allow for rounding. This is pretty fair.)
            End Get
        End Property

        ''' <summary>
        ''' Mirror of the start month: the average_stop date is moved back one week before taking
        ''' the month, so an end in the first week of a month is credited to the previous month.
        ''' Example: a date on the 5th falls back into the prior month, while a date on the 10th
        ''' keeps its own. Nothing here orders the two results, so a season crossing the year end
        ''' yields an end month smaller than the start month.
        ''' </summary>
        Public ReadOnly Property AverageFreezingSeasonEndMonth As Integer
            Get
                Dim _julian As Integer = Utilities.IntegerFromRowItemInvariant(mRow("average_stop"))
                Dim _date As Date = convertJulianDayCountToDate(_julian)
                'Rounding assumption.
                'Because frost season statistics are calculated and based upon a full calendar month assumption
                ' we wanted to be fair and say that if a season starts or ends in the middle of a month that belongs to the
                ' preceding or succeeding month we assume that the month is accounted for because ASHRAE, SAE or JHU regarded it as
                ' being the dominant season, i.e., the Frost Season had to end at least by the middle of the month (so we say it
                Return _date.AddDays(-7).Month  '  ends in that month and then subtract a week to allow for rounding. This is pretty fair.)
            End Get
        End Property

        ''' <summary>
        ''' The spread term of LengthOfFrostSeason; like the mean, it gets no units conversion.
        ''' </summary>
        Public ReadOnly Property SDOfLengthOfFreezingSeason As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("StDev_LFS"))
            End Get
        End Property

        ''' <summary>
        ''' Mean Heating Degree Days per year
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public ReadOnly Property MeanHeatingDegreeDaysPerYear As Double
            Get
                ' Treated as Celsius degree days, converted in the eng and u variants by 1.8
                ' alone.
                Return Utilities.DoubleFromRowItemInvariant(mRow("YRLY_AVG_HDD"))
            End Get
        End Property

        ''' <summary>
        ''' Unlike most u-properties, the metric branch is also rounded to one decimal, so both
        ''' units systems show one place. Example: 3000.04 becomes 3000.0 in metric and 5400.1 (from
        ''' 5400.072) in English.
        ''' </summary>
        Public ReadOnly Property uMeanHeatingDegreeDaysPerYear As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(MeanHeatingDegreeDaysPerYear * 1.8, 1)
                Else
                    Return Round(MeanHeatingDegreeDaysPerYear, 1)
                End If
            End Get
        End Property
        Public ReadOnly Property engMeanHeatingDegreeDaysPerYear As Double
            Get
                ' Scaled by 1.8 with no offset because heating degree days are temperature
                ' differences.
                Return MeanHeatingDegreeDaysPerYear * 1.8
            End Get
        End Property
        ''' <summary>
        ''' Standard Deviation of Mean Heating Degree Days/yr
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public ReadOnly Property SDOfMeanHeatingDegreeDaysPerYear As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("YRLY_STDEV_HDD"))
            End Get
        End Property
        ''' <summary>
        ''' Round without a digits argument gives a whole number and uses Math.Round's default
        ''' midpoint-to-even rule: an SD of 112.5 gives 202.5, which becomes 202, while 203.5 would
        ''' become 204. The metric branch is unrounded.
        ''' </summary>
        Public ReadOnly Property uSDOfMeanHeatingDegreeDaysPerYear As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(SDOfMeanHeatingDegreeDaysPerYear * 1.8)
                Else
                    Return SDOfMeanHeatingDegreeDaysPerYear
                End If
            End Get
        End Property
        Public ReadOnly Property engSDOfMeanHeatingDegreeDaysPerYear As Double
            Get
                ' Unrounded English value, for callers that need the full precision the u-property
                ' drops.
                Return SDOfMeanHeatingDegreeDaysPerYear * 1.8
            End Get
        End Property
        ''' <summary>
        ''' Standard Deviation of Mean Annual Freezing Degree Days
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Normally these two added together give the Design Freezing Index (see below)</remarks>
        Public ReadOnly Property SDOfMeanAnnualFreezingDegreeDays As Double
            Get
                ' Shared input of AirFreezingIndex, DesignFreezingIndex and their u and eng
                ' variants, so any change to this column reaches all of them.
                Return Utilities.DoubleFromRowItemInvariant(mRow("YRLY_STDEV_FDD"))
            End Get
        End Property

        ''' <summary>
        ''' Rounded to one decimal in English units, the same precision as
        ''' uMeanAnnualFreezingDegreeDays; these two rounded values are what uAirFreezingIndex
        ''' combines.
        ''' </summary>
        Public ReadOnly Property uSDOfMeanAnnualFreezingDegreeDays As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(SDOfMeanAnnualFreezingDegreeDays * 1.8, 1)
                Else
                    Return SDOfMeanAnnualFreezingDegreeDays
                End If
            End Get
        End Property
        Public ReadOnly Property engSDOfMeanAnnualFreezingDegreeDays As Double
            Get
                ' Unrounded; engAirFreezingIndex adds 1.5 times this to the unrounded English
                ' mean.
                Return SDOfMeanAnnualFreezingDegreeDays * 1.8
            End Get
        End Property

        Public ReadOnly Property engDesignFreezingIndex As Double
            Get
                ' Converts the finished index rather than its parts, giving an unrounded English
                ' value: an index of 650 returns 1170.
                Return 1.8 * DesignFreezingIndex
            End Get
        End Property

        ''' <summary>
        ''' Design Freezing Index
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>ASHRAE uses a formula of Mean Annual Freezing Degree Days + 1.5 * Standard Deviation
        ''' of Mean Annual Freezing Degree Days.</remarks>
        Public ReadOnly Property DesignFreezingIndex As Double
            Get
                ' Same arithmetic as AirFreezingIndex, in stored units and unrounded, so the two
                ' always return the same number.
                Return MeanAnnualFreezingDegreeDays + (1.5 * SDOfMeanAnnualFreezingDegreeDays)
            End Get
        End Property

        ''' <summary>
        ''' Months enumeration
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum Months
            ''' <summary>
            ''' Values run 1 to 12 to match Date.Month, so the integers returned by
            ''' AverageFreezingSeasonStartMonth and AverageFreezingSeasonEndMonth can be cast
            ''' straight to this enum.
            ''' </summary>
            Jan = 1
            Feb = 2
            Mar = 3
            Apr = 4
            May = 5
            Jun = 6
            Jul = 7
            Aug = 8
            Sep = 9
            Oct = 10
            Nov = 11
            Dec = 12
        End Enum
        ''' <summary>
        ''' Temperature types enumeration
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum TemperatureTypes
            ''' <summary>
            ''' Selects which monthly column family MonthlyTempByParameter reads; any other integer
            ''' cast to this type falls to that property's outer Case Else.
            ''' </summary>
            Min = 1
            Avg = 2
            Max = 3
        End Enum
        ''' <summary>
        ''' Monthly Temparature and parameter for monthy data 
        ''' </summary>
        ''' <param name="Month">Data month </param>
        ''' <param name="TemperatureType">Temperature Parameter for the month</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks> monthy  Min. Avg , Max  average temperature    </remarks>
        Default Public ReadOnly Property uMonthlyTempByParameter(Month As Months, TemperatureType As TemperatureTypes) As Double
            Get
                ' As the Default property it lets callers index the object directly, as
                ' station(Months.Jan, TemperatureTypes.Min). Unlike the single-month u-properties,
                ' the English branch here is not rounded, so it can carry more decimals than
                ' uJan_Min_Temp for the same month.
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return EngMonthlyTempByParameter(Month, TemperatureType)
                Else
                    Return MonthlyTempByParameter(Month, TemperatureType)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Converts the selected Celsius value with ×1.8 + 32 and no rounding, e.g. a −12.5 °C
        ''' minimum becomes 9.5 °F.
        ''' </summary>
        Public ReadOnly Property EngMonthlyTempByParameter(Month As Months, TemperatureType As TemperatureTypes) As Double

            Get
                Return (MonthlyTempByParameter(Month, TemperatureType) * 1.8) + 32
            End Get
        End Property

        ''' <summary>
        ''' Dispatches first by temperature type and then by month to the matching private column
        ''' property, so each call reads exactly one column in stored Celsius.
        ''' </summary>
        Public ReadOnly Property MonthlyTempByParameter(Month As Months, TemperatureType As TemperatureTypes) As Double

            Get
                ' Every branch of both Select levels assigns this, including each Case Else, so
                ' the Double default of 0 is never what gets returned.
                Dim _retval As Double
                ' Parameter selection
                Select Case TemperatureType

                    '•	Minimum Temperature  ( Min)

                    Case TemperatureTypes.Min
                        ' Month selection
                        Select Case Month

                            ' Each month case reads that month's MIN column; the Jan case and the
                            ' inner Case Else give the same result.
                            Case Months.Jan
                                ' January 
                                _retval = Jan_Min_Temp

                            Case Months.Feb
                                ' February
                                _retval = Feb_Min_Temp

                            Case Months.Mar
                                ' March
                                _retval = Mar_Min_Temp

                            Case Months.Apr
                                ' April
                                _retval = Apr_Min_Temp

                            Case Months.May
                                ' May
                                _retval = May_Min_Temp

                            Case Months.Jun
                                ' June
                                _retval = Jun_Min_Temp

                            Case Months.Jul
                                ' July
                                _retval = Jul_Min_Temp


                            Case Months.Aug
                                ' August
                                _retval = Aug_Min_Temp

                            Case Months.Sep
                                ' September
                                _retval = Sep_Min_Temp


                            Case Months.Oct
                                ' October
                                _retval = Oct_Min_Temp

                            Case Months.Nov
                                ' November
                                _retval = Nov_Min_Temp

                            Case Months.Dec
                                ' December
                                _retval = Dec_Min_Temp

                            ' Reached only by an integer outside 1 to 12 cast to Months; such a
                            ' value silently reads the January minimum instead of failing.
                            Case Else
                                _retval = Jan_Min_Temp
                        End Select
                        '•	Average Temperature  ( Avg)
                    Case TemperatureTypes.Avg
                        ' Month selection
                        Select Case Month

                            ' Average branch, laid out exactly as the minimum branch above but
                            ' over the AVG columns.
                            Case Months.Jan
                                ' January 
                                _retval = Jan_Avg_Temp

                            Case Months.Feb
                                ' February
                                _retval = Feb_Avg_Temp

                            Case Months.Mar
                                ' March
                                _retval = Mar_Avg_Temp

                            Case Months.Apr
                                ' April
                                _retval = Apr_Avg_Temp

                            Case Months.May
                                ' May
                                _retval = May_Avg_Temp

                            Case Months.Jun
                                ' June
                                _retval = Jun_Avg_Temp

                            Case Months.Jul
                                ' July
                                _retval = Jul_Avg_Temp


                            Case Months.Aug
                                ' August
                                _retval = Aug_Avg_Temp

                            Case Months.Sep
                                ' September
                                _retval = Sep_Avg_Temp


                            Case Months.Oct
                                ' October
                                _retval = Oct_Avg_Temp

                            Case Months.Nov
                                ' November
                                _retval = Nov_Avg_Temp

                            Case Months.Dec
                                ' December
                                _retval = Dec_Avg_Temp

                            Case Else
                                ' An out-of-range month in the average branch also falls back to
                                ' January rather than raising an error.
                                _retval = Jan_Avg_Temp
                        End Select

                        '•	Maximum Temperature  ( Max ) - Normally not normally found on map reports.
                    Case TemperatureTypes.Max
                        ' Month selection
                        Select Case Month

                            ' Maximum branch; like the others it returns stored Celsius and leaves
                            ' conversion to EngMonthlyTempByParameter.
                            Case Months.Jan
                                ' January 
                                _retval = Jan_Max_Temp

                            Case Months.Feb
                                ' February
                                _retval = Feb_Max_Temp

                            Case Months.Mar
                                ' March
                                _retval = Mar_Max_Temp

                            Case Months.Apr
                                ' April
                                _retval = Apr_Max_Temp

                            Case Months.May
                                ' May
                                _retval = May_Max_Temp

                            Case Months.Jun
                                ' June
                                _retval = Jun_Max_Temp

                            Case Months.Jul
                                ' July
                                _retval = Jul_Max_Temp


                            Case Months.Aug
                                ' August
                                _retval = Aug_Max_Temp

                            Case Months.Sep
                                ' September
                                _retval = Sep_Max_Temp


                            Case Months.Oct
                                ' October
                                _retval = Oct_Max_Temp

                            Case Months.Nov
                                ' November
                                _retval = Nov_Max_Temp

                            Case Months.Dec
                                ' December
                                _retval = Dec_Max_Temp

                            Case Else
                                ' Out-of-range months fall back to the January maximum here too.
                                _retval = Jan_Max_Temp
                        End Select

                    ' An unknown temperature type reads the January maximum whatever month was
                    ' passed.
                    Case Else
                        _retval = Jan_Max_Temp
                End Select ' temperature type
                Return _retval
            End Get

        End Property

        ''' <summary>
        ''' Returns a string representation of the Temperature Units to the calling program either Celsius or Farenheit
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public ReadOnly Property UnitsTemperature As String
            Get
                ' Chosen by the same flag as the values, so a caption built from this letter
                ' matches what the u-properties return at that moment.
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return "F"
                Else
                    Return "C"
                End If
            End Get
        End Property

        '*         JAN_AVG_TEMP

        Public ReadOnly Property uJan_Avg_Temp As Double
            Get
                ' Two-decimal rounding applies only to the English branch; e.g. −3.333 °C gives
                ' 26.0006 °F, shown as 26, while the Celsius value is returned as stored.
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engJan_Avg_Temp, 2)
                Else
                    Return Jan_Avg_Temp
                End If
            End Get
        End Property

        ''' <summary>
        ''' JAN_AVG_TEMP in celsius
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Private ReadOnly Property Jan_Avg_Temp As Double
            Get
                ' Private, so outside code reads January's average through uJan_Avg_Temp,
                ' engJan_Avg_Temp or MonthlyTempByParameter.
                Return Utilities.DoubleFromRowItemInvariant(mRow("JAN_AVG_TEMP"))
            End Get
        End Property
        Public ReadOnly Property engJan_Avg_Temp As Double
            Get
                ' Unrounded ×1.8 + 32; the u-property rounds this result, not the Celsius input.
                Return Jan_Avg_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' Same three-layer pattern as January, over the FEB_AVG_TEMP column.
        ''' </summary>
        Public ReadOnly Property uFeb_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engFeb_Avg_Temp, 2)
                Else
                    Return Feb_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Feb_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("FEB_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engFeb_Avg_Temp As Double
            Get
                Return Feb_Avg_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' Example: 10 °C gives exactly 50 °F, so the two-decimal rounding leaves it unchanged.
        ''' </summary>
        Public ReadOnly Property uMar_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engMar_Avg_Temp, 2)
                Else
                    Return Mar_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Mar_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("MAR_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engMar_Avg_Temp As Double
            Get
                Return Mar_Avg_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' A stored value with more than two decimals is trimmed only in English units; the metric
        ''' branch keeps full precision.
        ''' </summary>
        Public ReadOnly Property uApr_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engApr_Avg_Temp, 2)
                Else
                    Return Apr_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Apr_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("APR_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engApr_Avg_Temp As Double
            Get
                Return Apr_Avg_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' May follows the same pattern; 0 °C maps to exactly 32 °F.
        ''' </summary>
        Public ReadOnly Property uMay_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engMay_Avg_Temp, 2)
                Else
                    Return May_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property May_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("MAY_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engMay_Avg_Temp As Double
            Get
                Return May_Avg_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' June follows the same pattern; −40 is the one value equal in both scales, so the branch
        ''' choice changes nothing for it.
        ''' </summary>
        Public ReadOnly Property uJun_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engJun_Avg_Temp, 2)
                Else
                    Return Jun_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Jun_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("JUN_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engJun_Avg_Temp As Double
            Get
                Return Jun_Avg_Temp * 1.8 + 32
            End Get
        End Property
        ''' <summary>
        ''' July average, same rounding rule as the other months.
        ''' </summary>
        Public ReadOnly Property uJul_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engJul_Avg_Temp, 2)
                Else
                    Return Jul_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Jul_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("JUL_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engJul_Avg_Temp As Double
            Get
                Return Jul_Avg_Temp * 1.8 + 32
            End Get
        End Property
        ''' <summary>
        ''' August average; the English result depends only on AUG_AVG_TEMP, with no other column
        ''' involved.
        ''' </summary>
        Public ReadOnly Property uAug_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engAug_Avg_Temp, 2)
                Else
                    Return Aug_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Aug_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("AUG_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engAug_Avg_Temp As Double
            Get
                Return Aug_Avg_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' September average, same pattern as the rest.
        ''' </summary>
        Public ReadOnly Property uSep_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engSep_Avg_Temp, 2)
                Else
                    Return Sep_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Sep_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("SEP_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engSep_Avg_Temp As Double
            Get
                Return Sep_Avg_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' October average, same pattern as the rest.
        ''' </summary>
        Public ReadOnly Property uOct_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engOct_Avg_Temp, 2)
                Else
                    Return Oct_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Oct_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("OCT_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engOct_Avg_Temp As Double
            Get
                Return Oct_Avg_Temp * 1.8 + 32
            End Get
        End Property
        ''' <summary>
        ''' November average, same pattern as the rest.
        ''' </summary>
        Public ReadOnly Property uNov_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engNov_Avg_Temp, 2)
                Else
                    Return Nov_Avg_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Nov_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("NOV_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engNov_Avg_Temp As Double
            Get
                Return Nov_Avg_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' December average; its column property is declared further down, after the caption
        ''' properties.
        ''' </summary>
        Public ReadOnly Property uDec_Avg_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engDec_Avg_Temp, 2)
                Else
                    Return Dec_Avg_Temp
                End If
            End Get
        End Property

        ''' <summary>
        ''' Caption texts share the units flag with the values, so a table heading and its cells
        ''' switch together when the selection changes.
        ''' </summary>
        Public ReadOnly Property uMaxText As String
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return "Average Max °F"
                Else
                    Return "Average Max °C"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Minimum caption, chosen the same way as the maximum one.
        ''' </summary>
        Public ReadOnly Property uMinText As String
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return "Average Min °F"
                Else
                    Return "Average Min °C"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Mean caption; the values it labels come from the Avg columns.
        ''' </summary>
        Public ReadOnly Property uMeanText As String
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return "Average Mean °F"
                Else
                    Return "Average Mean °C"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same choice as UnitsTemperature, with the degree sign added.
        ''' </summary>
        Public ReadOnly Property uTempText As String
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return "°F"
                Else
                    Return "°C"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Declared after the captions, but it is the December column read by uDec_Avg_Temp,
        ''' engDec_Avg_Temp and the Avg branch of MonthlyTempByParameter.
        ''' </summary>
        Private ReadOnly Property Dec_Avg_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("DEC_AVG_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engDec_Avg_Temp As Double
            Get
                Return Dec_Avg_Temp * 1.8 + 32
            End Get
        End Property

        '* JAN_MAX_TEMP '///////////////////////////////////////
        Public ReadOnly Property uJan_Max_Temp As Double
            Get
                ' The maximum family mirrors the averages: English values rounded to two decimals,
                ' Celsius passed through as stored.
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engJan_Max_Temp, 2)
                Else
                    Return Jan_Max_Temp
                End If
            End Get
        End Property

        ''' <summary>
        ''' Private; also the value MonthlyTempByParameter returns for an unknown temperature type
        ''' or an out-of-range month in the Max branch.
        ''' </summary>
        Private ReadOnly Property Jan_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("JAN_MAX_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engJan_Max_Temp As Double
            Get
                Return Jan_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' February maximum, same pattern as January.
        ''' </summary>
        Public ReadOnly Property uFeb_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engFeb_Max_Temp, 2)
                Else
                    Return Feb_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Feb_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("FEB_MAX_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engFeb_Max_Temp As Double
            Get
                Return Feb_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' March maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uMar_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engMar_Max_Temp, 2)
                Else
                    Return Mar_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Mar_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("MAR_MAX_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engMar_Max_Temp As Double
            Get
                Return Mar_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' April maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uApr_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engApr_Max_Temp, 2)
                Else
                    Return Apr_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Apr_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("APR_MAX_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engApr_Max_Temp As Double
            Get
                Return Apr_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' May maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uMay_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engMay_Max_Temp, 2)
                Else
                    Return May_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property May_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("MAY_MAX_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engMay_Max_Temp As Double
            Get
                Return May_Max_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' June maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uJun_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engJun_Max_Temp, 2)
                Else
                    Return Jun_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Jun_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("JUN_MAX_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engJun_Max_Temp As Double
            Get
                Return Jun_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' July maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uJul_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engJul_Max_Temp, 2)
                Else
                    Return Jul_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Jul_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("JUL_MAX_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engJul_Max_Temp As Double
            Get
                Return Jul_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' August maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uAug_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engAug_Max_Temp, 2)
                Else
                    Return Aug_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Aug_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("AUG_MAX_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engAug_Max_Temp As Double
            Get
                Return Aug_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' September maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uSep_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engSep_Max_Temp, 2)
                Else
                    Return Sep_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Sep_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("SEP_MAX_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engSep_Max_Temp As Double
            Get
                Return Sep_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' October maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uOct_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engOct_Max_Temp, 2)
                Else
                    Return Oct_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Oct_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("OCT_MAX_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engOct_Max_Temp As Double
            Get
                Return Oct_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' November maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uNov_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engNov_Max_Temp, 2)
                Else
                    Return Nov_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Nov_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("NOV_MAX_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engNov_Max_Temp As Double
            Get
                Return Nov_Max_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' December maximum, same pattern.
        ''' </summary>
        Public ReadOnly Property uDec_Max_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engDec_Max_Temp, 2)
                Else
                    Return Dec_Max_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Dec_Max_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("DEC_MAX_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engDec_Max_Temp As Double
            Get
                Return Dec_Max_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' Minimum family, same pattern; these columns are also what the Min branch of
        ''' MonthlyTempByParameter returns.
        ''' </summary>
        Public ReadOnly Property uJan_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engJan_Min_Temp, 2)
                Else
                    Return Jan_Min_Temp
                End If
            End Get
        End Property

        ''' <summary>
        ''' Private; also the Min branch's fallback for an out-of-range month.
        ''' </summary>
        Private ReadOnly Property Jan_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("JAN_MIN_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engJan_Min_Temp As Double
            Get
                Return Jan_Min_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' February minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uFeb_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engFeb_Min_Temp, 2)
                Else
                    Return Feb_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Feb_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("FEB_MIN_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engFeb_Min_Temp As Double
            Get
                Return Feb_Min_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' March minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uMar_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engMar_Min_Temp, 2)
                Else
                    Return Mar_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Mar_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("MAR_MIN_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engMar_Min_Temp As Double
            Get
                Return Mar_Min_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' April minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uApr_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engApr_Min_Temp, 2)
                Else
                    Return Apr_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Apr_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("APR_MIN_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engApr_Min_Temp As Double
            Get
                Return Apr_Min_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' May minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uMay_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engMay_Min_Temp, 2)
                Else
                    Return May_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property May_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("MAY_MIN_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engMay_Min_Temp As Double
            Get
                Return May_Min_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' June minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uJun_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engJun_Min_Temp, 2)
                Else
                    Return Jun_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Jun_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("JUN_MIN_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engJun_Min_Temp As Double
            Get
                Return Jun_Min_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' July minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uJul_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engJul_Min_Temp, 2)
                Else
                    Return Jul_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Jul_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("JUL_MIN_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engJul_Min_Temp As Double
            Get
                Return Jul_Min_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' August minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uAug_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engAug_Min_Temp, 2)
                Else
                    Return Aug_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Aug_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("AUG_MIN_TEMP"))
            End Get
        End Property


        Public ReadOnly Property engAug_Min_Temp As Double
            Get
                Return Aug_Min_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' September minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uSep_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engSep_Min_Temp, 2)
                Else
                    Return Sep_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Sep_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("SEP_MIN_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engSep_Min_Temp As Double
            Get
                Return Sep_Min_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' October minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uOct_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engOct_Min_Temp, 2)
                Else
                    Return Oct_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Oct_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("OCT_MIN_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engOct_Min_Temp As Double
            Get
                Return Oct_Min_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' November minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uNov_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engNov_Min_Temp, 2)
                Else
                    Return Nov_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Nov_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("NOV_MIN_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engNov_Min_Temp As Double
            Get
                Return Nov_Min_Temp * 1.8 + 32
            End Get
        End Property


        ''' <summary>
        ''' December minimum, same pattern.
        ''' </summary>
        Public ReadOnly Property uDec_Min_Temp As Double
            Get
                If mUnitsIndicator.IsEnglishUnitsUser Then
                    Return Round(engDec_Min_Temp, 2)
                Else
                    Return Dec_Min_Temp
                End If
            End Get
        End Property

        Private ReadOnly Property Dec_Min_Temp As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("DEC_MIN_TEMP"))
            End Get
        End Property

        Public ReadOnly Property engDec_Min_Temp As Double
            Get
                Return Dec_Min_Temp * 1.8 + 32
            End Get
        End Property

        ''' <summary>
        ''' Requested and actual start and end dates are read straight from their columns through
        ''' DateFromRowItemInvariant, with no hemisphere or units logic.
        ''' </summary>
        Public ReadOnly Property Req_Start_Date As Date
            Get
                Return Utilities.DateFromRowItemInvariant(mRow("REQ_START_DATE"))
            End Get
        End Property

        Public ReadOnly Property Req_End_Date As Date
            Get
                Return Utilities.DateFromRowItemInvariant(mRow("REQ_END_DATE"))
            End Get
        End Property

        ''' <summary>
        ''' Actual dates are read the same way as the requested ones, each from its own column.
        ''' </summary>
        Public ReadOnly Property Actual_Start_Date As Date
            Get
                Return Utilities.DateFromRowItemInvariant(mRow("ACTUAL_START_DATE"))
            End Get
        End Property

        Public ReadOnly Property Actual_End_Date As Date
            Get
                Return Utilities.DateFromRowItemInvariant(mRow("ACTUAL_END_DATE"))
            End Get
        End Property

        ''' <summary>
        ''' Nominal and actual data values are plain doubles with no units conversion.
        ''' </summary>
        Public ReadOnly Property Nom_Data As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("NOM_DATA"))
            End Get
        End Property

        Public ReadOnly Property Actual_Data As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("ACTUAL_DATA"))
            End Get
        End Property

        ''' <summary>
        ''' Read straight from the CI column as a double, with no units handling.
        ''' </summary>
        Public ReadOnly Property CI As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("CI"))
            End Get
        End Property

        ''' <summary>
        ''' Reads dTratio_max; F97 below reads the matching dTratio_min column the same way.
        ''' </summary>
        Public ReadOnly Property F96 As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("dTratio_max"))
            End Get
        End Property

        Public ReadOnly Property F97 As Double
            Get
                Return Utilities.DoubleFromRowItemInvariant(mRow("dTratio_min"))
            End Get
        End Property
    End Class

End Namespace
