' Creates the pc07 vehicle objects for the rows the base persistence class reads, and computes
' evaluation points and ACN slope and intercept rows for a vehicle. Both calculations follow the
' same path. First VehicleAddConvertToStruct copies the vehicle into a strVehicleData struct. Then
' a routine from WelleRia.Fortran or P7.RTNs runs on that struct. Finally the vehicle's own table
' rows are rewritten from the results. Evaluation points are cleared and refilled, and
' slope-intercept rows are cleared and replaced by one rigid row followed by one flexible row.
Imports System.Data
Imports System.Collections.Generic
Imports pc07.Exceptions

Imports SMS04.ApplicationAddIns
Imports P7 = WelleRia.pcFORTRAN

Imports WelleRia.Fortran
Imports WelleRia.Structures


Namespace DS.DataContracts.Vehicles

  Public NotInheritable Class VehiclePersistenceXML
    Inherits SMS04AddIn.ORMapping.VehiclePersistenceXML


#Region " Construction "


    Public Sub New(ByVal VehicleUpdater As SMS04AddIn.ORMapping.IPersistVehicles, _
                   ByVal Units As SMS04AddIn.ORMapping.IManageUnitsUserSelection)
      MyBase.New(VehicleUpdater, Units)
    End Sub
#End Region


#Region " Object Factory "


    ''' <summary>
    ''' Both factory methods wrap the row with the base class's UnitsProfile. The user-defined
    ''' variant differs only in starting with its custom state set.
    ''' </summary>
    Protected Overrides Function StandardVehicleCreate(ByVal Row As System.Data.DataRow) As SMS04AddIn.ORMapping.IVehicle
      Return New pc07.DS.StandardVehicle(Row, UnitsProfile)
    End Function


    Protected Overrides Function UserDefinedVehicleCreate(ByVal Row As System.Data.DataRow) As SMS04AddIn.ORMapping.IVehicle
      Return New pc07.DS.UserDefinedVehicle(Row, UnitsProfile)
    End Function


#End Region


#Region " Evaluation Points "


    ''' <summary>
    ''' Sends the base class's evaluation point request to the public
    ''' VehicleCalculateEvaluationPoints, so both entry points share one implementation.
    ''' </summary>
    Protected Overrides Sub CalculateEvaluationPoints(ByVal Vehicle As SMS04AddIn.ORMapping.IVehicle)
      VehicleCalculateEvaluationPoints(Vehicle)
    End Sub


#End Region

#Region " ACN Slope Intercept "

    ''' <summary>
    ''' Maps subgrade categories 0 to 3 to the column suffixes A to D, so category 2 writes SlopeC
    ''' and InterceptC.
    ''' </summary>
    Private ReadOnly Property NumberToLetterMap() As Dictionary(Of Integer, String)
      Get
        Dim R As New Dictionary(Of Integer, String)

        R.Add(0, "A")
        R.Add(1, "B")
        R.Add(2, "C")
        R.Add(3, "D")

        Return R
      End Get
    End Property

    Protected Overrides Sub VehicleCalculateACNSlopeIntercept(ByVal Vehicle As SMS04AddIn.ORMapping.IVehicle)
      Dim VehicleData As strVehicleData = VehicleAddConvertToStruct(Vehicle)

      Vehicle.RigidACNSlopeIntercepts.Table.Rows.Clear()

      ' Both lambdas share one signature so the loop can choose one by index. Each sets the ByRef
      ' IsFlexible before calling its routine, and a return of -1 is treated below as no result
      ' for that category.
      Dim GetRigid = Function(V As strVehicleData, SubgradeCategory As Integer, ByRef IsFlexible As Boolean, ByRef Slope As Double, ByRef Intercept As Double) As Double
                       IsFlexible = False
                       Return WelleRia.Fortran.Rigid.GetRigidACNSlopeIntercept(V, SubgradeCategory, Slope, Intercept)
                     End Function

      Dim GetFlexible = Function(V As strVehicleData, SubgradeCategory As Integer, ByRef IsFlexible As Boolean, ByRef Slope As Double, ByRef Intercept As Double) As Double
                          IsFlexible = True
                          Return WelleRia.Fortran.Flexible.GetFlexibleACNSlopeIntercept(V, SubgradeCategory, Slope, Intercept)
                        End Function

      Dim Calculators = {GetRigid, GetFlexible}

      Dim Row As DataRow
      Dim Flexible As Boolean
      Dim SlopeValue As Double
      Dim InterceptValue As Double

      ' Part 0 uses the rigid calculator and Part 1 the flexible one, so each call leaves exactly
      ' two rows in RigidACNSlopeIntercepts, rigid first.
      For Part As Integer = 0 To 1
        Row = Vehicle.RigidACNSlopeIntercepts.Table.NewRow
        Row("VehicleId") = VehicleData.Id

        For Category As Integer = 0 To 3
          If Calculators(Part).Invoke(VehicleData, Category, Flexible, SlopeValue, InterceptValue) <> -1 Then
            ' The slope is stored multiplied by 1000, so 0.0025 becomes 2.5, while the intercept
            ' is stored as returned.
            Row("Slope" + NumberToLetterMap(Category)) = SlopeValue * 1000
            Row("Intercept" + NumberToLetterMap(Category)) = InterceptValue
          Else
            ' A -1 return writes -1 into both columns of that category only, and the other
            ' categories keep their computed values.
            Row("Slope" + NumberToLetterMap(Category)) = -1
            Row("Intercept" + NumberToLetterMap(Category)) = -1
          End If
        Next
        ' Flexible holds the value set by the last calculator call, which matches Part because
        ' each lambda sets it on every call.
        Row("Flexible") = Flexible
        Vehicle.RigidACNSlopeIntercepts.Table.Rows.Add(Row)
      Next
    End Sub

#End Region


#Region " Evaluation Points "


    ''' <summary>
    ''' Loads and evaluation point coordinates are copied as their English values.
    ''' </summary>
    Private Function VehicleAddConvertToStruct(ByVal Vehicle As SMS04AddIn.ORMapping.IVehicle) As strVehicleData
      Dim V As New strVehicleData(1)
      Dim TireRow As DataRowView
      Dim pcprf_Cover As Boolean
      Dim iRow As Integer

      V.Id = Vehicle.UniqueID
      V.Name = Vehicle.Name

      V.MAXLOAD = (Vehicle.MaximumLoadValue).EnglishValue
      V.MINLOAD = (Vehicle.MinimumLoadValue).EnglishValue
      V.STDLOAD = (Vehicle.StandardLoadValue).EnglishValue

      ' CInt(True) is -1 in Visual Basic, so Math.Abs turns True into 1 and False into 0. The tire
      ' UseFor flags below use the same pattern.
      V.VehicleType = Math.Abs(CInt(Vehicle.IsAircraft))
      V.BaseGroupNumber = Integer.Parse(Vehicle.BaseThicknessNumber)
      V.SurfaceGroupNumber = Integer.Parse(Vehicle.SurfaceThicknessNumber)
      V.NEVAL = Vehicle.EvaluationPoints.Count
      V.NTIRES = Vehicle.GearTires.Count

      iRow = 0
      For Each TireRow In Vehicle.GearTires
        ' Deleted and detached rows are skipped and iRow advances only for rows that are kept, so
        ' Tires is filled from index 0 without gaps.
        If TireRow.Row.RowState <> System.Data.DataRowState.Deleted AndAlso _
            TireRow.Row.RowState <> DataRowState.Detached Then
          V.Tires(iRow).ContactArea = CDbl(TireRow.Item("ContactArea"))
          pcprf_Cover = CBool(TireRow.Item("FixPressure"))

          ' Fix_Pressure inverts the FixPressure column: True gives 0 and False gives 1.
          V.Tires(iRow).Fix_Pressure = 0
          If Not (pcprf_Cover) Then
            V.Tires(iRow).Fix_Pressure = 1
          End If

          V.Tires(iRow).PCTGW = CDbl(TireRow.Item("PercentOfLoad"))

          V.Tires(iRow).Press = CDbl(TireRow.Item("Pressure"))
          V.Tires(iRow).Shape = CInt(TireRow.Item("ShapeType"))
          V.Tires(iRow).ShapeRatio = CDbl(TireRow.Item("Shape"))
          V.Tires(iRow).USE_ACN = Math.Abs(CInt(TireRow.Item("UseForAcn")))
          V.Tires(iRow).USE_Beta = Math.Abs(CInt(TireRow.Item("UseForBeta")))
          V.Tires(iRow).USE_ESWL = Math.Abs(CInt(TireRow.Item("UseForEswl")))
          V.Tires(iRow).USE_LED = Math.Abs(CInt(TireRow.Item("UseForLed")))
          V.Tires(iRow).Use_PCC = Math.Abs(CInt(TireRow.Item("UseForStress")))
          V.Tires(iRow).USE_PCR = Math.Abs(CInt(TireRow.Item("UseForPcr")))
          V.Tires(iRow).x = CDbl(TireRow.Item("xCoordinate"))
          V.Tires(iRow).y = CDbl(TireRow.Item("yCoordinate"))
          V.Tires(iRow).Id = CStr(TireRow.Item("Number"))
          iRow += 1
        End If
      Next

      iRow = 0

      For Each EvaluationPoint As SMS04AddIn.ORMapping.IAmAnEvaluationPoint In Vehicle.EvaluationPointList
        V.Points(iRow).x = EvaluationPoint.X.EnglishValue
        V.Points(iRow).y = EvaluationPoint.Y.EnglishValue
        iRow += 1
      Next

      Return V
    End Function


    ''' <summary>
    ''' The struct is built from the current points before they are cleared. After the routine runs,
    ''' NEVAL and Points are read back from EM, and one row is written per point with z fixed at 0.
    ''' If NEVAL is 0, the vehicle ends with no evaluation points.
    ''' </summary>
    Public Sub VehicleCalculateEvaluationPoints(ByVal Vehicle As SMS04AddIn.ORMapping.IVehicle)
      Dim idx As Integer
      Dim EM As strVehicleData = VehicleAddConvertToStruct(Vehicle)
      P7.RTNs.P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS(EM)

      Vehicle.ClearEvaluationPoints()
      Dim SubgradeTable As DataTable = Vehicle.EvaluationPoints.Table
      For idx = 0 To EM.NEVAL - 1
        Dim pRow As DataRow = SubgradeTable.NewRow()
        pRow("VehicleId") = EM.Id
        pRow("xCoordinate") = EM.Points(idx).x
        pRow("yCoordinate") = EM.Points(idx).y
        pRow("zCoordinate") = 0
        SubgradeTable.Rows.Add(pRow)
      Next
    End Sub


#End Region


  End Class


End Namespace
