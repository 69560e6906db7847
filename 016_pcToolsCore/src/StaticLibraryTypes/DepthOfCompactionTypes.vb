' Builds and holds the fixed catalog of depth-of-compaction types, one object per member of the
' IDs enumeration, grouped into Air Force, Army, Navy and road categories. Each concrete nested
' class only passes constant text and an IDs value to the abstract base class, which stores them
' and exposes them through IDepthOfCompactionType. The constructor creates every type, keeps it in
' a named field and adds it to the inherited collection, then walks that collection and sorts each
' entry into category lists by matching its UniqueID string. The named properties and the category
' properties afterwards return these same instances, so a type reached either way is the identical
' object.
Namespace pcToolsCore.StaticLibraryTypes
''' <summary>
''' This Factory class is responsible for instantiating all known Depth Of Compaction classes that
''' are used within the pcTools application.If additional Depth of Compaction are to be implemented
''' once this architure has been propagated, then they must also be represented here.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class DepthOfCompactionTypes
    Inherits DefICollectObjectsWithAReadonlyName(Of IDepthOfCompactionType)
    Implements IListDepthOfCompactionTypes

    ''' <summary>
    ''' These IDs are used for Serialization.  These value are written to files and should be
    ''' maintained throughout future revisions
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum IDs
        ''' <summary>
        ''' Values run from 1 to 27 with no member using 14. Because they are persisted, changing a
        ''' value stops saved files from mapping back to the same type. Each value also begins the
        ''' matching UniqueID string, e.g. AirforceLight = 1 pairs with "1 - AirforceLight".
        ''' </summary>
        AirforceLight = 1
        AirforceMedium = 2
        AirforceHeavy = 3
        AirforceModifiedHeavy = 4
        AirforceShortField = 5
        AirforceAuxiliary = 6
        ArmyClassIA = 7
        ArmyClassIB = 8
        ArmyClassIIA = 9
        ArmyClassIIB = 10
        ArmyClassIIC = 11
        ArmyClassIID = 12
        ArmyClassIII = 13
        ArmyClassIVA = 15
        ArmyClassIVB = 16
        ArmyClassIVC = 17
        ArmyClassV = 18
        NavySingle = 19
        NavyP3 = 20
        NavyC130 = 21
        NavyC141C17 = 22
        NavyC5A = 23
        NavyPrimary = 24
        NavySecondary = 25
        RoadsStructural = 26
        RoadsNonStructural = 27

    End Enum

#Region "Embedded Classes"
    ''' <summary>
    ''' Common base for every concrete compaction type: it stores the long name, short name and
    ''' service text, and hands the unique ID, long name and IDs value to DefCommon. Concrete
    ''' subclasses add only a parameterless constructor that supplies constants, so adding a type
    ''' means adding a subclass here, an IDs member and constructor entries below.
    ''' </summary>
    Public MustInherit Class EMDepthOfCompactionClasses
        Inherits DefCommon
        Implements IDepthOfCompactionType

        ''' <summary>
        ''' UniqueID is the key the containing class's constructor matches in its Select Case, so
        ''' the text passed here must equal one of those Case strings exactly or the type lands in
        ''' no category list.
        ''' </summary>
        Public Sub New(ByVal UniqueID As String,
                       ByVal LongName As String,
                       ByVal ShortName As String,
                       ByVal Enumeration As DepthOfCompactionTypes.IDs,
                       ByVal UID_Service As String)

            ' LongName goes to the base and is also kept in mLongName below, so the LongName
            ' property here reads the local copy rather than anything on DefCommon.
            MyBase.New(UniqueID, LongName, Enumeration)
            mLongName = LongName
            mShortName = ShortName
            mUID_Service = UID_Service

        End Sub

#Region "IDepthOfCompactionType Implementation"

        Private mLongName As String
        Private mShortName As String
        Private mUID_Service As String

        ''' <summary>
        ''' Overloads hides the base member of the same name in this class; the cast turns the value
        ''' handed to the base at construction back into IDs, so a caller of
        ''' IDepthOfCompactionType.Enumeration gets e.g. IDs.NavyP3 (20) typed as the enumeration.
        ''' </summary>
        Public Overloads ReadOnly Property Enumeration As IDs Implements IDepthOfCompactionType.Enumeration
            Get
                Return CType(MyBase.Enumeration, IDs)
            End Get
        End Property

        ''' <summary>
        ''' Any code that formats one of these objects as text, such as a list display, shows the
        ''' short name, e.g. "Navy C5A" rather than "Navy C5A Airfield".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return ShortName
        End Function
        Public ReadOnly Property LongName As String Implements IDepthOfCompactionType.LongName
            Get
                Return mLongName
            End Get
        End Property
        Public ReadOnly Property ShortName As String Implements IDepthOfCompactionType.ShortName
            Get
                Return mShortName
            End Get
        End Property
        Public ReadOnly Property UID_Service As String Implements IDepthOfCompactionType.UID_Service
            Get
                Return mUID_Service
            End Get
        End Property
#End Region

    End Class
#End Region

#Region "Instantiabled Classes"
    ''' <summary>
    ''' Road types use "Roadway/Parking" as their service text, while the military types use a
    ''' numbered service string; they are sorted into the road category list by UniqueID, not by
    ''' this text.
    ''' </summary>
    Private Class RoadStructural
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("26 - RoadsStructural", "Roads Structural", "Roads Sturctural", DepthOfCompactionTypes.IDs.RoadsStructural, "Roadway/Parking")
        End Sub
    End Class
    Private Class RoadsNonStructural
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("27 - RoadsNonStructural", "Roads Non-Structural", "Roads Non-Sturctural", DepthOfCompactionTypes.IDs.RoadsNonStructural, "Roadway/Parking")
        End Sub
    End Class
    ''' <summary>
    ''' The six Air Force classes share the service text "0 - Air Force" and UniqueIDs 1 through 6.
    ''' </summary>
    Private Class AirforceLight
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("1 - AirforceLight", "Air Force Light Airfield", "Air Force Light", DepthOfCompactionTypes.IDs.AirforceLight, "0 - Air Force")
        End Sub
    End Class
    Private Class AirforceMedium
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("2 - AirforceMedium", "Air Force Medium Airfield", "Air Force Medium", DepthOfCompactionTypes.IDs.AirforceMedium, "0 - Air Force")
        End Sub
    End Class
    Private Class AirforceHeavy
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("3 - AirforceHeavy", "Air Force Heavy Airfield", "Air Force Heavy", DepthOfCompactionTypes.IDs.AirforceHeavy, "0 - Air Force")
        End Sub
    End Class
    Private Class AirforceModifiedHeavy
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("4 - AirforceModifiedHeavy", "Air Force Modified Heavy Airfield", "Air Force Modified Heavy", DepthOfCompactionTypes.IDs.AirforceModifiedHeavy, "0 - Air Force")
        End Sub
    End Class
    Private Class AirforceShortField
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("5 - AirforceShortField", "Air Force Short Field Airfield", "Air Force Short Field", DepthOfCompactionTypes.IDs.AirforceShortField, "0 - Air Force")
        End Sub
    End Class
    Private Class AirforceAuxiliary
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("6 - AirforceAuxiliary", "Air Force Auxiliary Airfield", "Air Force Auxiliary", DepthOfCompactionTypes.IDs.AirforceAuxiliary, "0 - Air Force")
        End Sub
    End Class
    ''' <summary>
    ''' Army classes carry the service text "1 - Army" and UniqueIDs 7 through 18, skipping 14 like
    ''' the enumeration.
    ''' </summary>
    Private Class ArmyClassIA
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("7 - ArmyClassIA", "Army Class I Heliport", "Army Class IA", DepthOfCompactionTypes.IDs.ArmyClassIA, "1 - Army")
        End Sub
    End Class
    Private Class ArmyClassIB
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("8 - ArmyClassIB", "Army Class I Helipad", "Army Class IB", DepthOfCompactionTypes.IDs.ArmyClassIB, "1 - Army")
        End Sub
    End Class
    Private Class ArmyClassIIA
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("9 - ArmyClassIIA", "Army Class II VFR Heliport", "Army Class IIA", DepthOfCompactionTypes.IDs.ArmyClassIIA, "1 - Army")
        End Sub
    End Class
    Private Class ArmyClassIIB
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("10 - ArmyClassIIB", "Army Class II VFR Helipad", "Army Class IIB", DepthOfCompactionTypes.IDs.ArmyClassIIB, "1 - Army")
        End Sub
    End Class
    Private Class ArmyClassIIC
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("11 - ArmyClassIIC", "Army Class II IFR Heliport", "Army Class IIC", DepthOfCompactionTypes.IDs.ArmyClassIIC, "1 - Army")
        End Sub
    End Class
    Private Class ArmyClassIID
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("12 - ArmyClassIID", "Army Class II IFR Helipad", "Army Class IID", DepthOfCompactionTypes.IDs.ArmyClassIID, "1 - Army")
        End Sub
    End Class

    Private Class ArmyClassIII
        Inherits EMDepthOfCompactionClasses

        Public Sub New()
            ' The UniqueID here is "13 - ArmyClassIIIA" although the class and enum member are
            ' ArmyClassIII; the Army Case in the outer constructor lists the same "13 -
            ' ArmyClassIIIA" text, so both must change together.
            MyBase.new("13 - ArmyClassIIIA", "Army Class III Runway", "Army Class III", DepthOfCompactionTypes.IDs.ArmyClassIII, "1 - Army")
        End Sub
    End Class
    Private Class ArmyClassIVA
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            ' The long names of the three class IV runways carry the length ranges as display text
            ' only; nothing in this file parses them.
            MyBase.new("15 - ArmyClassIVA", "Army Class IV Runway ≤ 5,000 ft.", "Army Class IVA", DepthOfCompactionTypes.IDs.ArmyClassIVA, "1 - Army")
        End Sub
    End Class
    Private Class ArmyClassIVB
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("16 - ArmyClassIVB", "Army Class IV Runway > 5,000 ft. and ≤ 9,000 ft.", "Army Class IVB", DepthOfCompactionTypes.IDs.ArmyClassIVB, "1 - Army")
        End Sub
    End Class
    Private Class ArmyClassIVC
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("17 - ArmyClassIVC", "Army Class IV Runway > 9,000 ft.", "Army Class IVC", DepthOfCompactionTypes.IDs.ArmyClassIVC, "1 - Army")
        End Sub
    End Class
    Private Class ArmyClassV
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("18 - ArmyClassV", "Army Class V Heliport or Helipad", "Army Class V", DepthOfCompactionTypes.IDs.ArmyClassV, "1 - Army")
        End Sub
    End Class
    ''' <summary>
    ''' Navy classes carry the service text "2 - Navy" and UniqueIDs 19 through 25.
    ''' </summary>
    Private Class NavySingle
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("19 - NavySingle", "Navy Single Airfield", "Navy Single", DepthOfCompactionTypes.IDs.NavySingle, "2 - Navy")
        End Sub
    End Class
    Private Class NavyP3
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("20 - NavyP3", "Navy P3 Airfield", "Navy P3", DepthOfCompactionTypes.IDs.NavyP3, "2 - Navy")
        End Sub
    End Class
    Private Class NavyC130
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("21 - NavyC130", "Navy C130 Airfield", "Navy C130", DepthOfCompactionTypes.IDs.NavyC130, "2 - Navy")
        End Sub
    End Class
    Private Class NavyC141C17
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("22 - NavyC141C17", "Navy C141 C17 Airfield", "Navy C141 C17", DepthOfCompactionTypes.IDs.NavyC141C17, "2 - Navy")
        End Sub
    End Class
    Private Class NavyC5A
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("23 - NavyC5A", "Navy C5A Airfield", "Navy C5A", DepthOfCompactionTypes.IDs.NavyC5A, "2 - Navy")
        End Sub
    End Class
    Private Class NavyPrimary
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("24 - NavyPrimary", "Navy Primary Airfield", "Navy Primary", DepthOfCompactionTypes.IDs.NavyPrimary, "2 - Navy")
        End Sub
    End Class
    Private Class NavySecondary
        Inherits EMDepthOfCompactionClasses
        Public Sub New()
            MyBase.new("25 - NavySecondary", "Navy Secondary Airfield", "Navy Secondary", DepthOfCompactionTypes.IDs.NavySecondary, "2 - Navy")
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Friend limits construction to this assembly. The order matters: every type must be added to
    ''' the inherited collection before the loop at the end, because that loop builds the category
    ''' lists by enumerating the collection itself, so a type added after it would be missing from
    ''' every category.
    ''' </summary>
    Friend Sub New()

        ' Each type is kept in its own field as well as added, so the named properties below can
        ' return it directly without searching the collection.
        mAirforceLight = New AirforceLight
        Me.Add(mAirforceLight)
        mAirforceMedium = New AirforceMedium
        Me.Add(mAirforceMedium)
        mAirforceHeavy = New AirforceHeavy
        Me.Add(mAirforceHeavy)
        mAirforceModifiedHeavy = New AirforceModifiedHeavy
        Me.Add(mAirforceModifiedHeavy)
        mAirforceShortField = New AirforceShortField
        Me.Add(mAirforceShortField)

        mAirforceAuxiliary = New AirforceAuxiliary
        Me.Add(mAirforceAuxiliary)
        mArmyClassIA = New ArmyClassIA()
        Me.Add(mArmyClassIA)

        mArmyClassIB = New ArmyClassIB()
        Me.Add(mArmyClassIB)
        mArmyClassIIA = New ArmyClassIIA
        Me.Add(mArmyClassIIA)
        mArmyClassIIB = New ArmyClassIIB
        Me.Add(mArmyClassIIB)
        mArmyClassIIC = New ArmyClassIIC
        Me.Add(mArmyClassIIC)
        mArmyClassIID = New ArmyClassIID
        Me.Add(mArmyClassIID)
        ' The ArmyClassIII instance is stored in the field named mArmyClassIIIA, which the
        ' CompactionClassArmyClassIII property returns.
        mArmyClassIIIA = New ArmyClassIII
        Me.Add(mArmyClassIIIA)
        mArmyClassIVA = New ArmyClassIVA()
        Me.Add(mArmyClassIVA)

        mArmyClassIVB = New ArmyClassIVB()
        Me.Add(mArmyClassIVB)
        mArmyClassIVC = New ArmyClassIVC
        Me.Add(mArmyClassIVC)
        mArmyClassV = New ArmyClassV
        Me.Add(mArmyClassV)

        mNavySingle = New NavySingle
        Me.Add(mNavySingle)
        mNavyP3 = New NavyP3
        Me.Add(mNavyP3)
        mNavyC130 = New NavyC130
        Me.Add(mNavyC130)
        mNavyC141C17 = New NavyC141C17
        Me.Add(mNavyC141C17)
        mNavyC5A = New NavyC5A

        Me.Add(mNavyC5A)
        mNavyPrimary = New NavyPrimary
        Me.Add(mNavyPrimary)
        mNavySecondary = New NavySecondary
        Me.Add(mNavySecondary)


        ' The road types are created last here, though their IDs values are 26 and 27; creation
        ' order does not decide their IDs.
        mRoadStructural = New RoadStructural
        Me.Add(mRoadStructural)
        mRoadsNonStructural = New RoadsNonStructural
        Me.Add(mRoadsNonStructural)

        ' The category lists are created only after all adds, just before they are filled; until
        ' the constructor finishes they hold nothing.
        mAirForceClassTypes = New List(Of IDepthOfCompactionType)
        mArmyClassTypes = New List(Of IDepthOfCompactionType)
        mNavyClassTypes = New List(Of IDepthOfCompactionType)
        mRoadClassTypes = New List(Of IDepthOfCompactionType)

        ' Sorting is by exact UniqueID text, not by the IDs value or service text. Each object
        ' added above is visited once, and one whose UniqueID matches no Case stays in the
        ' collection but appears in no category list, with no error raised. Entries enter each
        ' list in the order the inherited collection enumerates them, not the order of the Case
        ' strings.
        For Each i As IDepthOfCompactionType In Me
            Select Case i.UniqueID
                ' AirforceMedium is the one type placed in two lists: "2 - AirforceMedium" matches
                ' this Case, is added to the Air Force list, and the If below also adds it to the
                ' Navy list. The Air Force list ends with 6 entries and the Navy list with 8, the
                ' 7 Navy types plus this one.
                Case "6 - AirforceAuxiliary", "3 - AirforceHeavy", "1 - AirforceLight", "2 - AirforceMedium", "4 - AirforceModifiedHeavy", "5 - AirforceShortField"
                    mAirForceClassTypes.Add(i)
                    If i.UniqueID = "2 - AirforceMedium" Then
                        mNavyClassTypes.Add(i)
                    End If
                ' The 11 Army UniqueIDs, including "13 - ArmyClassIIIA" as set by the ArmyClassIII
                ' constructor; the list therefore ends with 11 entries.
                Case "7 - ArmyClassIA", "8 - ArmyClassIB", "9 - ArmyClassIIA", "10 - ArmyClassIIB", "11 - ArmyClassIIC", "12 - ArmyClassIID", "13 - ArmyClassIIIA",
                     "15 - ArmyClassIVA", "16 - ArmyClassIVB", "17 - ArmyClassIVC", "18 - ArmyClassV"
                    mArmyClassTypes.Add(i)
                ' The seven Navy types; together with AirforceMedium added above they make up the
                ' Navy list.
                Case "21 - NavyC130", "22 - NavyC141C17", "23 - NavyC5A", "20 - NavyP3", "24 - NavyPrimary", "25 - NavySecondary", "19 - NavySingle"
                    mNavyClassTypes.Add(i)
                ' The two road types each have their own Case with the same action, so the road
                ' list ends with 2 entries.
                Case "26 - RoadsStructural"
                    mRoadClassTypes.Add(i)
                Case "27 - RoadsNonStructural"
                    mRoadClassTypes.Add(i)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Each field holds the same instance that was added to the collection, so comparing a
    ''' collection entry with a named property by reference matches. Every field is assigned in the
    ''' constructor, so none is Nothing once construction returns.
    ''' </summary>
    Dim mAirforceLight As IDepthOfCompactionType
    Dim mAirforceMedium As IDepthOfCompactionType
    Dim mAirforceModifiedHeavy As IDepthOfCompactionType
    Dim mAirforceShortField As IDepthOfCompactionType

    Dim mAirforceAuxiliary As IDepthOfCompactionType
    Dim mAirforceHeavy As IDepthOfCompactionType



    Dim mArmyClassIA As IDepthOfCompactionType
    Dim mArmyClassIB As IDepthOfCompactionType
    Dim mArmyClassIIA As IDepthOfCompactionType
    Dim mArmyClassIIB As IDepthOfCompactionType
    Dim mArmyClassIIC As IDepthOfCompactionType
    Dim mArmyClassIID As IDepthOfCompactionType
    ''' <summary>
    ''' Holds the ArmyClassIII instance despite the trailing A in the field name.
    ''' </summary>
    Dim mArmyClassIIIA As IDepthOfCompactionType
    Dim mArmyClassIVA As IDepthOfCompactionType
    Dim mArmyClassIVB As IDepthOfCompactionType
    Dim mArmyClassIVC As IDepthOfCompactionType
    Dim mArmyClassV As IDepthOfCompactionType

    Dim mNavySingle As IDepthOfCompactionType
    Dim mNavyP3 As IDepthOfCompactionType
    Dim mNavyC130 As IDepthOfCompactionType
    Dim mNavyC141C17 As IDepthOfCompactionType
    Dim mNavyC5A As IDepthOfCompactionType
    Dim mNavyPrimary As IDepthOfCompactionType
    Dim mNavySecondary As IDepthOfCompactionType


    Dim mRoadStructural As IDepthOfCompactionType
    Dim mRoadsNonStructural As IDepthOfCompactionType
    ''' <summary>
    ''' Built once in the constructor and never changed afterwards by this class; the properties
    ''' below hand out these List objects themselves, typed as IEnumerable.
    ''' </summary>
    Dim mAirForceClassTypes As List(Of IDepthOfCompactionType)
    Dim mArmyClassTypes As List(Of IDepthOfCompactionType)
    Dim mNavyClassTypes As List(Of IDepthOfCompactionType)
    Dim mRoadClassTypes As List(Of IDepthOfCompactionType)

    ''' <summary>
    ''' Each single-type property returns the instance created in the constructor for that type, so
    ''' repeated calls return the same object.
    ''' </summary>
    Public ReadOnly Property CompactionClassAirforceAirforceAuxilliary As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassAirforceAirforceAuxilliary
        Get
            Return mAirforceAuxiliary
        End Get
    End Property

    Public ReadOnly Property CompactionClassAirforceHeavy As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassAirforceHeavy
        Get
            Return mAirforceHeavy
        End Get
    End Property

    Public ReadOnly Property CompactionClassAirforceLight As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassAirforceLight
        Get
            Return mAirforceLight
        End Get
    End Property

    Public ReadOnly Property CompactionClassAirforceMedium As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassAirforceMedium
        Get
            Return mAirforceMedium
        End Get
    End Property

    Public ReadOnly Property CompactionClassAirforceModifiedHeavy As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassAirforceModifiedHeavy
        Get
            Return mAirforceModifiedHeavy
        End Get
    End Property

    Public ReadOnly Property CompactionClassAirforceShortField As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassAirforceShortField
        Get
            Return mAirforceShortField
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassIA As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIA
        Get
            Return mArmyClassIA
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassIB As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIB
        Get
            Return mArmyClassIB
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassIIA As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIIA
        Get
            Return mArmyClassIIA
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassIIB As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIIB
        Get
            Return mArmyClassIIB
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassIIC As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIIC
        Get
            Return mArmyClassIIC
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassIID As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIID
        Get
            Return mArmyClassIID
        End Get
    End Property

    ''' <summary>
    ''' Returns the field mArmyClassIIIA, which holds the instance created from the ArmyClassIII
    ''' class with UniqueID "13 - ArmyClassIIIA".
    ''' </summary>
    Public ReadOnly Property CompactionClassArmyClassIII As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIII
        Get
            Return mArmyClassIIIA
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassIVA As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIVA
        Get
            Return mArmyClassIVA
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassIVB As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIVB
        Get
            Return mArmyClassIVB
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassIVC As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassIVC
        Get
            Return mArmyClassIVC
        End Get
    End Property

    Public ReadOnly Property CompactionClassArmyClassV As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassArmyClassV
        Get
            Return mArmyClassV
        End Get
    End Property

    Public ReadOnly Property CompactionClassNavySingle As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassNavySingle
        Get
            Return mNavySingle
        End Get
    End Property

    Public ReadOnly Property CompactionClassNavyP3 As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassNavyP3
        Get
            Return mNavyP3
        End Get
    End Property

    Public ReadOnly Property CompactionClassNavyC130 As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassNavyC130
        Get
            Return mNavyC130
        End Get
    End Property

    Public ReadOnly Property CompactionClassNavyC141C17 As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassNavyC141C17
        Get
            Return mNavyC141C17
        End Get
    End Property

    Public ReadOnly Property CompactionClassNavyC5A As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassNavyC5A
        Get
            Return mNavyC5A
        End Get
    End Property

    Public ReadOnly Property CompactionClassNavyPrimary As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassNavyPrimary
        Get
            Return mNavyPrimary
        End Get
    End Property

    Public ReadOnly Property CompactionClassNavySecondary As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassNavySecondary
        Get
            Return mNavySecondary
        End Get
    End Property

    ''' <summary>
    ''' Reads mRoadsNonStructural, the instance whose UniqueID is "27 - RoadsNonStructural".
    ''' </summary>
    Public ReadOnly Property CompactionClassRoadsNonStructural As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassRoadsNonStructural
        Get
            Return mRoadsNonStructural
        End Get
    End Property

    Public ReadOnly Property CompactionClassRoadStructural As IDepthOfCompactionType Implements IListDepthOfCompactionTypes.CompactionClassRoadStructural
        Get
            Return mRoadStructural
        End Get
    End Property

    ''' <summary>
    ''' Returns the List itself rather than a copy, so every caller shares one instance; it contains
    ''' the six Air Force types with UniqueIDs 1 through 6.
    ''' </summary>
    Public ReadOnly Property CompactionClassAirforceClassTypes As IEnumerable(Of IDepthOfCompactionType) Implements IListDepthOfCompactionTypes.CompactionClassAirforceClassTypes
        Get
            Return mAirForceClassTypes
        End Get
    End Property

    ''' <summary>
    ''' Holds the 11 Army types sorted in the constructor, from ArmyClassIA through ArmyClassV.
    ''' </summary>
    Public ReadOnly Property CompactionClassArmyClassTypes As IEnumerable(Of IDepthOfCompactionType) Implements IListDepthOfCompactionTypes.CompactionClassArmyClassTypes
        Get
            Return mArmyClassTypes
        End Get
    End Property

    ''' <summary>
    ''' Includes AirforceMedium besides the seven Navy types, so code that walks this list alongside
    ''' the Air Force list meets that object in both.
    ''' </summary>
    Public ReadOnly Property CompactionClassNavyClassTypes As IEnumerable(Of IDepthOfCompactionType) Implements IListDepthOfCompactionTypes.CompactionClassNavyClassTypes
        Get
            Return mNavyClassTypes
        End Get
    End Property

    ''' <summary>
    ''' Holds the structural and non-structural road types, both with the service text
    ''' "Roadway/Parking".
    ''' </summary>
    Public ReadOnly Property CompactionClassRoadClassTypes As IEnumerable(Of IDepthOfCompactionType) Implements IListDepthOfCompactionTypes.CompactionClassRoadClassTypes
        Get
            Return mRoadClassTypes
        End Get
    End Property
End Class
End Namespace
