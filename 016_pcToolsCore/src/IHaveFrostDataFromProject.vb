' Exposes read-only frost location names and the project-level frost evidence flag.
Namespace pcToolsCore
    Public Interface IHaveFrostDataFromProject
        ReadOnly Property FrostStateOrCountryName As String
        ReadOnly Property FrostWeatherStationName As String
        ReadOnly Property EvidenceOfFrostProject As Boolean
    End Interface

End Namespace
