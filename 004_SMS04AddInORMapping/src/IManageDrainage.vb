' Looks up drainage station information by region UID and station UID. It also lists location
' values, all station values keyed by string, station names for a given state UID, and station
' location records.
Imports SMS04.ApplicationAddIns
Imports System.Collections.Generic

Public Interface IManageDrainage
    Function StationInformationDrainage(RegionUID As String, UID_AnalysisDrainageStationUniqueID As String) As StaticDrainageData.DrainageStationInformation

    Function LocationValues() As ListItemMembers
    Function StationValues() As IDictionary(Of String, ListItemMembers)
    Function StationNames(DrainageStateUniqueID As String) As ListItemMembers

    Function StationLocations() As IList(Of StaticWeatherData.StationLocationInformation)

End Interface
