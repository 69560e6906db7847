' Maps one stored test-station record to its fields, exposing its owner key, its own identifier
' and the identifier of the station it refers to, and resolves that station through the owning
' test.
Option Strict On
Option Explicit On

Imports pc07.NDT_FWD_Readers

Public Class NDTTestStation
    Inherits SMS04AddIn.ORMapping.CollectionMember(Of pcToolsCore.IAmAnNDTFWDTest)
    Implements pcToolsCore.IAmAnNDTFWDTestStation

    ReadOnly Property Station As NDT_FWD_Readers.IAmAnNDTFWDStationRaw Implements pcToolsCore.IAmAnNDTFWDTestStation.Station
        Get
            ' Looks the station up on the owning test by the stored station identifier; an owner
            ' that does not implement the raw test interface makes DirectCast throw
            ' InvalidCastException.
            Return DirectCast(MyBase.Owner, IAmAnNDTFWDTestRaw).Station(Me.UID_TestStationStationID)
        End Get
    End Property

    ''' <summary>
    ''' Private, so callers reach it only through the interface it implements.
    ''' </summary>
    Private Property Owner As String Implements SMS04.ApplicationAddIns.IHaveAnOwner.Owner
        Get
            ' The owner key is read from and written to the test-ID field.
            Return Me.StringValue("UID_TestStationTestID", "OwnerUID")
        End Get
        Set(value As String)
            Me.StringValue("UID_TestStationTestID", "OwnerUID") = value
        End Set
    End Property

    Private Property UID_TestStationID As String Implements IAmAnNDTFWDTestStationRaw.UID_TestStationID
        Get
            Return Me.StringValue("UID_TestStationID", "UID_TestStationID")
        End Get
        Set(value As String)
            Me.StringValue("UID_TestStationID", "UID_TestStationID") = value
        End Set
    End Property

    Private Property UID_TestStationStationID As String Implements IAmAnNDTFWDTestStationRaw.UID_TestStationStationID
        Get
            Return Me.StringValue("UID_TestStationStationID", "UID_TestStationStationID")
        End Get
        Set(value As String)
            Me.StringValue("UID_TestStationStationID", "UID_TestStationStationID") = value
        End Set
    End Property
End Class
