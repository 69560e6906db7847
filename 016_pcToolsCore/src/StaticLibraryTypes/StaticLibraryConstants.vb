' Holds the string keys used to read a static lookup library: table names, the column names of
' each table, and the UniqueId values of individual lookup rows. Several categories also have
' shared Convert functions that turn an integer index into one of those UniqueId strings, or the
' reverse. Each Convert function returns the same literal as the matching UniqueIDs constant, so a
' literal changed in one place must be changed in the other. Nothing here keeps state, so calls
' can be made in any order. Most Convert functions throw InvalidOperationException on an index
' they do not list, but the TrafficArea string lookups fall back to area A or to 0 instead.
Imports pcToolsCore
Imports pcStaticLibrary
Imports pcStaticLibrary.Types

Namespace pcToolsCore.StaticLibraryTypes

    ''' <summary>
    ''' Table and column names for the static library. Tables lists the table names, and each other
    ''' nested class lists the column names of one table. The same column constants (Enumeration,
    ''' UniqueId, Description) repeat in many classes, so a caller picks the class for the table it
    ''' is reading rather than relying on one shared set.
    ''' </summary>
    Public Class Schema

        ''' <summary>
        ''' Each constant's value is spelled the same as its identifier, so the identifier is what
        ''' code refers to and the value is what the store is queried by. Column classes do not
        ''' always share the table constant's name: for example, CalculateOverlayTypes pairs with
        ''' CalculateOverlays and DCPHammers with DCPHammerTypes. A table name cannot be built from
        ''' a column class name, or the other way round.
        ''' </summary>
        Public Class Tables
            Public Const CalculateOverlayTypes As String = "CalculateOverlayTypes"
            Public Const ConditionCategoryTypes As String = "ConditionCategoryTypes"
            Public Const DesignPavementCalculationModelTypes As String = "DesignPavementCalculationModelTypes"
            Public Const DesignPeriodTypes As String = "DesignPeriodTypes"
            Public Const EvaluationAnalysisTypes As String = "EvaluationAnalysisTypes"
            Public Const FrostTypes As String = "FrostTypes"
            Public Const LayerTypes As String = "LayerTypes"
            Public Const LoadReductionConditionTypes As String = "LoadReductionConditionTypes"
            Public Const MaterialTypes As String = "MaterialTypes"
            Public Const ModulusCalculationTypes As String = "ModulusCalculationTypes"
            Public Const PavementTypes As String = "PavementTypes"
            Public Const PavementSurfaceCategories As String = "PavementSurfaceCategories"
            Public Const PavementUseTypes As String = "PavementUseTypes"
            Public Const RigidCriteriaTypes As String = "RigidCriteriaTypes"
            Public Const SubgradeCategoryTypes As String = "SubgradeCategoryTypes"
            Public Const ThawSeasons As String = "ThawSeasons"
            Public Const TrafficAreaTypes As String = "TrafficAreaTypes"
            ''' <summary>
            ''' The column constants for this table are in Schema.DepthOfCompactionClasses, which
            ''' adds a UID_Service column to the usual key columns.
            ''' </summary>
            Public Const DepthOfCompactionTypes As String = "DepthOfCompactionTypes"
            Public Const TrafficModeTypes As String = "TrafficModeTypes"
            Public Const TrafficPatternTypes As String = "TrafficPatternTypes"
            Public Const UnsurfacedCriteriaTypes As String = "UnsurfacedCriteriaTypes"
            Public Const VehicleTypes As String = "VehicleTypes"
            ''' <summary>
            ''' The two thickness-number tables share the three common columns; their column classes
            ''' are BaseThicknessNumbers and SurfaceThicknessNumbers below.
            ''' </summary>
            Public Const BaseThicknessNumbers As String = "BaseThicknessNumbers"
            Public Const SurfaceThicknessNumbers As String = "SurfaceThicknessNumbers"
            Public Const GroundVehicleTypes As String = "GroundVehicleTypes"
            Public Const ShapeTypes As String = "ShapeTypes"
            Public Const FixTypes As String = "FixTypes"
            Public Const PermeabilityOfDrainageMaterials As String = "PermeabilityOfDrainageMaterials"
            Public Const EffectivePorosity As String = "EffectivePorosity"
            ''' <summary>
            ''' The four DCP tables are named in the plural here, while their column classes below
            ''' end in "Types", for example DCPHammerTypes.
            ''' </summary>
            Public Const DCPHammers As String = "DCPHammers"
            Public Const DCPSoilCorrelations As String = "DCPSoilCorrelations"
            Public Const DCPSurfaces As String = "DCPSurfaces"
            Public Const DCPStrengths As String = "DCPStrengths"

        End Class

        ''' <summary>
        ''' Columns of the CalculateOverlayTypes table. Enumeration, UniqueId and Description make
        ''' up the common shape, and most tables in this class use only these three.
        ''' </summary>
        Public Class CalculateOverlays
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class ConditionCategoryTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class
        Public Class DesignPavementCalculationModelTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class DesignPeriodTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class EvaluationAnalysisTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        ''' <summary>
        ''' FrostTypes carries four columns beyond the common three. Code reading frost rows must
        ''' ask for them by these exact names.
        ''' </summary>
        Public Class FrostTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
            Public Const Constant As String = "Constant"
            Public Const Multiplier As String = "Multiplier"
            Public Const DefaultValue As String = "DefaultValue"
            Public Const FrostStrength As String = "FrostStrength"
        End Class

        ''' <summary>
        ''' Adds a single Factor column to the common three.
        ''' </summary>
        Public Class LoadReductionConditionTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
            Public Const Factor As String = "Factor"
        End Class

        ''' <summary>
        ''' Material rows add a Coarse column and two E-factor columns, one for base and one for
        ''' subbase, each read by its own name.
        ''' </summary>
        Public Class MaterialTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
            Public Const Coarse As String = "Coarse"
            Public Const SubbaseEFactor As String = "SubbaseEFactor"
            Public Const BaseEFactor As String = "BaseEFactor"
        End Class

        Public Class ModulusCalculationTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class PavementTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class PavementSurfaceCategories
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class PavementUseTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class TrafficModeTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class RigidCriteriaTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        ''' <summary>
        ''' Subgrade categories have no Description column. They use LongName and ShortName instead,
        ''' so code written against the common shape will not find a Description here.
        ''' </summary>
        Public Class SubgradeCategoryTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const LongName As String = "LongName"
            Public Const ShortName As String = "ShortName"
        End Class

        Public Class ThawSeasons
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        ''' <summary>
        ''' Traffic areas use LongName and ShortName like subgrade categories, plus three
        ''' wander-width columns giving a minimum, default and maximum per row.
        ''' </summary>
        Public Class TrafficAreaTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const LongName As String = "LongName"
            Public Const ShortName As String = "ShortName"
            Public Const MinWanderWidth As String = "MinWanderWidth"
            Public Const DefWanderWidth As String = "DefWanderWidth"
            Public Const MaxWanderWidth As String = "MaxWanderWidth"
        End Class

        Public Class TrafficPatternTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class UnsurfacedCriteriaTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class VehicleTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class BaseThicknessNumbers
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class SurfaceThicknessNumbers
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class GroundVehicleTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class ShapeTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class

        Public Class FixTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
        End Class
        ''' <summary>
        ''' This class adds a PermeabilityPerDay column. It is the column set for the table named by
        ''' Tables.PermeabilityOfDrainageMaterials, and its own identifier is spelled differently
        ''' from that table constant.
        ''' </summary>
        Public Class PermeabilityOfDraingeMaterials
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
            Public Const PermeabilityPerDay As String = "PermeabilityPerDay"
        End Class
        ''' <summary>
        ''' The column class shares its name with Tables.EffectivePorosity and adds a Porosity
        ''' column.
        ''' </summary>
        Public Class EffectivePorosity
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const Description As String = "Description"
            Public Const Porosity As String = "Porosity"
        End Class
        ''' <summary>
        ''' The four DCP column classes have the same shape as each other: Enumeration, UniqueId,
        ''' LongName and ShortName, with no Description.
        ''' </summary>
        Public Class DCPHammerTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const LongName As String = "LongName"
            Public Const ShortName As String = "ShortName"
        End Class

        Public Class DCPSoilCorrelationTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const LongName As String = "LongName"
            Public Const ShortName As String = "ShortName"
        End Class
        Public Class DCPSurfaceTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const LongName As String = "LongName"
            Public Const ShortName As String = "ShortName"
        End Class
        Public Class DCPStrengthTypes
            Public Const Enumeration As String = "Enumeration"
            Public Const UniqueId As String = "UniqueId"
            Public Const LongName As String = "LongName"
            Public Const ShortName As String = "ShortName"
        End Class

        ''' <summary>
        ''' Inside Schema, this nested class hides the top-level DepthOfCompactionClasses declared
        ''' after Schema. Here it lists columns, and it is the only column class with a UID_Service
        ''' column. Code outside Schema reaches it as Schema.DepthOfCompactionClasses.
        ''' </summary>
        Public Class DepthOfCompactionClasses
            Public Const Enumeration As String = "Enumeration"
            Public Const UID_Service As String = "UID_Service"
            Public Const UniqueId As String = "UniqueId"
            Public Const LongName As String = "LongName"
            Public Const ShortName As String = "ShortName"
        End Class

    End Class

    ''' <summary>
    ''' UniqueId values of depth-of-compaction rows. Each value is a number, " - ", then a name.
    ''' Nothing in this class parses the number, so callers compare the whole string.
    ''' </summary>
    Public NotInheritable Class DepthOfCompactionClasses

        ''' <summary>
        ''' These constants have no Convert function, so they can only be matched as whole strings
        ''' against the UniqueId column.
        ''' </summary>
        Public Class UniqueIds
            Public Const AirfieldShoulders As String = "0 - AirfieldShoulders"
            Public Const AirforceLight As String = "1 - AirforceLight"
            Public Const AirforceMedium As String = "2 - AirforceMedium"
            Public Const AirforceHeavy As String = "3 - AirforceHeavy"
            Public Const AirforceModifiedHeavy As String = "4 - AirforceModifiedHeavy"
            Public Const AirforceShortField As String = "5 - AirforceShortField"
            Public Const AirforceAuxiliary As String = "6 - AirforceAuxiliary"
            Public Const ArmyClassIA As String = "7 - ArmyClassIA"
            Public Const ArmyClassIB As String = "8 - ArmyClassIB"
            Public Const ArmyClassIIA As String = "9 - ArmyClassIIA"
            Public Const ArmyClassIIB As String = "10 - ArmyClassIIB"
            Public Const ArmyClassIIC As String = "11 - ArmyClassIIC"
            Public Const ArmyClassIID As String = "12 - ArmyClassIID"
            Public Const ArmyClassIII As String = "13 - ArmyClassIIIA"
            Public Const ArmyClassIVA As String = "15 - ArmyClassIVA"
            Public Const ArmyClassIVB As String = "16 - ArmyClassIVB"
            Public Const ArmyClassIVC As String = "17 - ArmyClassIVC"
            Public Const ArmyClassV As String = "18 - ArmyClassV"
            Public Const NavySingle As String = "19 - NavySingle"
            Public Const NavyP3 As String = "20 - NavyP3"
            Public Const NavyC130 As String = "21 - NavyC130"
            Public Const NavyC141C17 As String = "22 - NavyC141C17"
            Public Const NavyC5A As String = "23 - NavyC5A"
            Public Const NavyPrimary As String = "24 - NavyPrimary"
            Public Const NavySecondary As String = "25 - NavySecondary"
            Public Const NavySupporting As String = "26 - NavySupporting"
            Public Const RoadsStructural As String = "26 - RoadsStructural"
            Public Const RoadsNonStructural As String = "27 - RoadsNonStructural"
        End Class

    End Class

    ''' <summary>
    ''' Subgrade categories as UniqueId strings, plus an index-to-string conversion that feeds the
    ''' same values.
    ''' </summary>
    Public NotInheritable Class SubgradeCategory

        ''' <summary>
        ''' Maps an index to the subgrade UniqueId with the same leading digit. For example,
        ''' Convert(2) returns "2 - category c", which equals UniqueIDs.CategoryC.
        ''' </summary>
        Public Shared Function Convert(ByVal ID As Integer) As String
            Select Case ID
                Case 0
                    Return "0 - category a"
                Case 1
                    Return "1 - category b"
                Case 2
                    Return "2 - category c"
                Case 3
                    Return "3 - category d"
                ' Any index outside 0 to 3, including a negative one, throws instead of returning
                ' a default.
                Case Else
                    Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-3]")
            End Select
        End Function

        ''' <summary>
        ''' These literals must stay identical to those returned by Convert above; otherwise a
        ''' converted index will not match a constant.
        ''' </summary>
        Public Class UniqueIDs
            Public Const CategoryA As String = "0 - category a"
            Public Const CategoryB As String = "1 - category b"
            Public Const CategoryC As String = "2 - category c"
            Public Const CategoryD As String = "3 - category d"
        End Class

    End Class

    ''' <summary>
    ''' Traffic areas come in two families that share leading digits. The airfield areas are A, B,
    ''' C, D and shoulders (0 to 4), and the road areas are roads and parking (0 to 1). An integer
    ''' alone does not say which family it belongs to, so the caller picks ConvertAirfield or
    ''' ConvertRoad to go back to a string.
    ''' </summary>
    Public NotInheritable Class TrafficArea

        ''' <summary>
        ''' Turns a traffic-area UniqueId into the matching ITrafficAreaType object from
        ''' pcStaticLibrary.Types.TrafficAreaTypes by exact string comparison. Only the four
        ''' airfield areas A to D and the two road areas have their own case.
        ''' </summary>
        Public Shared Function ConvertTrafficAreaUIDtoTrafficAreaType(ByVal UID_TrafficArea As String) As ITrafficAreaType
            Select Case UID_TrafficArea
                Case "0-A-RunwayEndsPrimaryTaxiways"
                    Return pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA
                Case "1-B-ParkingAreasAprons"
                    Return pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaB
                Case "2-C-RnyInsideScndTaxiHanger"
                    Return pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaC
                Case "3-D-RnwyEdgesOverruns"
                    Return pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaD
                Case "0 - area roads"
                    Return pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaR
                Case "1 - area parking"
                    Return pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaP
                ' The shoulders UniqueId, an unknown string and Nothing all land here and get area
                ' A.
                Case Else
                    Return pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA 'Good enough
            End Select
        End Function

        ''' <summary>
        ''' Returns the position of a traffic-area UniqueId within its family. This reverses
        ''' ConvertAirfield and ConvertRoad, but the family is lost. For example, "1 - area parking"
        ''' gives 1, and ConvertRoad(1) gives back "1 - area parking", while ConvertAirfield(1)
        ''' would give "1-B-ParkingAreasAprons".
        ''' </summary>
        Public Shared Function ConvertAirfieldOrRoadway(ByVal UID_TrafficArea As String) As Integer
            Select Case UID_TrafficArea
                Case "0-A-RunwayEndsPrimaryTaxiways"
                    Return 0
                Case "1-B-ParkingAreasAprons"
                    Return 1
                Case "2-C-RnyInsideScndTaxiHanger"
                    Return 2
                Case "3-D-RnwyEdgesOverruns"
                    Return 3
                ' Unlike ConvertTrafficAreaUIDtoTrafficAreaType, this function has its own case
                ' for shoulders.
                Case "4-S-Shoulders"
                    Return 4
                Case "0 - area roads"
                    Return 0
                Case "1 - area parking"
                    Return 1
                ' An unmatched string returns 0. ConvertAirfield then turns that 0 into area A,
                ' and ConvertRoad turns it into roads.
                Case Else
                    Return 0 'Good enough
            End Select
        End Function

        ''' <summary>
        ''' Maps an airfield index 0 to 4 to its traffic-area UniqueId. These are the same values as
        ''' the airfield constants in UniqueIDs below.
        ''' </summary>
        Public Overloads Shared Function ConvertAirfield(ByVal ID As Integer) As String
            Select Case ID
                Case 0
                    Return "0-A-RunwayEndsPrimaryTaxiways"
                Case 1
                    Return "1-B-ParkingAreasAprons"
                Case 2
                    Return "2-C-RnyInsideScndTaxiHanger"
                Case 3
                    Return "3-D-RnwyEdgesOverruns"
                Case 4
                    Return "4-S-Shoulders"
                ' An index outside 0 to 4 throws. Road indexes are not accepted here even where
                ' the number is the same.
                Case Else
                    Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-4]")
            End Select
        End Function

        ''' <summary>
        ''' Maps a road index to its UniqueId: 0 gives "0 - area roads" and 1 gives "1 - area
        ''' parking".
        ''' </summary>
        Public Overloads Shared Function ConvertRoad(ByVal ID As Integer) As String
            Select Case ID
                Case 0
                    Return "0 - area roads"
                Case 1
                    Return "1 - area parking"
                ' Anything other than 0 or 1 throws.
                Case Else
                    Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-1]")
            End Select
        End Function

        ''' <summary>
        ''' Each literal here is repeated in ConvertTrafficAreaUIDtoTrafficAreaType,
        ''' ConvertAirfieldOrRoadway and ConvertAirfield or ConvertRoad. A changed value has to be
        ''' changed in every place it appears, or the lookups will fall into their default branches.
        ''' </summary>
        Public Class UniqueIDs
            Public Const AreaA As String = "0-A-RunwayEndsPrimaryTaxiways"
            Public Const AreaB As String = "1-B-ParkingAreasAprons"
            Public Const AreaC As String = "2-C-RnyInsideScndTaxiHanger"
            Public Const AreaD As String = "3-D-RnwyEdgesOverruns"
            Public Const Shoulders As String = "4-S-Shoulders"
            Public Const AreaRoads As String = "0 - area roads"
            Public Const AreaParking As String = "1 - area parking"
        End Class

    End Class

    ''' <summary>
    ''' Pavement use as a UniqueId, with separate display names. UniqueIDs.Roadway is
    ''' "Roadway/Parking" but Names.Roadway is "Roadway", so stored values must be compared with
    ''' UniqueIDs and never with Names.
    ''' </summary>
    Public NotInheritable Class PavementUseCategory

        ''' <summary>
        ''' 0 gives "Airfield" and 1 gives "Roadway/Parking", matching UniqueIDs. Any other index
        ''' throws.
        ''' </summary>
        Public Shared Function Convert(ByVal ID As Integer) As String
            Select Case ID
                Case 0
                    Return "Airfield"
                Case 1
                    Return "Roadway/Parking"
                Case Else
                    Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-1]")
            End Select
        End Function

        Public Class UniqueIDs
            Public Const Airfield As String = "Airfield"
            Public Const Roadway As String = "Roadway/Parking"
        End Class

        Public Class Names
            Public Const Airfield As String = "Airfield"
            Public Const Roadway As String = "Roadway"
        End Class

    End Class

    ''' <summary>
    ''' Load-frequency choices, with UniqueIDs for stored values and Names for display text. Two
    ''' UniqueIDs begin with "2 - ", so the leading number does not identify a row and the whole
    ''' string has to be compared.
    ''' </summary>
    Public NotInheritable Class AnalysisLoadFrequency

        Public Class UniqueIDs
            Public Const Runways As String = "10 - Runways"
            Public Const OverrunsTaxiwaysAprons As String = "2 - Overruns, Taxi, and Aprons"
            Public Const EverythingElse As String = "2 - Everything Else"
        End Class

        Public Class Names
            Public Const Runways As String = "10 Hz - Runways"
            Public Const OverrunsTaxiwaysAprons As String = "2 Hz - Overruns, Taxiways, Aprons"
            Public Const EverythingElse As String = "2 Hz - Other"
        End Class

    End Class

    ''' <summary>
    ''' Branch-use codes. Names duplicates UniqueIDs value for value, so either set yields the same
    ''' string.
    ''' </summary>
    Public NotInheritable Class BranchUseCategory
        Public Class UniqueIDs
            Public Const Runway As String = "RUNWAY"
            Public Const Roadway As String = "ROADWAY"
            Public Const Apron As String = "APRON"
            ''' <summary>
            ''' The AF and RD suffixes appear only in the identifiers. ClosedRD holds "CLOSED",
            ''' ShoulderAF holds "SHOULDER" and ShoulderRD holds "SHOULDERRD", so a code cannot be
            ''' built from the identifier.
            ''' </summary>
            Public Const ClosedAF As String = "CLOSEDAF"
            Public Const ClosedRD As String = "CLOSED"
            Public Const Driveway As String = "DRIVEWAY"
            Public Const Helipad As String = "HELIPAD"
            Public Const Other As String = "OTHER"
            Public Const Overrun As String = "OVERRUN"
            ''' <summary>
            ''' The value is shortened to "MTRPOOL" and does not match the identifier's spelling.
            ''' </summary>
            Public Const MotorPool As String = "MTRPOOL"
            Public Const Parking As String = "PARKING"
            Public Const ShoulderAF As String = "SHOULDER"
            Public Const ShoulderRD As String = "SHOULDERRD"
            Public Const Storage As String = "STORAGE"
            Public Const Taxiway As String = "TAXIWAY"
        End Class

        Public Class Names
            Public Const Runway As String = "RUNWAY"
            Public Const Roadway As String = "ROADWAY"
            Public Const Apron As String = "APRON"
            Public Const ClosedAF As String = "CLOSEDAF"
            Public Const ClosedRD As String = "CLOSED"
            Public Const Driveway As String = "DRIVEWAY"
            Public Const Helipad As String = "HELIPAD"
            Public Const Other As String = "OTHER"
            Public Const Overrun As String = "OVERRUN"
            Public Const MotorPool As String = "MTRPOOL"
            Public Const Parking As String = "PARKING"
            Public Const ShoulderAF As String = "SHOULDER"
            Public Const ShoulderRD As String = "SHOULDERRD"
            Public Const Storage As String = "STORAGE"
            Public Const Taxiway As String = "TAXIWAY"
        End Class

    End Class

    ''' <summary>
    ''' Analysis types, with a Convert function that yields UniqueIDs values and a Names set whose
    ''' display text uses a slash and a space.
    ''' </summary>
    Public NotInheritable Class AnalysisTypeCategory

        ''' <summary>
        ''' 0 gives "CBROrK" and 1 gives "LayeredElastic". Any other index throws.
        ''' </summary>
        Public Shared Function Convert(ByVal ID As Integer) As String
            Select Case ID
                Case 0 'pavement design, cbr or k value
                    Return "CBROrK"
                Case 1 'modulus and layered elastic analysis 'use layered elastic anaylsis as the "default calculation method; of modulus and LEA
                    Return "LayeredElastic"
                Case Else
                    Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-1]")
            End Select
        End Function


        Public Class UniqueIDs
            Public Const CBROrK As String = "CBROrK"
            Public Const LayeredElastic As String = "LayeredElastic"
        End Class
        Public Class Names
            Public Const CBROrK As String = "CBR/K"
            Public Const LayeredElastic As String = "Layered Elastic"
        End Class

    End Class

    ''' <summary>
    ''' Surface categories for traffic. Here the indexes run 0 to 5 and the three mat indexes share
    ''' one UniqueId.
    ''' </summary>
    Public NotInheritable Class TrafficSurfaceCategory

        ''' <summary>
        ''' Indexes 3, 4 and 5 all return "Mat", so Convert cannot be inverted exactly. For example,
        ''' Convert(3) gives "Mat", and UIDToEnumeration("Mat") then gives 5, not 3.
        ''' </summary>
        Public Shared Function Convert(ByVal ID As Integer) As String
            Select Case ID
                Case 0
                    Return "Flexible"
                Case 1
                    Return "Rigid"
                Case 2
                    Return "Unsurfaced"
                Case 3, 4, 5
                    Return "Mat"
                Case Else
                    ' Negative indexes and indexes above 5 throw.
                    Throw New InvalidOperationException("TrafficPavementSurfaceCategory ID provided does not fall within expected parameters [0-5]")
            End Select
        End Function

        ''' <summary>
        ''' Reverse of Convert for the four UniqueIds. "Mat" always comes back as 5 whichever mat
        ''' index produced it.
        ''' </summary>
        Public Shared Function UIDToEnumeration(uid As String) As Integer
            Select Case uid
                Case "Flexible"
                    Return 0 '"Flexible"
                Case "Rigid"
                    Return 1 '"Rigid"
                Case "Unsurfaced"
                    Return 2 '"Unsurfaced"
                Case "Mat"
                    Return 5 ' Will go with AM2 mat as default.
            End Select

            ' An unmatched uid or Nothing falls through to here. Nothing as an Integer is 0, the
            ' same value "Flexible" returns, so a caller cannot tell an unknown uid from Flexible
            ' by the result.
            Return Nothing
        End Function

        ''' <summary>
        ''' The values must stay equal to the strings in Convert and UIDToEnumeration, because both
        ''' functions compare against literals rather than these constants.
        ''' </summary>
        Public Class UniqueIDs
            Public Const Flexible As String = "Flexible"
            Public Const Rigid As String = "Rigid"
            Public Const Unsurfaced As String = "Unsurfaced"
            Public Const Mat As String = "Mat"
        End Class

        Public Class Names
            Public Const Flexible As String = "Flexible"
            Public Const Rigid As String = "Rigid"
            Public Const Unsurfaced As String = "Unsurfaced"
            Public Const Mat As String = "Mat"
        End Class

    End Class

    ''' <summary>
    ''' Surface categories without the mat entries. Convert accepts 0 to 2 and produces the same
    ''' strings as the first three TrafficSurfaceCategory indexes.
    ''' </summary>
    Public NotInheritable Class PavementSurfaceCategory

        ''' <summary>
        ''' 0 gives "Flexible", 1 gives "Rigid" and 2 gives "Unsurfaced". Any other index, including
        ''' 3, throws.
        ''' </summary>
        Public Shared Function Convert(ByVal ID As Integer) As String
            Select Case ID
                Case 0
                    Return "Flexible"
                Case 1
                    Return "Rigid"
                Case 2
                    Return "Unsurfaced"
                Case Else
                    Throw New InvalidOperationException("ID provided does not fall within expected parameters [0-1]")
            End Select
        End Function

        Public Class UniqueIDs
            Public Const Flexible As String = "Flexible"
            Public Const Rigid As String = "Rigid"
            Public Const Unsurfaced As String = "Unsurfaced"
        End Class

        Public Class Names
            Public Const Flexible As String = "Flexible"
            Public Const Rigid As String = "Rigid"
            Public Const Unsurfaced As String = "Unsurfaced"
        End Class

    End Class

    ''' <summary>
    ''' Ways of choosing the controlling vehicle. UniqueIDs hold the stored values with an index
    ''' prefix, and Names hold longer display text.
    ''' </summary>
    Public NotInheritable Class TrafficMode
        ''' <summary>
        ''' Maps 0 to 2 onto the UniqueIDs values, so Convert(1) gives "1 - CalculateControlling",
        ''' equal to UniqueIDs.Calculate. Other indexes throw.
        ''' </summary>
        Public Shared Function Convert(ByVal ID As Integer) As String
            Select Case ID
                Case 0
                    Return "0 - UseDefaultFromPattern"
                Case 1
                    Return "1 - CalculateControlling"
                Case 2
                    Return "2 - ChooseControlling"
                Case Else
                    Throw New InvalidOperationException("ID Provided does not fall within expected parameters [0-2] for Controlling Traffic Mode")
            End Select
        End Function
        Public Class UniqueIDs
            Public Const UseDefault As String = "0 - UseDefaultFromPattern"
            Public Const Calculate As String = "1 - CalculateControlling"
            Public Const Choose As String = "2 - ChooseControlling"
        End Class
        Public Class Names
            Public Const UseDefault As String = "Use Controlling Vehicle from Pattern"
            Public Const Calculate As String = "Calculate Controlling Vehicle"
            Public Const Choose As String = "Choose Controlling Vehicle"
        End Class
    End Class

End Namespace
