' Reports structural results for a feature data record and adds an inspection date and a
' representative flag. It gives ACN/PCN ratios and strings, AGL as Mass and allowable passes, each
' with a thaw-weakened twin. It also gives a subgrade strength category and a string-keyed value
' dictionary.
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IHaveStructuralConditions
        Inherits IHaveAnInspectionDate
        Inherits IHaveRepresentative

        ReadOnly Property FeatureDataRecord() As IFeatureDataRecord
        ReadOnly Property StructuralConditionValues As Dictionary(Of String, Object)
        ReadOnly Property ACNPCN_Ratio As Double
        ReadOnly Property ACNPCN_Ratio_ThawWeakened As Double
        ReadOnly Property ACNString As String
        ReadOnly Property ACNString_ThawWeakened As String
        ReadOnly Property PCNString As String
        ReadOnly Property PCNString_ThawWeakened As String
        ReadOnly Property AGL As Mass
        ReadOnly Property AGL_ThawWeakened As Mass
        ReadOnly Property AllowablePasses As Double
        ReadOnly Property AllowablePasses_ThawWeakened As Double
        ReadOnly Property SubGradeStrengthCategory() As String
    End Interface

End Namespace
