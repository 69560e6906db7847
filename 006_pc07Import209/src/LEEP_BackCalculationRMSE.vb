' Defines an old-to-new mapping for the destination table LEEP_BackCalculationRMSE, titled
' Backcalculation Errors, whose six destination fields all take no unit conversion.
Option Explicit On
Option Strict On
Friend Class LEEP_BackCalculationRMSE
    Inherits OldToNewMapping

    Friend Sub New()
        MyBase.New("",
           "LEEP_BackCalculationRMSE",
           "",
           "",
           "",
           "",
           "Backcalculation Errors",
           False)
        ' Each field mapping gets an empty source field name, like the blank source table and ID
        ' names passed to the base constructor above.
        Me.Add(New FieldMapping("", "UID_LEEPBackCalculationRMSE", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "UID_LEEPBackCalculation", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "BasinRMSE", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "ModulusRMSE", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "Iteration", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "Final", FieldMapping.UnitConversions.None))
    End Sub
End Class
