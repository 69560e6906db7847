' Holds mission aircraft settings: a use flag, a vehicle UID, and a load in plain, eng and u
' forms.
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IHaveMissionCriticalAircraft
        Property UseMissionAircraft As Boolean

        Property UID_MissionVehicle As String

        Property MissionLoad As Double
        Property engMissionLoad As Double
        Property uMissionLoad As Double
    End Interface

End Namespace
