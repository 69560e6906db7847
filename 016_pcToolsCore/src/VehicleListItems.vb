Imports SMS04.ApplicationAddIns

Namespace pcToolsCore
    ''' <summary>
    ''' A vehicle in a choice list: its UID, its name as display text and a tag (the owning traffic
    ''' pattern UID, or empty).
    ''' </summary>
    Public Class VehicleListItems
        Inherits ListItem

        Public Sub New(UID_Vehicle As String, VehicleName As String, TagValue As String)
            MyBase.New(UID_Vehicle, VehicleName, TagValue)
        End Sub

        Public ReadOnly Property id As String
            Get
                Return UniqueID
            End Get
        End Property
    End Class
End Namespace
