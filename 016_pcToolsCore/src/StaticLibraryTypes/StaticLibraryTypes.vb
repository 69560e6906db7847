' Defines fixed string keys, enums and small converters for the pavement, traffic, material and
' analysis choices used across the program, plus registries of selectable calculation options.
' Most classes only hold string constants that callers store and compare. PavementStructureType
' adds an enum, two-way string conversion and category tests, and several classes map small
' integers to their keys. The EM option classes share one generic base: each builds a private
' singleton whose constructor registers option objects into a per-type shared list, and callers
' then look options up by UniqueID.
Imports System.Diagnostics.CodeAnalysis


Namespace pcToolsCore.StaticLibraryTypes

''' <summary>
''' Each structure exists in three forms: a stored string key, an enum value and category
''' predicates. The converters below keep the first two in step.
''' </summary>
Public NotInheritable Class PavementStructureType

#Region "UniqueIDs"
  ''' <summary>
  ''' The number before the dash in each key equals the enum value of the same name, e.g. "3 - PCC
  ''' overlay over PCC" and IDs.PCCOverlayOverPCC = 3. Keep the two in step when adding members,
  ''' because ConvertString2ID and ConvertID2String pair them by name.
  ''' </summary>
  Public Class UniqueIDs
    Public Const Flexible As String = "0 - flexible"
    Public Const Rigid As String = "1 - rigid"
    Public Const ACOverlayOverPCC As String = "2 - AC Overlay Over PCC"
    Public Const PCCOverlayOverPCC As String = "3 - PCC overlay over PCC"
    Public Const Unsurfaced As String = "4 - unsurfaced"
    Public Const Mat As String = "5 - mat"
    Public Const UnsurfacedStabilized As String = "6 - Unsurfaced Stabilized"
    Public Const PCCOverlayOverAC As String = "7 - PCC Overlay Over AC"
    Public Const ACOverlayOverAC As String = "8 - AC overlay Over AC"
    Public Const ShouldersFlexible As String = "9 - Shoulders Flexible"
    Public Const ShouldersRigid As String = "10 - Shoulders Rigid"
    Public Const Unknown As String = "99 - Unknown"
  End Class '// pcToolsCore.StaticLibraryTypes.PavementStructureType.UniqueIDs
#End Region

#Region "IDs"
  ''' <summary>
  ''' Members without an explicit value count up from 0, so Flexible = 0 through ShouldersRigid =
  ''' 10, matching the key prefixes.
  ''' </summary>
  <SuppressMessage("Microsoft.Design", "CA1008:EnumsShouldHaveZeroValue")>
  Public Enum IDs
    Flexible
    Rigid
    ACOverlayOverPCC
    PCCOverlayOverPCC
    Unsurfaced
    Mat
    UnsurfacedStabilized
    PCCOverlayOverAC
    ACOverlayOverAC
    ShouldersFlexible
    ShouldersRigid
    ''' <summary>
    ''' The jump to 99 keeps Unknown clear of the 0 to 10 range, so new structure types can be added
    ''' after ShouldersRigid without renumbering it.
    ''' </summary>
    Unknown = 99
  End Enum
#End Region

#Region "Static Helper Functions - Decision Functions"
  ''' <summary>
  ''' Returns True for the four overlay types only. An overlay still counts in IsRigidStructure or
  ''' IsFlexibleStructure, so ACOverlayOverAC is both overlay and flexible.
  ''' </summary>
  Public Shared Function IsOverlayStructure(ByVal whichOne As PavementStructureType.IDs) As Boolean
    Return (whichOne = PavementStructureType.IDs.ACOverlayOverAC Or _
            whichOne = PavementStructureType.IDs.ACOverlayOverPCC Or _
            whichOne = PavementStructureType.IDs.PCCOverlayOverAC Or _
            whichOne = PavementStructureType.IDs.PCCOverlayOverPCC)
  End Function

  ''' <summary>
  ''' An overlay is rigid when PCC appears on either side, so ACOverlayOverPCC and PCCOverlayOverAC
  ''' both return True. Mat, Unsurfaced, UnsurfacedStabilized and Unknown return False here and in
  ''' IsFlexibleStructure.
  ''' </summary>
  Public Shared Function IsRigidStructure(ByVal whichOne As PavementStructureType.IDs) As Boolean
    Return (whichOne = PavementStructureType.IDs.ACOverlayOverPCC Or _
            whichOne = PavementStructureType.IDs.Rigid Or _
            whichOne = PavementStructureType.IDs.PCCOverlayOverAC Or _
            whichOne = PavementStructureType.IDs.PCCOverlayOverPCC Or _
            whichOne = PavementStructureType.IDs.ShouldersRigid)
  End Function

  ''' <summary>
  ''' Only ACOverlayOverAC qualifies as a flexible overlay, because every overlay involving PCC is
  ''' classed as rigid. For example, IDs.ACOverlayOverPCC (2) gives False here and True in
  ''' IsRigidStructure.
  ''' </summary>
  Public Shared Function IsFlexibleStructure(ByVal whichOne As PavementStructureType.IDs) As Boolean
    Return (whichOne = PavementStructureType.IDs.ACOverlayOverAC Or _
            whichOne = PavementStructureType.IDs.Flexible Or _
            whichOne = PavementStructureType.IDs.ShouldersFlexible)
  End Function

  ''' <summary>
  ''' Only the plain Unsurfaced member matches. UnsurfacedStabilized (6) returns False, so a caller
  ''' wanting both must test it separately.
  ''' </summary>
  Public Shared Function IsUnsurfacedStructure(ByVal whichOne As PavementStructureType.IDs) As Boolean
    Return (whichOne = PavementStructureType.IDs.Unsurfaced)
  End Function
#End Region

#Region "Static Helper Functions - Type Conversions"
  ''' <summary>
  ''' Parses a stored key back to the enum. It never throws: blank, null or unrecognized text all
  ''' come back as IDs.Unknown, so a caller cannot tell a genuine "99 - Unknown" from bad input by
  ''' the result alone.
  ''' </summary>
  Public Shared Function ConvertString2ID(ByVal UID As String) As PavementStructureType.IDs
    Dim returnVal As PavementStructureType.IDs
    Dim TrimmedUID As String
    ' Trim strips surrounding spaces, so "  1 - rigid " matches "1 - rigid" and yields IDs.Rigid.
    ' Trim from the VB runtime turns Nothing into an empty string, which then falls through to
    ' Case Else.
    TrimmedUID = Trim(UID)
    Select Case TrimmedUID
      Case PavementStructureType.UniqueIDs.Flexible : returnVal = PavementStructureType.IDs.Flexible
      Case PavementStructureType.UniqueIDs.Rigid : returnVal = PavementStructureType.IDs.Rigid
      Case PavementStructureType.UniqueIDs.ACOverlayOverPCC : returnVal = PavementStructureType.IDs.ACOverlayOverPCC
      Case PavementStructureType.UniqueIDs.PCCOverlayOverPCC : returnVal = PavementStructureType.IDs.PCCOverlayOverPCC
      Case PavementStructureType.UniqueIDs.Unsurfaced : returnVal = PavementStructureType.IDs.Unsurfaced
      Case PavementStructureType.UniqueIDs.Mat : returnVal = PavementStructureType.IDs.Mat
      Case PavementStructureType.UniqueIDs.UnsurfacedStabilized : returnVal = PavementStructureType.IDs.UnsurfacedStabilized
      Case PavementStructureType.UniqueIDs.PCCOverlayOverAC : returnVal = PavementStructureType.IDs.PCCOverlayOverAC
      Case PavementStructureType.UniqueIDs.ACOverlayOverAC : returnVal = PavementStructureType.IDs.ACOverlayOverAC
      Case PavementStructureType.UniqueIDs.ShouldersFlexible : returnVal = PavementStructureType.IDs.ShouldersFlexible
      Case PavementStructureType.UniqueIDs.ShouldersRigid : returnVal = PavementStructureType.IDs.ShouldersRigid
      Case PavementStructureType.UniqueIDs.Unknown : returnVal = PavementStructureType.IDs.Unknown
      ' The fallback for any text that is not exactly one of the keys above after trimming.
      Case Else : returnVal = PavementStructureType.IDs.Unknown
    End Select
    Return returnVal
  End Function

  ''' <summary>
  ''' Inverse of ConvertString2ID. For every named member, converting to the string and back returns
  ''' the same ID.
  ''' </summary>
  Public Shared Function ConvertID2String(ByVal ID As PavementStructureType.IDs) As String
    Dim returnVal As String
    Select Case ID
      Case PavementStructureType.IDs.Flexible : returnVal = PavementStructureType.UniqueIDs.Flexible
      Case PavementStructureType.IDs.Rigid : returnVal = PavementStructureType.UniqueIDs.Rigid
      Case PavementStructureType.IDs.ACOverlayOverPCC : returnVal = PavementStructureType.UniqueIDs.ACOverlayOverPCC
      Case PavementStructureType.IDs.PCCOverlayOverPCC : returnVal = PavementStructureType.UniqueIDs.PCCOverlayOverPCC
      Case PavementStructureType.IDs.Unsurfaced : returnVal = PavementStructureType.UniqueIDs.Unsurfaced
      Case PavementStructureType.IDs.Mat : returnVal = PavementStructureType.UniqueIDs.Mat
      Case PavementStructureType.IDs.UnsurfacedStabilized : returnVal = PavementStructureType.UniqueIDs.UnsurfacedStabilized
      Case PavementStructureType.IDs.PCCOverlayOverAC : returnVal = PavementStructureType.UniqueIDs.PCCOverlayOverAC
      Case PavementStructureType.IDs.ACOverlayOverAC : returnVal = PavementStructureType.UniqueIDs.ACOverlayOverAC
      Case PavementStructureType.IDs.ShouldersFlexible : returnVal = PavementStructureType.UniqueIDs.ShouldersFlexible
      Case PavementStructureType.IDs.ShouldersRigid : returnVal = PavementStructureType.UniqueIDs.ShouldersRigid
      Case PavementStructureType.IDs.Unknown : returnVal = PavementStructureType.UniqueIDs.Unknown
      ' Reached only for an integer cast to IDs that names no member, e.g. CType(50, IDs). Unlike
      ' ConvertString2ID, this direction throws instead of returning Unknown.
      Case Else : Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-8, 99]")
    End Select
    Return returnVal
  End Function
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.PavementStructureType



''' <summary>
''' Holds only the four overlay keys; there is no enum or converter, so callers compare these
''' strings directly.
''' </summary>
Public NotInheritable Class DesignOverlayType

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const ACoverAC As String = "AC/AC"
    Public Const ACoverPCC As String = "AC/PCC"
    Public Const PCCoverAC As String = "PCC/AC"
    Public Const PCCoverPCC As String = "PCC/PCC"
  End Class '// pcToolsCore.StaticLibraryTypes.DesignOverlayType.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.DesignOverlayType


''' <summary>
''' The digit before each dash equals the integer that Convert takes, e.g. 4 gives "4-F1".
''' </summary>
Public NotInheritable Class FrostTypeCode

#Region "UniqueIds"
  Public Class UniqueIds
    Public Const NFS As String = "0-NFS"
    Public Const PFS1 As String = "1-PFS1"
    Public Const S1 As String = "2-S1"
    Public Const S2 As String = "3-S2"
    Public Const F1 As String = "4-F1"
    Public Const F2 As String = "5-F2"
    Public Const F3F4 As String = "6-F3F4"

    ''' <summary>
    ''' Maps 0 through 6 to the keys in order. Any other value, including negatives, throws
    ''' InvalidOperationException, so callers should range-check first.
    ''' </summary>
    Public Shared Function Convert(ByVal ID As Integer) As String
      Select Case ID
        Case 0 : Return NFS
        Case 1 : Return PFS1
        Case 2 : Return S1
        Case 3 : Return S2
        Case 4 : Return F1
        Case 5 : Return F2
        Case 6 : Return F3F4
        Case Else
          Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-6]")
      End Select
    End Function
  End Class
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.FrostTypeCode


''' <summary>
''' Keys that name the design calculation models; these also serve as option-group names in the EM
''' registries below. This class, unlike its neighbours, is not NotInheritable.
''' </summary>
Public Class DesignPavementCalculationModelType

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const CBR_PavementCalculationModel As String = "CBR_CalculationModel"
    Public Const K_PavementCalculationModel As String = "K_CalculationModel"
    Public Const LayeredElastic_PavementCalculationModel As String = "LE_CalculationModel"
  End Class '// pcToolsCore.StaticLibraryTypes.DesignPavementCalculationModelType.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.DesignPavementCalculationModelType


Public NotInheritable Class CalculateOverlay

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Yes As String = "Yes"
    Public Const No As String = "No"
    Public Const Maybe As String = "Maybe"
  End Class '// pcToolsCore.StaticLibraryTypes.CalculateOverlay.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.CalculateOverlay


''' <summary>
''' Keeps stored keys and display names apart because one pair differs in text.
''' </summary>
Public NotInheritable Class RigidCriteria

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const FirstCrack As String = "First Crack"
    ''' <summary>
    ''' The key is "Shatter Slab" but the display name is "Shattered Slab", so comparing a stored
    ''' key against Names.ShatteredSlab never matches; use UniqueIDs for lookups.
    ''' </summary>
    Public Const ShatteredSlab As String = "Shatter Slab"
    Public Const CompleteFailure As String = "Complete Failure"
  End Class '// pcToolsCore.StaticLibraryTypes.RigidCriteria.UniqueIDs
#End Region

#Region "Names"
  Public Class Names
    Public Const FirstCrack As String = "First Crack"
    Public Const ShatteredSlab As String = "Shattered Slab"
    Public Const CompleteFailure As String = "Complete Failure"
  End Class '// pcToolsCore.StaticLibraryTypes.RigidCriteria.Names
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.RigidCriteria


Public NotInheritable Class Vehicle

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Aircraft As String = "Aircraft"
    Public Const Ground As String = "Ground"
  End Class '// pcToolsCore.StaticLibraryTypes.Vehicle.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.Vehicle


''' <summary>
''' Two keys only; the empty IDs region means no integer converter exists for this choice.
''' </summary>
Public NotInheritable Class DesignPeriod

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const MultiplePeriods As String = "MultiplePeriods"
    Public Const SinglePeriod As String = "SinglePeriod"
  End Class '// pcToolsCore.StaticLibraryTypes.DesignPeriod.UniqueIDs
#End Region

#Region "IDs"
#End Region 'IDs

End Class '// pcToolsCore.StaticLibraryTypes.DesignPeriod


Public NotInheritable Class ConditionCategory

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Excellent As String = "Excellent"
    Public Const Good As String = "Good"
    Public Const Fair As String = "Fair"
    Public Const Poor As String = "Poor"
    Public Const Unsatisfactory As String = "Unsatisfactory"
  End Class '// pcToolsCore.StaticLibraryTypes.ConditionCategory.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.ConditionCategory


''' <summary>
''' Month keys are the three-letter English abbreviations as plain text. Nothing here orders them or
''' converts them to month numbers.
''' </summary>
Public NotInheritable Class ThawSeason

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Jan As String = "Jan"
    Public Const Feb As String = "Feb"
    Public Const Mar As String = "Mar"
    Public Const Apr As String = "Apr"
    Public Const May As String = "May"
    Public Const Jun As String = "Jun"
    Public Const Jul As String = "Jul"
    Public Const Aug As String = "Aug"
    Public Const Sep As String = "Sep"
    Public Const Oct As String = "Oct"
    Public Const Nov As String = "Nov"
    Public Const Dec As String = "Dec"
  End Class '// pcToolsCore.StaticLibraryTypes.ThawSeason.UniqueIDs
#End Region

#Region "IDs"
#End Region 'IDs

End Class '// pcToolsCore.StaticLibraryTypes.ThawSeason


''' <summary>
''' Traffic keys use the same "number - name" form as PavementStructureType.
''' </summary>
Public NotInheritable Class TrafficPatternType

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Individual As String = "0 - individual"
    Public Const Mixed As String = "1 - mixed"
  End Class '// pcToolsCore.StaticLibraryTypes.TrafficPatternType.UniqueIDs

#End Region

#Region "Methods"
  ''' <summary>
  ''' 0 gives Individual and 1 gives Mixed; any other value throws InvalidOperationException.
  ''' </summary>
  Public Shared Function Convert(ByVal ID As Integer) As String
    Select Case ID
      Case 0 : Return UniqueIDs.Individual
      Case 1 : Return UniqueIDs.Mixed
      Case Else : Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-1]")
    End Select
  End Function
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.TrafficPatternType


''' <summary>
''' Two rut-depth criteria keys for unsurfaced pavement, stored as short words rather than numbers.
''' </summary>
Public NotInheritable Class UnsurfacedCriteriaType

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const OneInchRutDepth As String = "OneInch"
    Public Const ThreeInchRutDepth As String = "ThreeInch"
  End Class '// pcToolsCore.StaticLibraryTypes.UnsurfacedCriteriaType.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.UnsurfacedCriteriaType


''' <summary>
''' Analysis-type keys; the stored text equals the member name.
''' </summary>
Public NotInheritable Class EvaluationAnalysisType

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const APE As String = "APE"
    Public Const LEEP As String = "LEEP"
    Public Const PPD As String = "PPD"
  End Class '// pcToolsCore.StaticLibraryTypes.EvaluationAnalysisType.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.EvaluationAnalysisType


Public NotInheritable Class LoadReductionConditionType

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const GoodPoor As String = "GoodPoor"
    Public Const VeryPoorFailed As String = "VeryPoorFailed"
  End Class '// pcToolsCore.StaticLibraryTypes.LoadReductionConditionType.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.LoadReductionConditionType


''' <summary>
''' Several keys are shortened forms of their member names, e.g. FlexuralStrength is stored as
''' "Flex" and Temperature as "Temp". Compare against these constants rather than the member names.
''' </summary>
Public NotInheritable Class ModulusCalculationType

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const BackCalc As String = "BackCalc"
    Public Const FlexuralStrength As String = "Flex"
    Public Const Temperature As String = "Temp"
    Public Const En1 As String = "EN1"
    Public Const Manual As String = "Manual"
    Public Const TemperatureAvg As String = "TempAvg"
    Public Const TemperaturePerDrop As String = "TempPerDrop"

  End Class '// pcToolsCore.StaticLibraryTypes.ModulusCalculationType.UniqueIDs

#End Region

End Class '// pcToolsCore.StaticLibraryTypes.ModulusCalculationType


''' <summary>
''' Thickness numbering is one-based here: UniqueIDs hold the words One to Three.
''' </summary>
Public NotInheritable Class BaseThicknessNumber

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const One As String = "One"
    Public Const Two As String = "Two"
    Public Const Three As String = "Three"
  End Class '// pcToolsCore.StaticLibraryTypes.BaseThicknessNumber.UniqueIDs
#End Region

#Region "Methods"
  ''' <summary>
  ''' Accepts 1 to 3 only; 0 is not valid and throws, unlike the zero-based converters in this file.
  ''' </summary>
  Public Shared Function Convert(ByVal ID As Integer) As String
    Select Case ID
      Case 1 : Return UniqueIDs.One
      Case 2 : Return UniqueIDs.Two
      Case 3 : Return UniqueIDs.Three
      Case Else
        Throw New InvalidOperationException("ID provided does not fall within expected parameters [1-3]")
    End Select
  End Function
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.BaseThicknessNumber


''' <summary>
''' Same word keys as BaseThicknessNumber, extended to Six; "One" in either class is the same
''' string, so the class chosen gives the meaning.
''' </summary>
Public NotInheritable Class SurfaceThicknessNumber

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const One As String = "One"
    Public Const Two As String = "Two"
    Public Const Three As String = "Three"
    Public Const Four As String = "Four"
    Public Const Five As String = "Five"
    Public Const Six As String = "Six"
  End Class '// pcToolsCore.StaticLibraryTypes.SurfaceThicknessNumber.UniqueIDs
#End Region

#Region "Methods"
  ''' <summary>
  ''' Accepts 1 to 6; anything else, including 0, throws InvalidOperationException.
  ''' </summary>
  Public Shared Function Convert(ByVal ID As Integer) As String
    Select Case ID
      Case 1 : Return UniqueIDs.One
      Case 2 : Return UniqueIDs.Two
      Case 3 : Return UniqueIDs.Three
      Case 4 : Return UniqueIDs.Four
      Case 5 : Return UniqueIDs.Five
      Case 6 : Return UniqueIDs.Six
      Case Else
        Throw New InvalidOperationException("ID provided does not fall within expected parameters [1-6]")
    End Select
  End Function
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.SurfaceThicknessNumber


''' <summary>
''' Ground-vehicle kinds as plain-word keys; this class has no converter despite its region name.
''' </summary>
Public NotInheritable Class GroundVehicleType

#Region "Methods"
  Public Class UniqueIDs
    Public Const Wheeled As String = "Wheeled"
    Public Const Forklift As String = "Forklift"
    Public Const Tracked As String = "Tracked"
  End Class '// pcToolsCore.StaticLibraryTypes.GroundVehicleType.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.GroundVehicleType

''' <summary>
''' Shape keys, stored as plain words.
''' </summary>
Public NotInheritable Class ShapeType

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Ellipse As String = "Ellipse"
    Public Const Rectangle As String = "Rectangle"
  End Class '// pcToolsCore.StaticLibraryTypes.ShapeType.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.ShapeType


''' <summary>
''' "Contact Area" contains a space, so it must be matched exactly, not against a spaceless form.
''' </summary>
Public NotInheritable Class FixType

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Pressure As String = "Pressure"
    Public Const ContactArea As String = "Contact Area"
  End Class '// pcToolsCore.StaticLibraryTypes.FixType.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.FixType


''' <summary>
''' Both this class and EffectivePorosity define UserDefined as "UserDefined", so a stored value
''' alone does not show which setting it belongs to.
''' </summary>
Public NotInheritable Class PermeabilityOfDrainageMaterial

#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const OGM As String = "OGM"
    Public Const RDM As String = "RDM"
    Public Const UserDefined As String = "UserDefined"
  End Class '// pcToolsCore.StaticLibraryTypes.PermeabilityOfDrainageMaterial.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.PermeabilityOfDrainageMaterial

''' <summary>
''' Stored keys are shorter than the member names, e.g. BankRunSandsGravels is stored as
''' "SandsGravels".
''' </summary>
Public NotInheritable Class EffectivePorosity
#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const BankRunSandsGravels As String = "SandsGravels"
    Public Const UniformGradedMediumToCoarseSands As String = "MediumToCoarseSands"
    Public Const UniformGradedAggregate As String = "Aggregate"
    Public Const UserDefined As String = "UserDefined"
  End Class '// pcToolsCore.StaticLibraryTypes.EffectivePorosity.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.EffectivePorosity


#Region "---------------ObsoleteFEATypes----------------------------------------"
''' <summary>
''' Hammer keys in "number - name" form; no integer converter is provided here.
''' </summary>
Public NotInheritable Class DCPHammer
#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Large As String = "0 - Large"
    Public Const Small As String = "1 - Small"
  End Class '// pcToolsCore.StaticLibraryTypes.DCPHammer.UniqueIDs
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.DCPHammer

<Obsolete()>
Public NotInheritable Class DCPSurface
#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Asphalt As String = "0 - Asphalt"
    Public Const PCC As String = "1 - PCC"
    Public Const Unsurfaced As String = "2 - Unsurfaced"
  End Class '// pcToolsCore.StaticLibraryTypes.DCPSurface.UniqueIDs
#End Region

#Region "Methods"
  ''' <summary>
  ''' 0, 1 and 2 map to Asphalt, PCC and Unsurfaced; other values throw InvalidOperationException.
  ''' </summary>
  Public Shared Function Convert(ByVal ID As Integer) As String
    Select Case ID
      Case 0 : Return UniqueIDs.Asphalt
      Case 1 : Return UniqueIDs.PCC
      Case 2 : Return UniqueIDs.Unsurfaced
      Case Else : Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-2]")
    End Select
  End Function
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.DCPSurface

Public NotInheritable Class DCPStrength
#Region "UniqueIDs"
  Public Class UniqueIDs
    Public Const Modulus As String = "0 - Modulus"
    Public Const K As String = "1 - K"
    Public Const CBR As String = "2 - CBR"
    Public Const BearingCapacity As String = "3 - Bearing Capacity"
  End Class '// pcToolsCore.StaticLibraryTypes.DCPStrength.UniqueIDs
#End Region

#Region "Methods"
  ''' <summary>
  ''' Maps 0 to 3 onto Modulus, K, CBR and BearingCapacity in that order; other values throw
  ''' InvalidOperationException.
  ''' </summary>
  Public Shared Function Convert(ByVal ID As Integer) As String
    Select Case ID
      Case 0 : Return UniqueIDs.Modulus
      Case 1 : Return UniqueIDs.K
      Case 2 : Return UniqueIDs.CBR
      Case 3 : Return UniqueIDs.BearingCapacity
      Case Else : Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-3]")
    End Select
  End Function
#End Region

End Class '// pcToolsCore.StaticLibraryTypes.DCPStrength
#End Region '------------------------------------------------------------------------


''' <summary>
''' Generic registry base: each derived options class closes it over its own option type. Because
''' shared fields in a generic class exist once per closed type, the CBR, K, LE, modulus-reduction
''' and vehicle registries each get a separate list.
''' </summary>
Public Class EMCalculationOptionsBase(Of CalculationOptionType As EMCalculationOptionBase)

  ''' <summary>
  ''' Filled only by AddOption, which the derived singleton's constructor calls; before that
  ''' singleton is created the list is empty.
  ''' </summary>
  Protected Shared mOptionsList As New List(Of CalculationOptionType)

  ''' <summary>
  ''' Returns the shared list itself, not a copy, in registration order.
  ''' </summary>
  Public Shared ReadOnly Property OptionsList() As IList(Of CalculationOptionType)
    Get
      Return mOptionsList
    End Get
  End Property

  ''' <summary>
  ''' A linear scan that returns the first option whose UniqueID equals the argument, or Nothing
  ''' when none does. If two options ever shared a key, the earlier registration would always win.
  ''' </summary>
  Public Shared ReadOnly Property Item(ByVal uniqueID As String) As CalculationOptionType
    Get
      For Each calcOption As CalculationOptionType In mOptionsList
        If (calcOption.UniqueID = uniqueID) Then
          Return calcOption
        End If
      Next
      Return Nothing
    End Get
  End Property

  ''' <summary>
  ''' Uses the same scan as Item but only reports whether a match exists, so Item returns Nothing
  ''' exactly when this returns False.
  ''' </summary>
  Public Shared ReadOnly Property Contains(ByVal uniqueID As String) As Boolean
    Get
      For Each calcOption As CalculationOptionType In mOptionsList
        If (calcOption.UniqueID = uniqueID) Then
          Return True
        End If
      Next
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Appends without checking for duplicates; each derived constructor is private and runs once for
  ''' its singleton, so each option is added once.
  ''' </summary>
  Protected Shared Sub AddOption(ByVal optionToAdd As CalculationOptionType)
    mOptionsList.Add(optionToAdd)
  End Sub

End Class


''' <summary>
''' Immutable descriptor of one selectable option: the key that is stored and looked up, plus
''' display name and description.
''' </summary>
Public Class EMCalculationOptionBase

  Private mUniqueID As String
  Private mName As String
  Private mDescription As String

  ''' <summary>
  ''' Protected, so only subclasses create descriptors. The three values are fixed here because no
  ''' setters exist.
  ''' </summary>
  Protected Sub New(ByVal uniqueID As String, ByVal name As String, ByVal description As String)
    Me.mUniqueID = uniqueID
    mName = name
    mDescription = description
  End Sub

  Public ReadOnly Property UniqueID() As String
    Get
      Return mUniqueID
    End Get
  End Property

  Public ReadOnly Property Name() As String
    Get
      Return mName
    End Get
  End Property

  Public ReadOnly Property Description() As String
    Get
      Return mDescription
    End Get
  End Property

End Class

#Region "CBR"
''' <summary>
''' Registry of the CBR options. Reading CBRCalculationOptions forces creation of the singleton,
''' which registers the options into the shared list.
''' </summary>
Public NotInheritable Class EMCBRCalculationOptions
  Inherits EMCalculationOptionsBase(Of EMCBRCalcluationOption)

  ''' <summary>
  ''' Creating this instance runs the private constructor, the only place these options are
  ''' registered.
  ''' </summary>
  Private Shared mSingleton As New EMCBRCalculationOptions
  Public Shared ReadOnly Property CBRCalculationOptions() As EMCBRCalculationOptions
    Get
      Return mSingleton
    End Get
  End Property

  ''' <summary>
  ''' Registration order, Alpha then Hybrid, is the order OptionsList returns.
  ''' </summary>
  Private Sub New()
    MyBase.AddOption(New UseAlphaCriteria)
    MyBase.AddOption(New UseHybridCriteria)
  End Sub

  ''' <summary>
  ''' Shared fields rather than constants, so they can be used only as values, never in constant
  ''' expressions. Each option subclass passes its key from here to the base constructor.
  ''' </summary>
  Public Class UniqueIDs

    Public Shared AlphaCriteria As String = "0 - UseAlphaCriteria"
    Public Shared HybridCriteria As String = "1 - UseAlphaBetaHybridCriteria"

    Public Sub New()
    End Sub

  End Class '// pcToolsCore.StaticLibraryTypes.EMCBRCalculationOptions.UniqueIDs

End Class

''' <summary>
''' Narrows the generic registry to CBR options; its Friend constructor means only this assembly can
''' define and create them.
''' </summary>
Public MustInherit Class EMCBRCalcluationOption
  Inherits EMCalculationOptionBase
  Friend Sub New(ByVal uniqueID As String, name As String, description As String)
    MyBase.New(uniqueID, name, description)
  End Sub
End Class

''' <summary>
''' Option registered first in the CBR registry, under the AlphaCriteria key.
''' </summary>
Public Class UseAlphaCriteria
  Inherits EMCBRCalcluationOption
  Friend Sub New()
    MyBase.New(EMCBRCalculationOptions.UniqueIDs.AlphaCriteria, "Alpha", "Use the alpha criteria (pre 2.09.07)")
  End Sub
End Class

''' <summary>
''' Second CBR option, keyed by HybridCriteria.
''' </summary>
Public Class UseHybridCriteria
  Inherits EMCBRCalcluationOption
  Friend Sub New()
    MyBase.New(EMCBRCalculationOptions.UniqueIDs.HybridCriteria, "Hybrid Alpha/Beta", "PCASE 7 default. Use the hybrid alpha/beta criteria")
  End Sub
End Class
#End Region

#Region "K"
''' <summary>
''' Registry for the K model, built like the CBR one, with one option.
''' </summary>
Public NotInheritable Class EMKCalculationOptions
  Inherits EMCalculationOptionsBase(Of EMKCalculationOption)

  Private Shared mSingleton As New EMKCalculationOptions
  Public Shared ReadOnly Property KCalculationOptions() As EMKCalculationOptions
    Get
      Return mSingleton
    End Get
  End Property


  ''' <summary>
  ''' Registers the single K option, so OptionsList here always has one entry.
  ''' </summary>
  Private Sub New()
    MyBase.AddOption(New PCASE7Default)
  End Sub


  Public Class UniqueIDs

    Public Shared PCASE7Default As String = "0 - UsePCASE7Default"

    Public Sub New()
    End Sub

  End Class '// pcToolsCore.StaticLibraryTypes.EMKCalculationOptions.UniqueIDs

End Class

Public MustInherit Class EMKCalculationOption
  Inherits EMCalculationOptionBase
  Friend Sub New(ByVal uniqueID As String, name As String, description As String)
    MyBase.New(uniqueID, name, description)
  End Sub
End Class

Public Class PCASE7Default
  Inherits EMKCalculationOption
  Friend Sub New()
    MyBase.New(EMKCalculationOptions.UniqueIDs.PCASE7Default, "PCASE 7 Default", "Currently the only available option")
  End Sub
End Class
#End Region

#Region "LE"
''' <summary>
''' Registry for the layered-elastic model; lookups by Item and Contains use UniqueID, so the
''' registration order noted below affects only OptionsList.
''' </summary>
Public NotInheritable Class EMLECalculationOptions
  Inherits EMCalculationOptionsBase(Of EMLECalculationOption)

  Private Shared mSingleton As New EMLECalculationOptions
  Public Shared ReadOnly Property LECalculationOptions() As EMLECalculationOptions
    Get
      Return mSingleton
    End Get
  End Property


  ''' <summary>
  ''' BELBEVIO5 is registered first and YULEA second, while the UniqueID prefixes run the other way ("1 -
  ''' BELBEVIO5Method", "0 - YULEAMethod"). Here an OptionsList index does not equal the prefix number.
  ''' </summary>
  Private Sub New()
    MyBase.AddOption(New BELBEVIO5Method)
    MyBase.AddOption(New YULEAMethod)
  End Sub

  Public Class UniqueIDs

    Public Shared YULEAMethod As String = "0 - YULEAMethod"
    Public Shared BELBEVIO5Method As String = "1 - BELBEVIO5Method"

    Public Sub New()
    End Sub

  End Class '// pcToolsCore.StaticLibraryTypes.EMLECalculationOptions.UniqueIDs

End Class

Public MustInherit Class EMLECalculationOption
  Inherits EMCalculationOptionBase
  Friend Sub New(ByVal uniqueID As String, name As String, description As String)
    MyBase.New(uniqueID, name, description)
  End Sub
End Class

''' <summary>
''' Its description says it works only with a constant tire contact area, which ties it to the
''' ConstantTireContactArea vehicle option.
''' </summary>
Public Class BELBEVIO5Method
  Inherits EMLECalculationOption
  Friend Sub New()
    MyBase.New(EMLECalculationOptions.UniqueIDs.BELBEVIO5Method, "BELBEVIO5 Method", "Use the 2.09-compatible BELBEVIO5 method.  Limited to 4 layers and constant tire contact area")
  End Sub
End Class

Public Class YULEAMethod
  Inherits EMLECalculationOption
  Friend Sub New()
    MyBase.New(EMLECalculationOptions.UniqueIDs.YULEAMethod, "YULUEA Method", "Use the new YULEA method (PCASE 7 default)")
  End Sub
End Class
#End Region

#Region "ModulusReductionMethod"
''' <summary>
''' Besides the option registry, this class maps between the integer IDs and the stored keys, so
''' callers can hold either form.
''' </summary>
Public NotInheritable Class EMModulusReductionMethodOptions
  Inherits EMCalculationOptionsBase(Of EMModulusReductionMethodOption)

  Private Shared mSingleton As New EMModulusReductionMethodOptions
  Public Shared ReadOnly Property ModulusReductionMethodOptions() As EMModulusReductionMethodOptions
    Get
      Return mSingleton
    End Get
  End Property


  Private Sub New()
    MyBase.AddOption(New UseModulusReductionFactors)
    MyBase.AddOption(New UseFassiFairValues)
  End Sub


  Public Class UniqueIDs
    Public Shared UseModulusReductionFactors As String = "0 - UseModulusReductionFactors"
    Public Shared UseFassiFairValues As String = "1 - UseFassiFairValues"

    Public Sub New()
    End Sub

  End Class '// pcToolsCore.StaticLibraryTypes.EMModulusReductionMethodOptions.UniqueIDs

  ''' <summary>
  ''' Plain integer constants rather than an enum, so ID2DBUID and DBUID2ID take and return Integer.
  ''' </summary>
  <SuppressMessage("Microsoft.Design", "CA1008:EnumsShouldHaveZeroValue")> _
  Public Class IDs
    Public Const UseModulusReductionFactors As Integer = 0
    Public Const UseFassiFairValues As Integer = 1
  End Class

  ''' <summary>
  ''' 0 gives the first key and 1 the second. Any other value throws ArgumentException, not the
  ''' InvalidOperationException used by the other converters in this file, so catch blocks must name
  ''' the right type.
  ''' </summary>
  Public Shared Function ID2DBUID(ByVal ID As Integer) As String

    Select Case ID
      Case IDs.UseModulusReductionFactors : Return UniqueIDs.UseModulusReductionFactors
      Case IDs.UseFassiFairValues : Return UniqueIDs.UseFassiFairValues
      Case Else
        Throw New ArgumentException($"Unexpected thaw reduction method ID {ID}; known values are 0 and 1")
    End Select

  End Function

  ''' <summary>
  ''' Accepts two spellings for each method and always returns the integer ID. A round trip through
  ''' ID2DBUID writes the prefixed key, e.g. "FASSIOrFairValues" gives 1, which gives "1 -
  ''' UseFassiFairValues".
  ''' </summary>
  Public Shared Function DBUID2ID(ByVal UID As String) As Integer
    Select Case UID
      ' Two Case values on one line share the branch, so either string returns 0.
      Case UniqueIDs.UseModulusReductionFactors, "ThawModulusReductionFactors" : Return IDs.UseModulusReductionFactors 'deprecated--remove on db update
      Case UniqueIDs.UseFassiFairValues, "FASSIOrFairValues" : Return IDs.UseFassiFairValues
      Case Else
        Throw New ArgumentException($"Unexpected thaw reduction method UID {UID}")
    End Select
  End Function


End Class

''' <summary>
''' Base for the modulus-reduction options, built like the other option families.
''' </summary>
Public MustInherit Class EMModulusReductionMethodOption
  Inherits EMCalculationOptionBase
  Friend Sub New(ByVal uniqueID As String, name As String, description As String)
    MyBase.New(uniqueID, name, description)
  End Sub
End Class

''' <summary>
''' Both modulus-reduction options pass an empty description, so display code should not rely on it
''' for text.
''' </summary>
Public Class UseModulusReductionFactors
  Inherits EMModulusReductionMethodOption
  Friend Sub New()
    MyBase.New(EMModulusReductionMethodOptions.UniqueIDs.UseModulusReductionFactors, "Use Modulus Reduction Factors", "")
  End Sub
End Class

Public Class UseFassiFairValues
  Inherits EMModulusReductionMethodOption
  Friend Sub New()
    MyBase.New(EMModulusReductionMethodOptions.UniqueIDs.UseFassiFairValues, "Use FASSI or FAIR Values", "")
  End Sub
End Class
#End Region

#Region "VehicleCalculationOptions"
''' <summary>
''' Registry of the tire-contact options, registered pressure first, then area.
''' </summary>
Public NotInheritable Class EMVehicleCalculationOptions
  Inherits EMCalculationOptionsBase(Of EMVehicleCalculationOption)

  Private Shared mSingleton As New EMVehicleCalculationOptions
  Public Shared ReadOnly Property VehicleCalculationOptions() As EMVehicleCalculationOptions
    Get
      Return mSingleton
    End Get
  End Property


  Private Sub New()
    MyBase.AddOption(New ConstantTireContactPressure)
    MyBase.AddOption(New ConstantTireContactArea)
  End Sub


  Public Class UniqueIDs
    Public Shared ConstantTireContactPressure As String = "0 - ConstantTireContactPressure"
    Public Shared ConstantTireContactArea As String = "1 - ConstantTireContactArea"

    Public Sub New()
    End Sub

  End Class '// pcToolsCore.StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs

End Class

Public MustInherit Class EMVehicleCalculationOption
  Inherits EMCalculationOptionBase
  Friend Sub New(ByVal uniqueID As String, name As String, description As String)
    MyBase.New(uniqueID, name, description)
  End Sub
End Class

''' <summary>
''' Its description states it does not apply with the BELBEVIO5 method, which expects constant
''' contact area instead.
''' </summary>
Public Class ConstantTireContactPressure
  Inherits EMVehicleCalculationOption
  Friend Sub New()
    MyBase.New(EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactPressure, _
               "Assume constant tire contact pressure", _
               "Assume constant tire contact pressure. Not relevant for BELBEVIO5")
  End Sub
End Class

Public Class ConstantTireContactArea
  Inherits EMVehicleCalculationOption
  Friend Sub New()
    MyBase.New(EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea, _
               "Assume constant tire contact area", _
               "Assume constant tire contact area.")
  End Sub
End Class
#End Region

End Namespace '// pcToolsCore.StaticLibraryTypes
