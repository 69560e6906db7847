Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    ''' <summary>
    ''' The items of the static library lists. Each is read-only; the implementing classes fix every
    ''' value in their constructors.
    ''' </summary>
    Public Interface CymeFenMaterialType : Inherits IHaveAreadonlyName
        ReadOnly Property TypeID As MaterialTypes.TypeIDs
        ReadOnly Property Description As String
        ReadOnly Property BaseEFactor As Double
        ReadOnly Property Coarse As Boolean
        ReadOnly Property SubbaseEFactor As Double
        ReadOnly Property DefaultDryUnitWeight As Double
        ReadOnly Property DefaultMoistureContent As Double
        ReadOnly Property DefaultModulus As Double
        ReadOnly Property IsAsphalt As Boolean
        ReadOnly Property IsPCC As Boolean
    End Interface

    Public Interface CymeFenTrafficAreaType : Inherits IHaveAreadonlyName
        ReadOnly Property Enumeration As TrafficAreaTypes.IDs
        ReadOnly Property LongName As String
        ReadOnly Property ShortName As String
        ReadOnly Property MinWanderWidth As Double
        ReadOnly Property DefWanderWidth As Double
        ReadOnly Property MaxWanderWidth As Double
    End Interface

    Public Interface CymeFenDepthOfCompactionType : Inherits IHaveAreadonlyName
        ReadOnly Property Enumeration As DepthOfCompactionTypes.IDs
        ReadOnly Property LongName As String
        ReadOnly Property ShortName As String
        ReadOnly Property UID_Service As String
    End Interface

    Public Interface CymeFenPavementUseCategory : Inherits IHaveAreadonlyName
        ReadOnly Property IsAirfield As Boolean
    End Interface

    Public Interface IAmAnAnalysisLoadFrequency : Inherits IHaveAreadonlyName
        ReadOnly Property LoadFrequencyInHz As Integer
    End Interface

    Public Interface CymeFenBaseThicknessNumber : Inherits IHaveAreadonlyName
    End Interface

    Public Interface CymeFenModulusCalculationType : Inherits IHaveAreadonlyName
    End Interface

    Public Interface CymeFenPavementSurfaceCategory : Inherits IHaveAreadonlyName
    End Interface

    Public Interface CymeFenShapeType : Inherits IHaveAreadonlyName
    End Interface

    Public Interface CymeFenSurfaceThicknessNumber : Inherits IHaveAreadonlyName
    End Interface

    Public Interface CymeFenTrafficPatternType : Inherits IHaveAreadonlyName
    End Interface
End Namespace
