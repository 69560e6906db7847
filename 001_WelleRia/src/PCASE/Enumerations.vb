' Translates between the display strings or material type IDs used elsewhere in the program and
' the integer codes used for the PCASE format, with a few reverse lookups from code back to text.
' Every function is shared and stateless, so they can be called in any order. Most lookups send an
' unrecognized input to a fixed fallback code instead of raising an error, and that fallback often
' matches a real value. The text/code pairs are meant to be used together so that a value written
' out can be read back.
Imports pcToolsCore.StaticLibraryTypes

Namespace PCASE
Public NotInheritable Class Enumerations

    ''' <summary>
    ''' The private constructor means the class cannot be instantiated, so its shared functions are
    ''' reached only through the class name.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' The returned code is the digit that starts each label, so "4-F1" gives 4. The match is exact
    ''' and case-sensitive, and any other string, including an empty one, gives 0, the same code as
    ''' "0-NFS".
    ''' </summary>
    Public Shared Function GetFrostCodeEnumeration(Value As String) As Integer
        Select Case Value
            Case "0-NFS"
                Return 0
            Case "1-PFS1"
                Return 1
            Case "2-S1"
                Return 2
            Case "3-S2"
                Return 3
            Case "4-F1"
                Return 4
            Case "5-F2"
                Return 5
            Case "6-F3F4"
                Return 6
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Several type IDs share one code, for example PCCGW and PCCGC both give 5, so the result
    ''' cannot be mapped back to a single material type.
    ''' </summary>
    Public Shared Function GetFrostMaterialEnumerations( _
        mt As MaterialTypes.TypeIDs) As Integer
        Select Case mt
            Case MaterialTypes.TypeIDs.SAND
                Return 19
            Case MaterialTypes.TypeIDs.AggregateSurface
                Return 7
            Case MaterialTypes.TypeIDs.UCS
                Return 8
            Case MaterialTypes.TypeIDs.BASCA
                Return 9
            Case MaterialTypes.TypeIDs.Asphalt_Tender
                Return 18
            Case MaterialTypes.TypeIDs.AC
                Return 3
            Case MaterialTypes.TypeIDs.Bituminous_Surface
                Return 4
            Case MaterialTypes.TypeIDs.PCCGW, MaterialTypes.TypeIDs.PCCGC
                Return 5
            Case MaterialTypes.TypeIDs.PCCML, MaterialTypes.TypeIDs.PCCSC
                Return 14
            Case MaterialTypes.TypeIDs.PCC
                Return 0
            Case MaterialTypes.TypeIDs.ConcreteSurface
                Return 1
            Case MaterialTypes.TypeIDs.CrackedConcreteBase
                Return 2
            Case MaterialTypes.TypeIDs.FoamedAsphalt_Subbase
                Return 6
            Case MaterialTypes.TypeIDs.LEANCONCRETE
                Return 10
            Case MaterialTypes.TypeIDs.LeanConcreteSubbase
                Return 11
            Case MaterialTypes.TypeIDs.FLYSC
                Return 12
            Case MaterialTypes.TypeIDs.FLYML
                Return 13
            Case MaterialTypes.TypeIDs.LIMEML, MaterialTypes.TypeIDs.LIMESC
                Return 15
            Case MaterialTypes.TypeIDs.MillingStrategies
                Return 16
            Case MaterialTypes.TypeIDs.COHCUT, MaterialTypes.TypeIDs.COHFILL, MaterialTypes.TypeIDs.COHLCUT, MaterialTypes.TypeIDs.COHLFILL
                Return 17
            Case MaterialTypes.TypeIDs.RHMaterial
                Return 20
            Case MaterialTypes.TypeIDs.ACALLBIT, MaterialTypes.TypeIDs.ACG
                Return 21
            Case MaterialTypes.TypeIDs.ACS
                Return 22
            Case MaterialTypes.TypeIDs.UNKNOWN
                ' UNKNOWN gets 99, but a TypeID not listed here falls to 1, the same code as
                ' ConcreteSurface.
                Return 99
            Case Else
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' The match is exact and case-sensitive ("one" gives 0, not 1), and any unrecognized word
    ''' gives 0.
    ''' </summary>
    Public Shared Function GetBaseGroupEnumeration(Value As String) As Integer
        Select Case Value
            Case "One"
                Return 1
            Case "Two"
                Return 2
            Case "Three"
                Return 3
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' There is no Case Else, so an unmatched string falls out of the Select and the function
    ''' returns Integer's default of 0, the same code as "Flexible".
    ''' </summary>
    Public Shared Function GetPavementSurfaceCategoryEnumeration(Value As String) As Integer
        Select Case Value
            Case "Flexible"
                Return 0
            Case "Rigid"
                Return 1
            Case "Unsurfaced"
                Return 2
        End Select
    End Function

    Public Shared Function GetTrafficSurfaceCategoryEnumeration( _
        value As String) As Integer
        ' The work is done entirely by TrafficSurfaceCategory.UIDToEnumeration, so its handling of
        ' unknown or empty UIDs applies here too.
        Return TrafficSurfaceCategory.UIDToEnumeration(value)
    End Function

    Public Shared Function GetPavementSurfaceCategoryEnumerationFromPavementStructureType( _
        structureTypeUID As String) As Integer

        ' The string UID is first turned into a PavementStructureType.IDs value, which the Case
        ' lists below compare against MaterialTypes.TypeIDs members.
        Dim structuretype As PavementStructureType.IDs = _
            PavementStructureType.ConvertString2ID(structureTypeUID)

        ' Groups fall into 0, 1 or 2, and any structure type not listed in these three groups
        ' returns 3.
        Select Case structuretype
            Case MaterialTypes.TypeIDs.AC, _
                MaterialTypes.TypeIDs.Bituminous_Surface, MaterialTypes.TypeIDs.FoamedAsphalt_Subbase
                Return 0
            Case MaterialTypes.TypeIDs.UCS, _
                MaterialTypes.TypeIDs.BASCA, _
                        MaterialTypes.TypeIDs.PCCGW, _
                        MaterialTypes.TypeIDs.PCCML, _
                        MaterialTypes.TypeIDs.LEANCONCRETE
                Return 1
            Case MaterialTypes.TypeIDs.PCC, _
                    MaterialTypes.TypeIDs.ConcreteSurface, _
                MaterialTypes.TypeIDs.CrackedConcreteBase
                Return 2
            Case Else
                Return 3
        End Select
    End Function

    ''' <summary>
    ''' This mirrors GetBaseGroupEnumeration but runs to "Six"; it is case-sensitive, and an
    ''' unmatched word gives 0.
    ''' </summary>
    Public Shared Function GetSurfaceGroupEnumeration(Value As String) As Integer
        Select Case Value
            Case "One"
                Return 1
            Case "Two"
                Return 2
            Case "Three"
                Return 3
            Case "Four"
                Return 4
            Case "Five"
                Return 5
            Case "Six"
                Return 6
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' This is the inverse of GetSubgradeCategoryEnumeration. For example, 2 gives "2 - category
    ''' c", which converts back to 2, while an out-of-range 7 gives "0 - category a" and comes back
    ''' as 0.
    ''' </summary>
    Public Shared Function GetSubgradeCategoryText(Value As Integer) As String
        Select Case Value
            Case 0
                Return "0 - category a"
            Case 1
                Return "1 - category b"
            Case 2
                Return "2 - category c"
            Case 3
                Return "3 - category d"
            Case Else
                Return "0 - category a"
        End Select
    End Function

    ''' <summary>
    ''' The strings must match GetSubgradeCategoryText exactly, spaces around the dash included;
    ''' anything else gives 0.
    ''' </summary>
    Public Shared Function GetSubgradeCategoryEnumeration(Value As String) As Integer
        Select Case Value
            Case "0 - category a"
                Return 0
            Case "1 - category b"
                Return 1
            Case "2 - category c"
                Return 2
            Case "3 - category d"
                Return 3
            Case Else
                Return 0
        End Select
    End Function

    Public Shared Function GetTrafficPatternAnalysisEnumeration(Value As String) As Integer
        ' Only this exact string gives 0. Every other value, including an empty string or Nothing
        ' (which VB compares as empty), gives 1.
        If (Value = "0 - individual") Then
            Return 0
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Both the airfield labels and the roadway labels are accepted. Roadway "area roads" and "area
    ''' parking" reuse airfield codes 0 and 1, so the code alone does not show which labels it came
    ''' from.
    ''' </summary>
    Public Shared Function GetTrafficAreaEnumeration(Value As String) As Integer
        Select Case Value
            Case "0-A-RunwayEndsPrimaryTaxiways"
                Return 0
            Case "1-B-ParkingAreasAprons"
                Return 1
            Case "2-C-RnyInsideScndTaxiHanger"
                Return 2
            Case "3-D-RnwyEdgesOverruns"
                Return 3
            Case "1 - area parking"
                Return 1
            Case "0 - area roads"
                Return 0
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' PavementUse picks the label set, and outside "Airfield" any nonzero area counts as parking.
    ''' For example, ("Roadway/Parking", 3) gives "1 - area parking", which
    ''' GetTrafficAreaEnumeration reads back as 1, not 3.
    ''' </summary>
    Public Shared Function GetTrafficAreaText( _
        PavementUse As String, TrafficArea As Integer) As String
        If PavementUse = "Airfield" Then
            Select Case TrafficArea
                Case 0
                    Return "0-A-RunwayEndsPrimaryTaxiways"
                Case 1
                    Return "1-B-ParkingAreasAprons"
                Case 2
                    Return "2-C-RnyInsideScndTaxiHanger"
                Case 3
                    Return "3-D-RnwyEdgesOverruns"
                Case Else
                    Return "0-A-RunwayEndsPrimaryTaxiways"
            End Select
        Else
            If TrafficArea = 0 Then Return "0 - area roads"
            Return "1 - area parking"
        End If
    End Function

    ''' <summary>
    ''' Any string other than "Airfield" gives 1, so "xyz" maps to 1 and then to "Roadway/Parking"
    ''' through GetPavementUseText.
    ''' </summary>
    Public Shared Function GetPavementUseCategoryEnumeration( _
        Value As String) As Integer
        Select Case Value
            Case "Airfield"
                Return 0
            Case "Roadway/Parking"
                Return 1
            Case Else
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' This reverses GetPavementUseCategoryEnumeration, but the fallback runs the other way: every
    ''' integer except 1 gives "Airfield". For example, 5 gives "Airfield", which reads back as 0.
    ''' </summary>
    Friend Shared Function GetPavementUseText(Value As Integer) As String
        Select Case Value
            Case 1
                Return "Roadway/Parking"
            Case Else
                Return "Airfield"
        End Select
    End Function

    ''' <summary>
    ''' Unmatched text gives 1, which sits between the two named criteria codes.
    ''' </summary>
    Friend Shared Function GetRigidCriteriaEnumeration(Value As String) As Integer
        Select Case Value
            Case "Complete Failure"
                Return 2
            Case "First Crack"
                Return 0
            Case Else
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' ToLower makes the match case-insensitive, so "Three" gives 3. Unmatched text gives -1 rather
    ''' than the 0 used by the group functions. Because ToLower is called directly, a Nothing
    ''' argument raises a NullReferenceException.
    ''' </summary>
    Public Shared Function GetNumberEnumeration(Value As String) As Integer
        Select Case Value.ToLower
            Case "one"
                Return 1
            Case "two"
                Return 2
            Case "three"
                Return 3
            Case "four"
                Return 4
            Case "five"
                Return 5
            Case "six"
                Return 6
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' The same contract applies for digit strings "1" to "6"; ToLower leaves digits unchanged. The
    ''' match is exact, so " 1" or "01" gives -1.
    ''' </summary>
    Public Shared Function GetNumberEnumeration2(Value As String) As Integer
        Select Case Value.ToLower
            Case "1"
                Return 1
            Case "2"
                Return 2
            Case "3"
                Return 3
            Case "4"
                Return 4
            Case "5"
                Return 5
            Case "6"
                Return 6
            Case Else
                Return -1
        End Select
    End Function

End Class
End Namespace
