' Declares the traffic area type list, adding named access to six single areas and three group
' sequences on top of the inherited lookup by unique ID.
Namespace pcToolsCore.StaticLibraryTypes
    Public Interface IListTrafficAreaTypes : Inherits ICollectObjectsWithAReadonlyName(Of ITrafficAreaType)
#Region "Properties"
        'The individual traffic area types
        ReadOnly Property TrafficAreaA As ITrafficAreaType
        ReadOnly Property TrafficAreaB As ITrafficAreaType
        ReadOnly Property TrafficAreaC As ITrafficAreaType
        ReadOnly Property TrafficAreaD As ITrafficAreaType
        ReadOnly Property TrafficAreaR As ITrafficAreaType
        ReadOnly Property TrafficAreaP As ITrafficAreaType

        'Lists of traffic area types having something in common
        ReadOnly Property UnsurfacedTrafficAreaTypes As IEnumerable(Of ITrafficAreaType)
        ''' <summary>
        ''' Groups are plain IEnumerable sequences, so callers can enumerate them but cannot index
        ''' or change them through this interface.
        ''' </summary>
        ReadOnly Property AirfieldTrafficAreaTypes As IEnumerable(Of ITrafficAreaType)
        ReadOnly Property RoadAreaTypes As IEnumerable(Of ITrafficAreaType)

#End Region

    End Interface

End Namespace
