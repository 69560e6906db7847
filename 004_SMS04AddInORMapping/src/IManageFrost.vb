' Looks up frost station information by region UID and station UID. It also lists location values,
' all station values keyed by string, station names for a UID, and station location records.
Imports SMS04.ApplicationAddIns
Imports System.Collections.Generic

Public Interface IManageFrost
    Function StationInformationFrost(RegionUID As String, FrostStationUniqueID As String) As StaticWeatherData.FrostStationInformation

    Function LocationValues() As ListItemMembers
    Function StationValues() As IDictionary(Of String, ListItemMembers)
    Function StationNames(FrostStationUniqueID As String) As ListItemMembers

    Function StationLocations() As IList(Of StaticWeatherData.StationLocationInformation)

End Interface
