''' <summary>
''' Supplies read-only text strings for each measured quantity, such as k-value, modulus, thickness,
''' load, temperature and area, for labelling units in the user interface.
''' </summary>
Public Interface IManageUIUnitText
    ReadOnly Property KValue() As String
    ReadOnly Property BearingCapacity() As String
    ReadOnly Property Modulus() As String
    ReadOnly Property Thickness() As String
    ReadOnly Property Penetration() As String
    ReadOnly Property Depth() As String
    ReadOnly Property Altitude() As String
    ReadOnly Property DryWeight() As String
    ReadOnly Property Load() As String
    ReadOnly Property ACCPCC() As String
    ReadOnly Property Temperature() As String
    ReadOnly Property Area As String
End Interface
