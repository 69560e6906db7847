' Extends frost station information with frost location UIDs and a frost data summary. It also
' holds thaw and normal season month bounds, default depth of frost in plain, eng and u forms, and
' flags for a user-defined depth and thaw season.
Imports SMS04AddIn.ORMapping.StaticWeatherData

Namespace pcToolsCore
    Public Interface IHaveFrostData
        Inherits IHaveFrostSatationInformation
        Property UID_FrostStateOrCountry As String
        Property UID_FrostWeatherStation As String
        Property SYS_FrostDataSummary As String

        ''' <summary>
        ''' Thaw season months are read/write, while the normal season months and all four month
        ''' names are read-only.
        ''' </summary>
        Property ThawSeasonStartMonth As Integer
        Property ThawSeasonEndMonth As Integer
        ReadOnly Property ThawSeasonStartMonthName As String
        ReadOnly Property ThawSeasonEndMonthName As String

        ReadOnly Property NormalSeasonStartMonth As Integer
        ReadOnly Property NormalSeasonEndMonth As Integer
        ReadOnly Property NormalSeasonStartMonthName As String
        ReadOnly Property NormalSeasonEndMonthName As String

        Property DefaultDepthOfFrost As Double
        ReadOnly Property engDefaultDepthOfFrost As Double
        Property uDefaultDepthOfFrost As Double
        Property UserDefinedDepthOfFrost As Boolean
        Property UserDefinedThawWeakenedSeason As Boolean
        ReadOnly Property uDepthOfFrostUnits() As String

    End Interface

End Namespace
