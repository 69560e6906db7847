Imports System.ComponentModel
Imports SMS04.ApplicationAddIns

''' <summary>
''' The calculated contact area is in the user's selected units, and the stored value is converted
''' from it.
''' </summary>
Public Interface CymeFenGearTire
    Inherits IHaveAnOwner, IHaveIdentity

    'converted from this readonly calculated value when tire is saved to database
    ReadOnly Property uCalculatedContactAreaForTire() As Double

    Sub CopyFrom(source As CymeFenGearTire, bogieUIDMapping As Dictionary(Of String, String))
    ''' <summary>
    ''' In GearTire, deleting also renumbers the vehicle's remaining tires.
    ''' </summary>
    Overloads Sub DeleteTire()
End Interface
