Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    ''' <summary>
    ''' The items of the static library lists. Each is read-only; the implementing classes fix every
    ''' value in their constructors.
    ''' </summary>
    Public Interface IMaterialType : Inherits IHaveAreadonlyName
        ''' <summary>
        ''' TypeID is the enumeration. The LayerTypes classes name their allowed materials and their
        ''' default material by these TypeIDs rather than by object.
        ''' </summary>
        ReadOnly Property TypeID As MaterialTypes.TypeIDs
        ReadOnly Property Description As String
        ReadOnly Property BaseEFactor As Double
        ''' <summary>
        ''' Natural_Subgrade reads Coarse to choose its default modulus preference: 9000 psi when
        ''' True and 15000 psi otherwise.
        ''' </summary>
        ReadOnly Property Coarse As Boolean
        ReadOnly Property SubbaseEFactor As Double
        ''' <summary>
        ''' Natural_Subgrade falls back to this value and to DefaultMoistureContent for every
        ''' material UID except BASCA's.
        ''' </summary>
        ReadOnly Property DefaultDryUnitWeight As Double
        ReadOnly Property DefaultMoistureContent As Double
        ReadOnly Property DefaultModulus As Double
        ReadOnly Property IsAsphalt As Boolean
        ReadOnly Property IsPCC As Boolean
    End Interface

    Public Interface ITrafficAreaType : Inherits IHaveAreadonlyName
        ReadOnly Property Enumeration As TrafficAreaTypes.IDs
        ReadOnly Property LongName As String
        ReadOnly Property ShortName As String
        ReadOnly Property MinWanderWidth As Double
        ReadOnly Property DefWanderWidth As Double
        ReadOnly Property MaxWanderWidth As Double
    End Interface

    Public Interface IDepthOfCompactionType : Inherits IHaveAreadonlyName
        ReadOnly Property Enumeration As DepthOfCompactionTypes.IDs
        ReadOnly Property LongName As String
        ReadOnly Property ShortName As String
        ''' <summary>
        ''' Links the type to a service by a UID string rather than by an object reference.
        ''' </summary>
        ReadOnly Property UID_Service As String
    End Interface

    Public Interface IPavementUseCategory : Inherits IHaveAreadonlyName
        ReadOnly Property IsAirfield As Boolean
    End Interface

    Public Interface IAmAnAnalysisLoadFrequency : Inherits IHaveAreadonlyName
        ''' <summary>
        ''' The frequency is an Integer, so only whole hertz values can be held.
        ''' </summary>
        ReadOnly Property LoadFrequencyInHz As Integer
    End Interface

    ''' <summary>
    ''' The interfaces from here down add nothing to IHaveAreadonlyName. They are kept as distinct
    ''' types so that each IList interface holds only its own kind of item.
    ''' </summary>
    Public Interface IBaseThicknessNumber : Inherits IHaveAreadonlyName
    End Interface

    Public Interface IModulusCalculationType : Inherits IHaveAreadonlyName
    End Interface

    Public Interface IPavementSurfaceCategory : Inherits IHaveAreadonlyName
    End Interface

    Public Interface IShapeType : Inherits IHaveAreadonlyName
    End Interface

    Public Interface ISurfaceThicknessNumber : Inherits IHaveAreadonlyName
    End Interface

    Public Interface ITrafficPatternType : Inherits IHaveAreadonlyName
    End Interface
End Namespace
