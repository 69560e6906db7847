' Describes one tire: its position, its share of the load, its pressure, contact area and shape,
' and flags for the calculations it takes part in. Properties typed as measurements sit beside
' Double properties whose names start with u.
Imports System.ComponentModel
Imports SMS04.ApplicationAddIns

Public Interface IGearTire
    Inherits IHaveAnOwner, IHaveIdentity

    'converted from this readonly calculated value when tire is saved to database
    ReadOnly Property uCalculatedContactAreaForTire() As Double

    Property IsNoseGearTire() As Boolean
    Property X() As Length
    Property Y() As Length
    Property UseInAcn() As Boolean
    Property UseInBeta() As Boolean
    Property UseInEswl() As Boolean
    Property UseInLed() As Boolean
    Property UseInPcr() As Boolean
    Property UseInStress() As Boolean
    Property TireNumber() As Integer
    Property FixType() As String
    Property PercentLoad() As Double
    Property PressureForTire() As Pressure
    Property ContactAreaForTire() As Area
    Property ShapeRatioForTire() As Double
    Property ShapeType() As Integer
    Property uX() As Double
    Property uY() As Double
    Property uPressureForTire() As Double
    ''' <summary>
    ''' Unlike uPressureForTire, this has no setter; ContactAreaForTire is the settable form.
    ''' </summary>
    ReadOnly Property uContactAreaForTire() As Double

    Sub CopyFrom(source As IGearTire, bogieUIDMapping As Dictionary(Of String, String))
    Overloads Sub DeleteTire()
End Interface
