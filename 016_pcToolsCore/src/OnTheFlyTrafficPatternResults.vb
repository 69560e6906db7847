Namespace pcToolsCore
    ''' <summary>
    ''' Controlling traffic worked out for a layer set without writing to the traffic pattern: the
    ''' controlling item, its vehicle and load, and the equivalent passes in total and per traffic
    ''' item UID.
    ''' </summary>
    Public Class OnTheFlyTrafficPatternResults
        Public Property UID_TPControllingTraffic As String = ""
        Public Property UID_VehicleId As String = ""
        Public Property VehicleName As String = ""
        Public Property Load As Double
        Public Property EquivalentPasses As Double
        Public ReadOnly Property EquivalentPassesByTrafficUID As New Dictionary(Of String, Double)
    End Class
End Namespace
