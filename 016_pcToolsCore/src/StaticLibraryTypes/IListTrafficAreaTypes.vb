Namespace pcToolsCore.StaticLibraryTypes
    ''' <summary>
    ''' Traffic areas are exposed one by letter and also in groups. The groups are IEnumerable, so
    ''' callers enumerate them rather than index them.
    ''' </summary>
    Public Interface IListTrafficAreaTypes : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenTrafficAreaType)
#Region "Properties"
        'The individual traffic area types
        ReadOnly Property TrafficAreaA As CymeFenTrafficAreaType
        ReadOnly Property TrafficAreaB As CymeFenTrafficAreaType
        ReadOnly Property TrafficAreaC As CymeFenTrafficAreaType
        ReadOnly Property TrafficAreaD As CymeFenTrafficAreaType
        ReadOnly Property TrafficAreaR As CymeFenTrafficAreaType
        ReadOnly Property TrafficAreaP As CymeFenTrafficAreaType

        'Lists of traffic area types having something in common
        ReadOnly Property UnsurfacedTrafficAreaTypes As IEnumerable(Of CymeFenTrafficAreaType)
        ReadOnly Property AirfieldTrafficAreaTypes As IEnumerable(Of CymeFenTrafficAreaType)
        ReadOnly Property RoadAreaTypes As IEnumerable(Of CymeFenTrafficAreaType)

#End Region

    End Interface

End Namespace
