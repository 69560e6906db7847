' Holds the traffic area both as a UID and as an ITrafficAreaType object, plus the read-only
' allowed areas.
Imports pcToolsCore.StaticLibraryTypes

Namespace pcToolsCore
    Public Interface IHaveTrafficArea
        Property UID_TrafficArea As String
        Property TrafficArea As ITrafficAreaType
        ReadOnly Property AllowedTrafficArea As IEnumerable(Of ITrafficAreaType)
    End Interface

End Namespace
