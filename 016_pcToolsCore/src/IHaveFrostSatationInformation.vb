' Exposes read-only frost station information for its holder.
Imports SMS04AddIn.ORMapping.StaticWeatherData

Namespace pcToolsCore

    Public Interface IHaveFrostSatationInformation
        ReadOnly Property Frost As FrostStationInformation
    End Interface
End Namespace
