''' <summary>
''' Vehicles as the native routines take them. Only shared members.
''' </summary>
Public NotInheritable Class Common

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The vehicle as PCASE.Vehicles.GetVehicleStructure gives it. With ConstantTireContactArea
    ''' every tire is given a fixed contact area (Fix_Pressure 1, the "Contact Area" fix type), so
    ''' the tire pressure follows the load; otherwise each tire keeps its own fix type.
    ''' </summary>
    Public Shared Function GetVehicleStructure(ByVal Vehicle As SMS04AddIn.ORMapping.IVehicle, ByVal ConstantTireContactArea As Boolean) As Structures.strVehicleData
        Dim O As Structures.strVehicleData = PCASE.Vehicles.GetVehicleStructure(Vehicle)
        If ConstantTireContactArea Then
            For i As Integer = 0 To O.NTIRES - 1
                O.Tires(i).Fix_Pressure = 1
            Next
        End If
        Return O
    End Function

    ''' <summary>
    ''' The standard shoulder vehicle of airfield shoulder design (its traffic is set by
    ''' PCASE.Design.DefaultAirfieldShoulderTraffic): one tire carrying the whole 10,000 lb load at
    ''' 100 psi, so 100 square inches of contact area, evaluated under the tire; not an aircraft.
    ''' </summary>
    Public Shared Function GetDefaultAirfieldShoulderVehicle() As Structures.strVehicleData
        Dim O As New Structures.strVehicleData(1)
        O.Id = "AirfieldShoulder"
        O.Name = "Airfield shoulder vehicle"
        O.MAXLOAD = 10000
        O.MINLOAD = 10000
        O.STDLOAD = 10000
        O.NTIRES = 1
        O.NEVAL = 1
        With O.Tires(0)
            .Press = 100
            .ContactArea = 100
            .PCTGW = 100
            .USE_ACN = 1
            .USE_Beta = 1
            .USE_ESWL = 1
            .USE_LED = 1
            .Use_PCC = 1
            .USE_PCR = 1
            .Id = "1"
        End With
        Return O
    End Function

End Class
