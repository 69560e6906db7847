' Exposes read-only display names for traffic area and design type.
Namespace pcToolsCore
    Public Interface IHaveDesignPropertyNames
        ReadOnly Property TrafficAreaName As String
        ReadOnly Property DesignTypeName() As String
    End Interface

End Namespace
