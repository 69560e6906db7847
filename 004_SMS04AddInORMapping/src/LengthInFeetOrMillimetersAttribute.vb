''' <summary>
''' Marks a length property whose English value is shown in feet and whose metric value is in
''' millimetres.
''' </summary>
<AttributeUsage(AttributeTargets.Property)>
Public NotInheritable Class LengthInFeetOrMillimetersAttribute
    Inherits Attribute
End Class
