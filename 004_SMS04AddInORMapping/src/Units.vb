' Supplies the unit symbols shown next to values in the user interface, choosing English or metric
' symbols from the data adapter's IsEnglishUnitsUser flag. Each property reads that flag on every
' call, so a change to the user's setting shows at once. Symbols are looked up in one
' pcMeasurements instance shared by all Units objects. Several quantities share a symbol:
' thickness, penetration, depth and ACCPCC all use inches or millimeters, while altitude uses feet
' or meters.
Imports SMS04

Public Class Units
    Implements IManageUIUnitText

    Private mDataAdapter As IUpdateData

    ''' <summary>
    ''' Created once for the type and shared by every instance.
    ''' </summary>
    Private Shared mMeasurements As New pcMeasurements
    Public Shared ReadOnly Property Measurements As pcMeasurements
        Get
            Return mMeasurements
        End Get
    End Property

    Private ReadOnly Property IsEnglishUnitsUser() As Boolean
        Get
            ' Every symbol property depends on the adapter passed to the constructor, so that
            ' adapter must not be Nothing.
            Return mDataAdapter.IsEnglishUnitsUser
        End Get
    End Property

    Public Sub New(ByVal DataAdapter As IUpdateData)
        mDataAdapter = DataAdapter
    End Sub

    Public ReadOnly Property UnitText(ByVal WhichOne As String) As String
        Get
            Dim _text As String = ""
            ' Looks the name up; only "ACCPCC" is mapped, and any other name returns an empty
            ' string.
            Select Case WhichOne
                Case "ACCPCC"
                    _text = ACCPCC
            End Select
            Return _text
        End Get
    End Property

#Region " length related units "
    Public ReadOnly Property ACCPCC As String Implements IManageUIUnitText.ACCPCC
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.Length.Symbol(pcLengthUnits.Inch)
            Else
                Return Measurements.Length.Symbol(pcLengthUnits.Millimeter)
            End If
        End Get
    End Property

#End Region

#Region " Load related units "
    ''' <summary>
    ''' Loads are shown as mass, pounds or kilograms, rather than as a force unit.
    ''' </summary>
    Public ReadOnly Property Load() As String Implements IManageUIUnitText.Load
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.Mass.Symbol(pcMassUnits.PoundAvoirdupois)
            Else
                Return Measurements.Mass.Symbol(pcMassUnits.Kilogram)
            End If
        End Get
    End Property
#End Region

#Region " dryweight related units "
    Public ReadOnly Property DryWeight() As String Implements IManageUIUnitText.DryWeight
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.DryWeight.Symbol(pcDryWeightUnits.PoundsPerCubicFoot)
            Else
                Return Measurements.DryWeight.Symbol(pcDryWeightUnits.KilogramsPerCubicMeter)
            End If
        End Get
    End Property
#End Region

#Region " soil reaction related units "
    Public ReadOnly Property KValue() As String Implements IManageUIUnitText.KValue
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.SoilReaction.Symbol(pcSoilReactionUnits.PoundsPerCubicInch)
            Else
                ' The metric symbol is a fixed literal rather than one read from
                ' Measurements.SoilReaction.
                Return "mN/mm³"
            End If
        End Get
    End Property
#End Region

#Region " Pressure related units "

    ''' <summary>
    ''' Bearing capacity and modulus both use the pressure symbols, psi or MPa.
    ''' </summary>
    Public ReadOnly Property BearingCapacity() As String Implements IManageUIUnitText.BearingCapacity
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.Pressure.Symbol(pcPressureUnits.PoundForcePerSquareInch)
            Else
                Return Measurements.Pressure.Symbol(pcPressureUnits.MegaPascal)
            End If
        End Get
    End Property

    Public ReadOnly Property Modulus() As String Implements IManageUIUnitText.Modulus
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.Pressure.Symbol(pcPressureUnits.PoundForcePerSquareInch)
            Else
                Return Measurements.Pressure.Symbol(pcPressureUnits.MegaPascal)
            End If
        End Get
    End Property

#End Region

    Public ReadOnly Property Thickness() As String Implements IManageUIUnitText.Thickness
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.Length.Symbol(pcLengthUnits.Inch)
            Else
                Return Measurements.Length.Symbol(pcLengthUnits.Millimeter)
            End If
        End Get
    End Property

    Public ReadOnly Property Penetration() As String Implements IManageUIUnitText.Penetration
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.Length.Symbol(pcLengthUnits.Inch)
            Else
                Return Measurements.Length.Symbol(pcLengthUnits.Millimeter)
            End If
        End Get
    End Property

    Public ReadOnly Property Depth() As String Implements IManageUIUnitText.Depth
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.Length.Symbol(pcLengthUnits.Inch)
            Else
                Return Measurements.Length.Symbol(pcLengthUnits.Millimeter)
            End If
        End Get
    End Property

    Public ReadOnly Property Altitude() As String Implements IManageUIUnitText.Altitude
        Get
            If IsEnglishUnitsUser Then
                ' Altitude uses the larger length units, feet or meters, unlike the other length
                ' quantities.
                Return Measurements.Length.Symbol(pcLengthUnits.Foot)
            Else
                Return Measurements.Length.Symbol(pcLengthUnits.Meter)
            End If
        End Get
    End Property

    Public ReadOnly Property Temperature() As String Implements IManageUIUnitText.Temperature
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.Temperature.Symbol(pcTemperatureUnits.Fahrenheit)
            Else
                Return Measurements.Temperature.Symbol(pcTemperatureUnits.Celsius)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The metric side uses square meters, matching the base unit of the Area measurement, while
    ''' the English side uses square inches.
    ''' </summary>
    Public ReadOnly Property Area() As String Implements IManageUIUnitText.Area
        Get
            If IsEnglishUnitsUser Then
                Return Measurements.Area.Symbol(pcAreaUnits.SquareInch)
            Else
                Return Measurements.Area.Symbol(pcAreaUnits.SquareMeter)
            End If
        End Get
    End Property

End Class
