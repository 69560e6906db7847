' Holds one weather station's identifiers, region and coordinates, which the constructor sets once
' and the properties return unchanged.
Imports SMS04AddIn.ORMapping
Namespace StaticWeatherData
Public Class StationLocationInformation
    Private ReadOnly _stationUID As String
    Private ReadOnly _regionUID As String
    Private ReadOnly _stationName As String
    Private ReadOnly _regionName As String
    Private ReadOnly _latitude As Double
    Private ReadOnly _longitude As Double

    ''' <summary>
    ''' Region values come before station values in the argument order, so callers passing arguments
    ''' by position must give the region UID first. Nothing is validated, so nulls and any
    ''' coordinates are stored as given.
    ''' </summary>
    Public Sub New(ByVal regionUID As String, ByVal stationUID As String, ByVal regionName As String, ByVal stationName As String, ByVal latitude As Double, ByVal longitude As Double)
        _regionUID = regionUID
        _stationUID = stationUID
        _regionName = regionName
        _stationName = stationName
        _latitude = latitude
        _longitude = longitude
    End Sub

    Public ReadOnly Property StationUID() As String
        Get
            Return _stationUID
        End Get
    End Property

    Public ReadOnly Property StationName() As String
        Get
            Return _stationName
        End Get
    End Property


    Public ReadOnly Property RegionUID() As String
        Get
            Return _regionUID
        End Get
    End Property

    Public ReadOnly Property RegionName() As String
        Get
            Return _regionName
        End Get
    End Property

    Public ReadOnly Property Latitude() As Double
        Get
            Return _latitude
        End Get
    End Property

    Public ReadOnly Property Longitude() As Double
        Get
            Return _longitude
        End Get
    End Property

    ''' <summary>
    ''' Makes the station name the display text, for example in list controls that show items
    ''' through ToString.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return StationName
    End Function
End Class
End Namespace
