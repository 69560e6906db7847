' Defines a fixed catalogue of material types. Each entry carries a type ID, a unique ID, a
' description, a coarse flag, base and subbase E factors, and a default dry unit weight, moisture
' content and modulus. A single shared MaterialTypes list, filled by a private constructor, holds
' one object per private material class; each class hard-codes its values and takes its unique ID
' from its TypeIDs member name. Callers reach entries through the shared List function and its
' instance Item and Items members, or through shared lookups backed by dictionaries built lazily
' from that list. Id2DBUID and DBUID2Id convert between enum values and unique ID text.
Imports EngineeringModule.PCES
Imports pcESCommon
Imports SMS04
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping.Units


Namespace pcToolsCore.StaticLibraryTypes
    Public NotInheritable Class MaterialTypes
        Inherits List(Of IMaterialType)
        Implements ICollectMaterialTypes
        ''' <summary>
        ''' Created by the first shared initializer; both lazily built dictionaries below draw their
        ''' entries from this one instance.
        ''' </summary>
        Private Shared mMaterialTypes As New MaterialTypes

        ''' <summary>
        ''' Values are not in declaration order (UCS is 2, ACALLBIT is 3), and 23 to 28 are skipped.
        ''' Member names become unique IDs through Id2DBUID, so renaming a member changes the ID
        ''' text that DBUID2Id can match. Members 34 to 44 have no material class, so lookups by
        ''' those values return Nothing.
        ''' </summary>
        Public Enum TypeIDs As Integer
            NA = 0
            BASCA = 1
            ACALLBIT = 3
            UCS = 2
            ACG = 4
            ACS = 5
            PCCGW = 6
            PCCGC = 7
            PCCML = 8
            PCCSC = 9
            LIMEML = 10
            LIMESC = 11
            FLYML = 12
            FLYSC = 13
            COHCUT = 14
            COHFILL = 15
            COHLCUT = 16
            COHLFILL = 17
            AC = 18
            PCC = 19
            LMAT = 20
            MMAT = 21
            HMAT = 22
            LEANCONCRETE = 29
            SAND = 30
            CORAL = 31
            TURF = 32
            BEDROCK = 33
            ''' <summary>
            ''' Materials of the frost calculation (WelleRia) that no material class here stands for.
            ''' </summary>
            AggregateSurface = 34
            Asphalt_Tender = 35
            Bituminous_Surface = 36
            ConcreteSurface = 37
            CrackedConcreteBase = 38
            FoamedAsphalt_Subbase = 39
            LeanConcreteSubbase = 40
            MillingStrategies = 41
            RHMaterial = 42
            Geogrid = 43
            ''' <summary>
            ''' A material that the APE layer sets (pc07) name and no material class here stands for.
            ''' </summary>
            COM = 44
            UNKNOWN = 99
        End Enum
        'Workaround for Enumerations not working in SMS well.
        Public Class Descriptions
            ''' <summary>
            ''' These constants are kept separately from the material classes and differ from the
            ''' class descriptions in places. For example, this one gives "AC Stab-All Bituminous"
            ''' while the ACALLBIT class passes "AC Stab-ALL Bituminous". LEANCONCRETE, BEDROCK and
            ''' the members from 34 up have no constant.
            ''' </summary>
            Public Const NA As String = "NA"
            Public Const BASCA As String = "Unbound Aggregate"
            Public Const UCS As String = "Unbound Crushed Stone"
            Public Const ACALLBIT As String = "AC Stab-All Bituminous"
            Public Const ACG As String = "AC Stab-GW, GP, GM, GC"
            Public Const ACS As String = "AC Stab-SW, SP, SM, SC"
            Public Const PCCGW As String = "PCC Stab-GW, GP, SW, SP"
            Public Const PCCGC As String = "PCC Stab-GC, GM"
            Public Const PCCML As String = "PCC Stab-ML, MH, CL, CH"
            Public Const PCCSC As String = "PCC Stab-SC, SM"
            Public Const LIMEML As String = "Lime Stab-ML, MH, CL, CH"
            Public Const LIMESC As String = "Lime Stab-SC, SM, GC, GM"
            Public Const FLYML As String = "Lime, PCC, Flyash Stab-ML, MH, CL, CH"
            Public Const FLYSC As String = "Lime, PCC, Flyash Stab-SC, SM, GC, GM"
            Public Const COHCUT As String = "Cohesive Cut"
            Public Const COHFILL As String = "Cohesive Fill"
            Public Const COHLCUT As String = "Cohesionless Cut"
            Public Const COHLFILL As String = "Cohesionless Fill"
            Public Const AC As String = "Asphalt Cement"
            Public Const PCC As String = "Portland Cement"
            Public Const LMAT As String = "Light Mat"
            Public Const MMAT As String = "Medium Mat"
            Public Const HMAT As String = "Heavy Mat"
            Public Const SAND As String = "Sand"
            Public Const CORAL As String = "Coral"
            Public Const TURF As String = "Turf"
            Public Const UNKNOWN As String = "UNKNOWN"
        End Class
        ''' <summary>
        ''' Turns an enum value into its unique ID text: the member name, cut to at most 32
        ''' characters. For example, TypeIDs.PCCGW gives "PCCGW", while a number with no member,
        ''' such as 50, gives "50".
        ''' </summary>
        Public Shared Function Id2DBUID(id As TypeIDs) As String
            Dim tmp As String = id.ToString
            Id2DBUID = Left(tmp, 32)
        End Function
        ''' <summary>
        ''' Reverses Id2DBUID by brute force, converting each enum value and comparing the result to
        ''' ID. "ACG" gives TypeIDs.ACG (4), while unmatched text, including Nothing (which compares
        ''' as an empty string), falls through to UNKNOWN (99).
        ''' </summary>
        Public Shared Function DBUID2Id(ID As String) As TypeIDs
            Dim rv As TypeIDs = TypeIDs.UNKNOWN
            For Each enum_ As TypeIDs In [Enum].GetValues(rv.GetType())
                If Id2DBUID(enum_) = ID Then Return enum_
            Next
            Return rv
        End Function
        ''' <summary>
        ''' Base for every catalogue entry; it stores the engineering values each subclass passes
        ''' in, and the interface properties below only return them.
        ''' </summary>
        Public MustInherit Class EMMaterialType
            Inherits DefCommon
            Implements IMaterialType
            Private mCoarse As Boolean
            Private mBaseEFactor As Double
            Private mSubbaseEFactor As Double
            Private mTypeID As TypeIDs
            Private mDefaultDryUnitWeight As Double
            Private mDefaultMoistureContent As Double
            Private mDefaultModulus As Double
            Public Sub New(TypeID As TypeIDs, Description As String, Coarse As Boolean, BaseEFactor As Double,
                           SubbaseEFactor As Double, defaultDryUnitWeight As Double, defaultMoistureContent As Double,
                           defaultModulus As Double)
                ' Both the unique ID and the enumeration come from TypeID, so a COHCUT entry gets
                ' UniqueID "COHCUT" and Enumeration 14.
                MyBase.New(Id2DBUID(TypeID), Description, CInt(TypeID))
                mCoarse = Coarse
                mBaseEFactor = BaseEFactor
                mSubbaseEFactor = SubbaseEFactor
                mTypeID = TypeID
                mDefaultDryUnitWeight = defaultDryUnitWeight
                mDefaultMoistureContent = defaultMoistureContent
                mDefaultModulus = defaultModulus
            End Sub
            ''' <summary>
            ''' Overridden so an entry shows as its description wherever it is turned into text,
            ''' e.g. "Sand" for the SAND entry.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return Description
            End Function
            ReadOnly Property IsAsphalt As Boolean Implements IMaterialType.IsAsphalt
                Get
                    ' True only for AC, ACALLBIT, ACG and ACS; LEANCONCRETE and BEDROCK are in
                    ' neither this set nor the PCC set.
                    Return {TypeIDs.AC, TypeIDs.ACALLBIT, TypeIDs.ACG, TypeIDs.ACS}.Any(Function(tid) mTypeID = tid)
                End Get
            End Property
            ReadOnly Property IsPCC As Boolean Implements IMaterialType.IsPCC
                Get
                    ' True only for PCC and the four PC-stabilised types; the two sets share no
                    ' ID, so no entry is both asphalt and PCC.
                    Return {TypeIDs.PCC, TypeIDs.PCCGC, TypeIDs.PCCGW, TypeIDs.PCCML, TypeIDs.PCCSC}.Any(Function(tid) mTypeID = tid)
                End Get
            End Property
            ReadOnly Property TypeID As TypeIDs Implements IMaterialType.TypeID
                Get
                    Return mTypeID
                End Get
            End Property
            ''' <summary>
            ''' Reads Name from DefCommon; the class keeps no description field of its own.
            ''' </summary>
            ReadOnly Property Description As String Implements IMaterialType.Description
                Get
                    Return Name
                End Get
            End Property
            ReadOnly Property BaseEFactor As Double Implements IMaterialType.BaseEFactor
                Get
                    Return mBaseEFactor
                End Get
            End Property
            ReadOnly Property Coarse As Boolean Implements IMaterialType.Coarse
                Get
                    Return mCoarse
                End Get
            End Property
            ReadOnly Property SubbaseEFactor As Double Implements IMaterialType.SubbaseEFactor
                Get
                    Return mSubbaseEFactor
                End Get
            End Property
            ''' <summary>
            ''' Re-exposes DefCommon's UniqueID to satisfy IMaterialType; the value is the one
            ''' Id2DBUID produced in the constructor.
            ''' </summary>
            ReadOnly Property UniqueID As String Implements IMaterialType.UniqueID
                Get
                    Return MyBase.UniqueID
                End Get
            End Property
            ReadOnly Property DefaultDryUnitWeight As Double _
                Implements IMaterialType.DefaultDryUnitWeight
                Get
                    Return mDefaultDryUnitWeight
                End Get
            End Property
            ReadOnly Property DefaultMoistureContent As Double _
                Implements IMaterialType.DefaultMoistureContent
                Get
                    Return mDefaultMoistureContent
                End Get
            End Property
            ReadOnly Property DefaultModulus As Double Implements IMaterialType.DefaultModulus
                Get
                    Return mDefaultModulus
                End Get
            End Property
        End Class
        'Note: UnbondedAggregate replaces what in EM 1110-3-137 is referred to as Bound Aggregate
        Private Class NA
            Inherits EMMaterialType
            Public Sub New()
                ' Arguments are the type ID, description, coarse flag, base E factor, subbase E
                ' factor, dry unit weight, moisture content and modulus. NA, LMAT, MMAT, HMAT and
                ' UNKNOWN all pass 1, 1 for the factors and -1 for all three defaults.
                MyBase.New(TypeIDs.NA, "N/A", True, 1, 1, -1, -1, -1)
            End Sub
        End Class
        Private Class BASCA
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.BASCA, "Unbound Aggregate", True, 1, 1, 2162.49, 5, 420.5802)
            End Sub
        End Class
        Private Class UCS
            Inherits EMMaterialType
            Public Sub New()
                ' Same as BASCA except for a subbase E factor of 2 and a larger default modulus.
                MyBase.New(TypeIDs.UCS, "Unbound Crushed Stone", True, 1, 2, 2162.49, 5.00, 482.633)
            End Sub
        End Class
        Private Class ACALLBIT
            Inherits EMMaterialType
            Public Sub New()
                ' Base factor 1.15 and subbase factor 2.3, the same pair used by PCCGW and AC.
                MyBase.New(TypeIDs.ACALLBIT, "AC Stab-ALL Bituminous", True, 1.15, 2.3, 2242.58, 5, -1)
            End Sub
        End Class


        Private Class ACG
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.ACG, "AC Stab-GW,GP,GM,GC", True, 1, 2, 2242.58, 5, -1)
            End Sub
        End Class
        Private Class ACS
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.ACS, "AC Stab-SW,SP,SM,SC", True, 1, 1.5, 2082.4, 5, -1)
            End Sub
        End Class
        Private Class PCCGW
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.PCCGW, "PC Stab-GW,GP,SW,SP", True, 1.15, 2.3, 2242.58, 0.00, -1)
            End Sub
        End Class
        Private Class PCCGC
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.PCCGC, "PC Stab-GC,GM", True, 1, 2, 2242.58, 0, -1)
            End Sub
        End Class
        Private Class PCCML
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.PCCML, "PC Stab-ML,MH,CL,CH", True, 1, 1.7, 2082.4, 5, -1)
            End Sub
        End Class
        Private Class PCCSC
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.PCCSC, "PC Stab-SC,SM", True, 1, 1.15, 2242.58, 5, -1)
            End Sub
        End Class
        Private Class LIMEML
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.LIMEML, "LIME Stab-ML,MH,CL,CH", True, 1, 1, 1762.03, 10, -1)
            End Sub
        End Class
        Private Class LIMESC
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.LIMESC, "LIME Stab-SC,SM,GC,GM", True, 1, 1.1, 1762.03, 10, -1)
            End Sub
        End Class
        Private Class FLYML
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.FLYML, "LIME, PC, Flyash Stab-ML,MH,CL,CH", True, 1, 1.3, 1762.03, 10, -1)
            End Sub
        End Class
        Private Class FLYSC
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.FLYSC, "LIME, PC, Flyash Stab-SC,SM,GC,GM", True, 1, 1.4, 1762.03, 10, -1)
            End Sub
        End Class


        Private Class COHCUT
            Inherits EMMaterialType
            Private Const UID As String = "COHCUT"
            Public Sub New()
                ' COHCUT and COHFILL are the only entries that pass False for Coarse.
                MyBase.New(TypeIDs.COHCUT, "Cohesive Cut", False, 1, 1, 1601.85, 18, -1)
            End Sub
        End Class
        Private Class COHFILL
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.COHFILL, "Cohesive Fill", False, 1, 1, 1601.85, 18, -1)
            End Sub
        End Class

        Private Class COHLCUT
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.COHLCUT, "Cohesionless Cut", True, 1, 1, 1922.22, 10, -1)
            End Sub
        End Class


        Private Class COHLFILL
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.COHLFILL, "Cohesionless Fill", True, 1, 1, 1922.22, 10, -1)
            End Sub
        End Class

        Private Class AC
            Inherits EMMaterialType
            Public Sub New()
                ' Only AC, PCC, BASCA, UCS, SAND and CORAL get a default modulus other than -1.
                MyBase.New(TypeIDs.AC, "Asphalt Cement", True, 1.15, 2.3, 2242.58, 0, 1378.952)
            End Sub
        End Class

        Private Class PCC
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.PCC, "Portland Cement", True, 1, 1, 2322.68, 0, 27579.02917)
            End Sub
        End Class

        Private Class LMAT
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.LMAT, "Light Mat", True, 1, 1, -1, -1, -1)
            End Sub
        End Class

        Private Class MMAT
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.MMAT, "Medium Mat", True, 1, 1, -1, -1, -1)
            End Sub
        End Class

        Private Class HMAT
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.HMAT, "Heavy Mat", True, 1, 1, -1, -1, -1)
            End Sub
        End Class

        Private Class LEANCONCRETE
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.LEANCONCRETE, "Econocrete/Lean Concrete", True, 1, 1, 2242.58, 0, -1)
            End Sub
        End Class

        Private Class SAND
            Inherits EMMaterialType
            Public Sub New()
                ' Weight and modulus are converted at construction, from 120 lb/ft³ to kg/m³ and
                ' from 30000 psi to MPa, so the stored values are in the target units, not in the
                ' units written here.
                MyBase.New(TypeIDs.SAND, "Sand", True, 1, 1,
                    Measurements.DryWeight.Convert(pcDryWeightUnits.PoundsPerCubicFoot, pcDryWeightUnits.KilogramsPerCubicMeter _
                        , 120), 10,
                           Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch,
                                                    pcPressureUnits.MegaPascal, 30000))
            End Sub
        End Class

        Private Class CORAL
            Inherits EMMaterialType
            Public Sub New()
                ' Uses 100 lb/ft³ and a moisture content of 8, but the same converted 30000 psi
                ' modulus as SAND.
                MyBase.New(TypeIDs.CORAL, "Coral", True, 1, 1,
                           Measurements.DryWeight.Convert(pcDryWeightUnits.PoundsPerCubicFoot, pcDryWeightUnits.KilogramsPerCubicMeter,
                                                          100),
                           8, Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch,
                                                    pcPressureUnits.MegaPascal, 30000))
            End Sub
        End Class
        Private Class TURF
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.TURF, "Turf", True, 1, 1, 1922.22, 10, -1)
            End Sub
        End Class

        Private Class BEDROCK
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.BEDROCK, "Bedrock", True, 1, 1, 2242.58, 0, -1)
            End Sub
        End Class

        Private Class UNKNOWN
            Inherits EMMaterialType
            Public Sub New()
                MyBase.New(TypeIDs.UNKNOWN, "Unknown", True, 1, 1, -1, -1, -1)
            End Sub
        End Class
        ''' <summary>
        ''' Adds each material class above exactly once. This order is what Names, Items and both
        ''' Item searches follow, and TURF comes before CORAL even though CORAL's TypeID is lower.
        ''' Each entry has a distinct TypeID and unique ID, which the dictionary builders below
        ''' depend on.
        ''' </summary>
        Private Sub New()
            Add(New NA)
            Add(New BASCA)
            Add(New UCS)
            Add(New ACALLBIT)
            Add(New ACG)
            Add(New ACS)
            Add(New PCCGW)
            Add(New PCCGC)
            Add(New PCCML)
            Add(New PCCSC)
            Add(New LIMEML)
            Add(New LIMESC)
            Add(New FLYML)
            Add(New FLYSC)
            Add(New COHCUT)
            Add(New COHFILL)
            Add(New COHLCUT)
            Add(New COHLFILL)
            Add(New AC)
            Add(New PCC)
            Add(New LMAT)
            Add(New MMAT)
            Add(New HMAT)
            Add(New LEANCONCRETE)
            Add(New SAND)
            Add(New TURF)
            Add(New CORAL)
            Add(New BEDROCK)
            Add(New UNKNOWN)
        End Sub

        ''' <summary>
        ''' Builds a new ListItemMembers on every read, pairing each UniqueID with its Description
        ''' in list order.
        ''' </summary>
        ReadOnly Property Names As ListItemMembers Implements ICollectMaterialTypes.Names
            Get
                Dim rv As New ListItemMembers
                For Each item As IMaterialType In Me
                    rv.Add(item.UniqueID, item.Description)
                Next
                Return rv
            End Get
        End Property

        ''' <summary>
        ''' Linear search by exact unique ID, such as "PCCGC"; returns Nothing when no entry
        ''' matches.
        ''' </summary>
        Default ReadOnly Property Item(UniqueID As String) As IMaterialType _
            Implements ICollectMaterialTypes.Item
            Get
                For Each materialType As EMMaterialType In Me
                    If materialType.UniqueID = UniqueID Then Return materialType
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Searches by enum value: TypeIDs.SAND (30) returns the Sand entry, while TypeIDs.Geogrid
        ''' (43) returns Nothing because no class exists for it.
        ''' </summary>
        Default ReadOnly Property Item(TypeID As TypeIDs) As IMaterialType
            Get
                For Each materialType As EMMaterialType In Me
                    If materialType.TypeID = TypeID Then Return materialType
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Returns the shared instance itself, so every caller sees the same entries.
        ''' </summary>
        Public Shared Function List() As MaterialTypes
            Return mMaterialTypes
        End Function
        Private Shared mMaterialTypesByUID As Dictionary(Of String, IMaterialType) = Nothing
        Shared ReadOnly Property MaterialTypesByUID As Dictionary(Of String, IMaterialType)
            Get
                ' Built once, on first read, from the entries present at that moment, so entries
                ' added to the shared list afterwards are not indexed. Dictionary.Add throws on a
                ' repeated key; the current entries avoid this because their unique IDs are
                ' distinct.
                If mMaterialTypesByUID Is Nothing Then
                    mMaterialTypesByUID = New Dictionary(Of String, IMaterialType)
                    For Each item As IMaterialType In mMaterialTypes
                        mMaterialTypesByUID.Add(item.UniqueID, item)
                    Next
                End If
                Return mMaterialTypesByUID
            End Get
        End Property
        Private Shared mMaterialTypesByTypeID As Dictionary(Of TypeIDs, IMaterialType) = Nothing
        Shared ReadOnly Property MaterialTypesByTypeID As Dictionary(Of TypeIDs, IMaterialType)
            Get
                ' Same lazy build, keyed by TypeID; each current entry has its own TypeID, so Add
                ' meets no duplicate.
                If mMaterialTypesByTypeID Is Nothing Then
                    mMaterialTypesByTypeID = New Dictionary(Of TypeIDs, IMaterialType)
                    For Each item As IMaterialType In mMaterialTypes
                        mMaterialTypesByTypeID.Add(item.TypeID, item)
                    Next
                End If
                Return mMaterialTypesByTypeID
            End Get
        End Property

        ''' <summary>
        ''' The key must not be Nothing, because ContainsKey then throws ArgumentNullException.
        ''' Matching uses the dictionary's default ordinal comparer, so "acg" returns Nothing.
        ''' </summary>
        Shared Function ItemByUID(materialTypeUID As String) As IMaterialType
            If MaterialTypesByUID.ContainsKey(materialTypeUID) Then
                Return MaterialTypesByUID.Item(materialTypeUID)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Returns Nothing for enum values without an entry, such as 34 to 44.
        ''' </summary>
        Shared Function ItemByTypeID(typeID As TypeIDs) As IMaterialType
            If MaterialTypesByTypeID.ContainsKey(typeID) Then
                Return MaterialTypesByTypeID.Item(typeID)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Keeps the catalogue's order, not the order of WhichOnes, and skips unknown or repeated
        ''' IDs. For example, {"SAND", "AC", "AC", "XYZ"} gives [AC, SAND]. WhichOnes must not be
        ''' Nothing.
        ''' </summary>
        Public Function Items(WhichOnes As List(Of String)) As List(Of IMaterialType) _
            Implements ICollectMaterialTypes.Items
            Dim rv As New List(Of IMaterialType)
            For Each item As IMaterialType In Me
                If WhichOnes.Contains(item.UniqueID) Then rv.Add(item)
            Next
            Return rv
        End Function
    End Class
End Namespace
