' Adapts vehicle data rows to the engine's IAmAnEMVehicle interface. Loads, type and thickness
' numbers are read and written through the base row accessors. Tires and evaluation points are
' exposed as freshly built wrapper lists, each wrapper receiving the units profile kept in mUnits.
' UserDefinedVehicle reuses all of this, starts with its custom state set, and saves through the
' persistence add-in.
Imports System.Data
Imports System.Collections.Generic
Imports SMS04.ApplicationAddIns

Namespace DS
  Public Class StandardVehicle
  Inherits SMS04AddIn.ORMapping.StandardVehicle
  Implements EngineeringModule.Traffic.IAmAnEMVehicle

#Region " Construction "


    Public Sub New(ByVal row As DataRow, ByVal Units As SMS04AddIn.ORMapping.IManageUnitsUserSelection, Optional ByVal initialCustomState As Boolean = False)
      MyBase.New(row, Units, initialCustomState)
      mUnits = Units
    End Sub

    ''' <summary>
    ''' Held so that every GearTire and EvaluationPoint wrapper built below gets the same units
    ''' selection as the vehicle.
    ''' </summary>
    Private ReadOnly mUnits As SMS04AddIn.ORMapping.IManageUnitsUserSelection


    Public Overloads Property Name() As String Implements EngineeringModule.Traffic.IAmAnEMVehicle.Name
      Get
        Return MyBase.Name
      End Get
      Set(ByVal Value As String)
        MyBase.Name = Value
      End Set
    End Property

    ''' <summary>
    ''' Each load setter compares with the stored value first and calls SetDirty only when the value
    ''' changes, so assigning an equal load does not mark the vehicle dirty.
    ''' </summary>
    Public Property StdLoad() As Double Implements EngineeringModule.Traffic.IAmAnEMVehicle.StdLoad
      Get
        StdLoad = DoubleValue("StandardLoad", "StdLoadEngineering")
      End Get
      Set(ByVal Value As Double)
        If DoubleValue("StandardLoad", "StdLoadEngineering") <> Value Then
          DoubleValue("StandardLoad", "StdLoadEngineering") = Value
          SetDirty()
        End If
      End Set
    End Property

    Public Property MinLoad() As Double Implements EngineeringModule.Traffic.IAmAnEMVehicle.MinLoad
      Get
        MinLoad = DoubleValue("MinimumLoad", "MinimumLoadValueEngineering")
      End Get
      Set(ByVal Value As Double)
        If DoubleValue("MinimumLoad", "MinimumLoadValueEngineering") <> Value Then
          DoubleValue("MinimumLoad", "MinimumLoadValueEngineering") = Value
          SetDirty()
        End If
      End Set
    End Property

    Public Property MaxLoad() As Double Implements EngineeringModule.Traffic.IAmAnEMVehicle.MaxLoad
      Get
        MaxLoad = DoubleValue("MaximumLoad", "MaximumLoadValueEngineering")
      End Get
      Set(ByVal Value As Double)
        If DoubleValue("MaximumLoad", "MaximumLoadValueEngineering") <> Value Then
          DoubleValue("MaximumLoad", "MaximumLoadValueEngineering") = Value
          SetDirty()
        End If
      End Set
    End Property

    ''' <summary>
    ''' UniqueID and ID both read the VehicleId column. ID is Private, so it can be reached only
    ''' through IAmAnEMVehicle.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueID() As String
        Get
            Return StringValue("VehicleId", "UniqueID")
        End Get
    End Property

    Private Property ID() As String Implements EngineeringModule.Traffic.IAmAnEMVehicle.ID
        Get
            Return StringValue("VehicleId", "ID")
        End Get
        Set(ByVal Value As String)
            StringValue("VehicleId", "ID") = Value
        End Set
    End Property

    ''' <summary>
    ''' The type is stored as its numeric text from ToString("D"), so an enum value of 2 is stored
    ''' as "2", and it is read back as an integer cast to the enum.
    ''' </summary>
    Public Overloads Property VehicleType() As EngineeringModule.Traffic.VehicleType Implements EngineeringModule.Traffic.IAmAnEMVehicle.VehicleType
      Get
        Return CType(AllowNull.IntegerValue(VehicleSubType), EngineeringModule.Traffic.VehicleType)
      End Get
      Set(ByVal Value As EngineeringModule.Traffic.VehicleType)
        If VehicleSubType <> Value.ToString("D") Then
          VehicleSubType = Value.ToString("D")
          SetDirty()
        End If
      End Set
    End Property

    ''' <summary>
    ''' SurfNum and BaseNum keep the number as text in the thickness-number properties and read it
    ''' back as an integer.
    ''' </summary>
    Public Overloads Property SurfNum() As Integer Implements EngineeringModule.Traffic.IAmAnEMVehicle.SurfNum
      Get
        Return AllowNull.IntegerValue(SurfaceThicknessNumber)
      End Get
      Set(ByVal Value As Integer)
        SurfaceThicknessNumber = Value.ToString()
      End Set
    End Property

    Public Overloads Property BaseNum() As Integer Implements EngineeringModule.Traffic.IAmAnEMVehicle.BaseNum
      Get
        Return AllowNull.IntegerValue(BaseThicknessNumber)
      End Get
      Set(ByVal Value As Integer)
        BaseThicknessNumber = Value.ToString()
      End Set
    End Property


#End Region

#Region " Collection Access "

    ''' <summary>
    ''' Each read builds a new list of new GearTire wrappers over the current GearTireList rows.
    ''' Adding to or removing from the returned list does not change the vehicle's tires; AddNewTire
    ''' is what creates a row.
    ''' </summary>
    Public ReadOnly Property Tires() As System.Collections.Generic.List(Of EngineeringModule.Traffic.ITire) Implements EngineeringModule.Traffic.IAmAnEMVehicle.Tires
      Get
        Return (From pTRD As SMS04AddIn.ORMapping.IHaveADataRow In GearTireList Select CType(New DataContracts.Vehicles.GearTire(pTRD.ObjectRow, Me, mUnits), EngineeringModule.Traffic.ITire)).ToList
      End Get
    End Property
    ''' <summary>
    ''' Built the same way as Tires, over EvaluationPointList. AddNewEvaluationPoint is what creates
    ''' a row.
    ''' </summary>
    Public ReadOnly Property EvaluationPoints() As List(Of EngineeringModule.Traffic.IAmAnEvaluationPoint) Implements EngineeringModule.Traffic.IAmAnEMVehicle.EvaluationPoints
      Get
        Return (From pEVP As SMS04AddIn.ORMapping.IHaveADataRow In EvaluationPointList Select CType(New EvaluationPoint(pEVP.ObjectRow, mUnits), EngineeringModule.Traffic.IAmAnEvaluationPoint)).ToList
      End Get
    End Property

    ''' <summary>
    ''' The engine's new tire and evaluation point are new rows of this vehicle, seen through the
    ''' engine's interfaces.
    ''' </summary>
    Public Function AddNewTire() As EngineeringModule.Traffic.ITire Implements EngineeringModule.Traffic.IAmAnEMVehicle.AddNewTire
      Return New DataContracts.Vehicles.GearTire(CType(NewGearTire(), SMS04AddIn.ORMapping.IHaveADataRow).ObjectRow, Me, mUnits)
    End Function

    Public Function AddNewEvaluationPoint() As EngineeringModule.Traffic.IAmAnEvaluationPoint Implements EngineeringModule.Traffic.IAmAnEMVehicle.AddNewEvaluationPoint
      Return New EvaluationPoint(CType(NewEvaluationPoint(), SMS04AddIn.ORMapping.IHaveADataRow).ObjectRow, mUnits)
    End Function


    ''' <summary>
    ''' Builds the engine struct through GetVehicleStructure and returns one area, pavement and
    ''' ratio tuple per combination. Aircraft get eight tuples, areas A to D rigid then flexible,
    ''' and other vehicles get four, roadway and parking rigid then flexible. The second argument is
    ''' 1 for rigid and 0 for flexible, and the third is the area index, so Area C rigid calls
    ''' AirfieldPassToCoverageRatio(V, 1, 2).
    ''' </summary>
    Public Overrides ReadOnly Property PassToCoverageRatios() As System.Collections.Generic.List(Of System.Tuple(Of String, String, Double))
        Get
            Dim V As WelleRia.Structures.strVehicleData = WelleRia.PCASE.Vehicles.GetVehicleStructure(Me)
            Dim R As New List(Of Tuple(Of String, String, Double))
            If IsAircraft Then
                R.Add(New Tuple(Of String, String, Double)("Area A", "Rigid", WelleRia.Fortran.Utility.AirfieldPassToCoverageRatio(V, 1, 0)))
                R.Add(New Tuple(Of String, String, Double)("Area B", "Rigid", WelleRia.Fortran.Utility.AirfieldPassToCoverageRatio(V, 1, 1)))
                R.Add(New Tuple(Of String, String, Double)("Area C", "Rigid", WelleRia.Fortran.Utility.AirfieldPassToCoverageRatio(V, 1, 2)))
                R.Add(New Tuple(Of String, String, Double)("Area D", "Rigid", WelleRia.Fortran.Utility.AirfieldPassToCoverageRatio(V, 1, 3)))
                R.Add(New Tuple(Of String, String, Double)("Area A", "Flexible", WelleRia.Fortran.Utility.AirfieldPassToCoverageRatio(V, 0, 0)))
                R.Add(New Tuple(Of String, String, Double)("Area B", "Flexible", WelleRia.Fortran.Utility.AirfieldPassToCoverageRatio(V, 0, 1)))
                R.Add(New Tuple(Of String, String, Double)("Area C", "Flexible", WelleRia.Fortran.Utility.AirfieldPassToCoverageRatio(V, 0, 2)))
                R.Add(New Tuple(Of String, String, Double)("Area D", "Flexible", WelleRia.Fortran.Utility.AirfieldPassToCoverageRatio(V, 0, 3)))
            Else
                R.Add(New Tuple(Of String, String, Double)("Roadway", "Rigid", WelleRia.Fortran.Utility.RoadwayPassToCoverageRatio(V, 1, 0)))
                R.Add(New Tuple(Of String, String, Double)("Parking", "Rigid", WelleRia.Fortran.Utility.RoadwayPassToCoverageRatio(V, 1, 1)))
                R.Add(New Tuple(Of String, String, Double)("Roadway", "Flexible", WelleRia.Fortran.Utility.RoadwayPassToCoverageRatio(V, 0, 0)))
                R.Add(New Tuple(Of String, String, Double)("Parking", "Flexible", WelleRia.Fortran.Utility.RoadwayPassToCoverageRatio(V, 0, 1)))
            End If
            Return R
        End Get
    End Property
#End Region

End Class


''' <summary>
''' Differs from StandardVehicle only by starting with custom state set and by adding a SaveChanges
''' overload.
''' </summary>
Public Class UserDefinedVehicle
  Inherits StandardVehicle


#Region " Construction "


  Public Sub New(ByVal row As DataRow, ByVal Units As SMS04AddIn.ORMapping.IManageUnitsUserSelection)
    MyBase.New(row, Units, True)
  End Sub


#End Region

#Region " SaveChanges "

  ''' <summary>
  ''' Passes the vehicle's VehicleId and its DatasetForVehicle, read through the IVehicle interface,
  ''' to the add-in's SaveUserDefinedVehicle.
  ''' </summary>
  Public Overloads Sub SaveChanges(ByVal AddIn As SMS04AddIn.ORMapping.IPersistVehicles)
    AddIn.SaveUserDefinedVehicle(MyBase.UniqueID, CType(Me, SMS04AddIn.ORMapping.IVehicle).DatasetForVehicle)
  End Sub

#End Region

End Class

End Namespace
