''' <summary>
''' Holds information about how to convert data from the old field name to the new field name and how to convert the units.
''' </summary>
Public Class FieldMapping

    ''' <summary>
    ''' MapFieldValues skips this mapping when either name is empty.
    ''' </summary>
    Public OldFieldName As String
    Public NewFieldName As String


    ''' <summary>
    ''' Each value needs a matching Case in OldToNewMapping.MapFieldValues, which calls the
    ''' Destination method of the same name. A value with no Case matches nothing, so the new column
    ''' keeps whatever the row held before mapping.
    ''' </summary>
    Enum UnitConversions
        None
        InchesToMillimeters
        FarenheightToCelsius
        mil2MicroM
        PoundForcePerSquareInch2MegaPascal
        PoundsPerCubicFoot2KilogramsPerCubicMeter
        PoundsPerCubicInch2KiloPascalsPerMillimeter
        KiloPascalsPerMillimeter2PoundsPerCubicInch
        PoundAvoirdupois2Kilogram
        PoundForce2KiloNewton
    End Enum
    Private mUnitConversion As UnitConversions
    ''' <summary>
    ''' Use this when the column is renamed between the old and new tables.
    ''' </summary>
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String, Optional ByVal UnitConversion As UnitConversions = UnitConversions.None)
        Me.OldFieldName = OldFieldName
        Me.NewFieldName = NewFieldName
        mUnitConversion = UnitConversion
    End Sub
    ''' <summary>
    ''' Use this when the column keeps its name: OldFieldName and NewFieldName both become
    ''' UnchangedFieldName.
    ''' </summary>
    Sub New(ByVal UnchangedFieldName As String, Optional ByVal UnitConversion As UnitConversions = UnitConversions.None)
        OldFieldName = UnchangedFieldName
        NewFieldName = UnchangedFieldName
        mUnitConversion = UnitConversion

    End Sub

    ''' <summary>
    ''' The property is read-only, so the conversion is fixed when the mapping is constructed.
    ''' </summary>
    ReadOnly Property UnitConversion As UnitConversions
        Get
            Return mUnitConversion
        End Get

    End Property

End Class

''' <summary>
''' Inches to millimeters
''' </summary>
Public Class FieldMappingIn2MM
    Inherits FieldMapping


    ''' <summary>
    ''' Uses the same column name in both tables, converted with InchesToMillimeters.
    ''' </summary>
    Sub New(ByVal UnchangedFieldName As String)
        MyBase.New(UnchangedFieldName, UnitConversions.InchesToMillimeters)

    End Sub
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String)
        MyBase.New(OldFieldName, NewFieldName, UnitConversions.InchesToMillimeters)
    End Sub

End Class
''' <summary>
''' This class and the subclasses below only fix the UnitConversion passed to the base constructors.
''' Naming rules are the same as for FieldMapping.
''' </summary>
Public Class FieldMappingPoundAvoirdupois2Kilogram
    Inherits FieldMapping


    Sub New(ByVal UnchangedFieldName As String)
        MyBase.New(UnchangedFieldName, UnitConversions.PoundAvoirdupois2Kilogram)

    End Sub
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String)
        MyBase.New(OldFieldName, NewFieldName, UnitConversions.PoundAvoirdupois2Kilogram)
    End Sub

End Class

'''<summary>
''' Pound force per square inch to mega pascal (1000kPascals = 1 MPa)
''' 
''' 1 pound (avoirdupois) force per square inch, abbreviated as psi,lbf/in² or lb/in2, is a unit of both pressure (symbol: PSI) and stress (symbol: psi). It is an imperial unit of pressure used in the United States. The total pressure or stress can be measured in units of force per unit area, such as pounds-force (lbf) per square inch (in2, sq in or psi). For example, a 100 lb weight resting evenly on a one square inch base exerts a stress of 100 psi on the base. Similarly, a three cubic inch cube of lead resting solidly on a one square inch base exerts 3.5 psi [sic].
'''</summary>
Public Class FieldMappingPoundForcePerSquareInch2MegaPascal
    Inherits FieldMapping


    Sub New(ByVal UnchangedFieldName As String)
        MyBase.New(UnchangedFieldName, UnitConversions.PoundForcePerSquareInch2MegaPascal)

    End Sub
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String)
        MyBase.New(OldFieldName, NewFieldName, UnitConversions.PoundForcePerSquareInch2MegaPascal)
    End Sub


End Class

Public Class FieldMappingPoundsPerCubicInch2KiloPascalsPerMillimeter
    Inherits FieldMapping


    Sub New(ByVal UnchangedFieldName As String)
        MyBase.New(UnchangedFieldName, UnitConversions.PoundsPerCubicInch2KiloPascalsPerMillimeter)

    End Sub
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String)
        MyBase.New(OldFieldName, NewFieldName, UnitConversions.PoundsPerCubicInch2KiloPascalsPerMillimeter)
    End Sub

End Class

Public Class FieldMappingKiloPascalsPerMillimeter2PoundsPerCubicInch
    Inherits FieldMapping


    Sub New(ByVal UnchangedFieldName As String)
        MyBase.New(UnchangedFieldName, UnitConversions.KiloPascalsPerMillimeter2PoundsPerCubicInch)

    End Sub
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String)
        MyBase.New(OldFieldName, NewFieldName, UnitConversions.KiloPascalsPerMillimeter2PoundsPerCubicInch)
    End Sub

End Class
Public Class FieldMappingPoundsPerCubicFoot2KilogramsPerCubicMeter
    Inherits FieldMapping


    Sub New(ByVal UnchangedFieldName As String)
        MyBase.New(UnchangedFieldName, UnitConversions.PoundsPerCubicFoot2KilogramsPerCubicMeter)

    End Sub
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String)
        MyBase.New(OldFieldName, NewFieldName, UnitConversions.PoundsPerCubicFoot2KilogramsPerCubicMeter)
    End Sub

End Class

Public Class FieldMappingFarenheightToCelsius
    Inherits FieldMapping


    Sub New(ByVal UnchangedFieldName As String)
        MyBase.New(UnchangedFieldName, UnitConversions.FarenheightToCelsius)

    End Sub
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String)
        MyBase.New(OldFieldName, NewFieldName, UnitConversions.FarenheightToCelsius)
    End Sub
End Class


Public Class FieldMappingmil2MicroM
    Inherits FieldMapping


    Sub New(ByVal UnchangedFieldName As String)
        MyBase.New(UnchangedFieldName, UnitConversions.mil2MicroM)

    End Sub
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String)
        MyBase.New(OldFieldName, NewFieldName, UnitConversions.mil2MicroM)
    End Sub
End Class

Public Class FieldMappingPoundForce2KiloNewton
    Inherits FieldMapping


    Sub New(ByVal UnchangedFieldName As String)
        MyBase.New(UnchangedFieldName, UnitConversions.PoundForce2KiloNewton)

    End Sub
    Sub New(ByVal OldFieldName As String, ByVal NewFieldName As String)
        MyBase.New(OldFieldName, NewFieldName, UnitConversions.PoundForce2KiloNewton)
    End Sub
End Class
