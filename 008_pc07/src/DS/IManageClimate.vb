' Groups climate services: a Celsius-to-Fahrenheit conversion, plus frost and drainage managers.
Namespace DS
Public Interface IManageClimate
    Function Celsius2Fahrenheit(ByVal C As Double) As Double

    ReadOnly Property Frost As IManageFrost

    ReadOnly Property Drainage As IManageDrainage

End Interface 'IManageClimate
End Namespace
