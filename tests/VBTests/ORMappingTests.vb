Imports SMS04
Imports SMS04AddIn.ORMapping
Imports Xunit

Public Class ORMappingTests

    ''' <summary>
    ''' Supplies the static frost and drainage datasets that a test sets directly.
    ''' IsEnglishUnitsUser is never set, so it is False and the unit profile is metric.
    ''' </summary>
    Private Class UnitSelection
        Implements IGetStaticData
        Public Frost As DataSet, Drainage As DataSet
        Public ReadOnly Property IsEnglishUnitsUser As Boolean Implements IManageUnitsUserSelection.IsEnglishUnitsUser
        Public Function GetFrostClimateData() As DataSet Implements IGetStaticData.GetFrostClimateData
            Return Frost
        End Function
        Public Function GetDrainageData() As DataSet Implements IGetStaticData.GetDrainageData
            Return Drainage
        End Function
    End Class

    ''' <summary>
    ''' Every column made here is untyped (String), and each row array fills the columns in order;
    ''' callers add typed columns afterwards.
    ''' </summary>
    Private Shared Function Table(Name As String, Columns As String, ParamArray Rows As Object()()) As DataTable
        Dim t As New DataTable(Name)
        For Each c In Columns.Split(","c)
            t.Columns.Add(c)
        Next
        For Each r In Rows
            t.Rows.Add(r)
        Next
        Return t
    End Function

    <Fact>
    Public Sub MeasurementsConvertBetweenUnitSystemsBothWays()
        ' True marks the value as English units. 10000 lb × 0.45359237 = 4535.9237 kg, and at 1000
        ' lb a kip that is 10 kips.
        Dim load As New Mass(10000, True)
        Assert.Equal(4535.9237, load.Kg, 3)
        ' Without the flag the value is taken as kilograms, so converting back gives the original
        ' pounds.
        Assert.Equal(10000.0, New Mass(load.Kg).PoundsAvoirdupois, 6)
        Assert.Equal(10.0, load.Kips, 9)
        ' One foot is 304.8 mm, or 12 inches.
        Dim offset As New Length(1, pcLengthUnits.Foot)
        Assert.Equal(304.8, offset.Millimeters, 9)
        Assert.Equal(12.0, offset.Inches, 9)
        ' A single-argument Length is in millimetres: 0.3048 m × 1000 = 304.8 mm, which is 1 foot
        ' again.
        Assert.Equal(1.0, New Length(offset.Meters * 1000).Feet, 9)
        ' 100 psi × 0.00689476 gives 0.689476 MPa.
        Dim tire As New Pressure(100, True)
        Assert.Equal(0.689476, tire.MPa, 6)
        Dim back As New Pressure(tire.MPa, pcPressureUnits.MegaPascal)
        ' The default property with True returns the English value, here psi.
        Assert.Equal(100.0, back(True), 9)
        ' One square foot is 12 × 12 = 144 square inches, and 0.3048² = 0.09290304 square metres.
        Dim contact As New Area(1, pcAreaUnits.SquareFoot)
        Assert.Equal(144.0, contact.SquareInches, 9)
        Assert.Equal(0.09290304, contact.SquareMeters, 12)
        Assert.Equal(1.0, New Area(contact.SquareInches, True).SquareFeet, 9)
        ' Length(1, True) is one inch (25.4 mm); adding 25.4 mm gives 50.8 mm, which is 2 inches.
        Dim sum As Length = New Length(1, True) + New Length(25.4)
        Assert.Equal(50.8, sum.Millimeters, 9)
        Assert.Equal(2.0, sum(True), 9)
    End Sub

    ''' <summary>
    ''' Keeps user vehicles in memory: Saved maps each unique ID to the dataset it was given.
    ''' Deletes and reverts do nothing, and saving the standard vehicles always reports success.
    ''' </summary>
    Private Class VehicleStore
        Implements IPersistVehicles
        Public Saved As New Dictionary(Of String, DataSet)
        ''' <summary>
        ''' Four tables, each with a VehicleId column. Rows are later added by position, so the
        ''' order in which columns are added here must match those rows.
        ''' </summary>
        Public Shared Function Schema() As DataSet
            Dim ds As New DataSet("P209StandardVehicles")
            ds.Tables.Add(Table("Vehicles", "VehicleId,Name,Comments,TypeOfGroundVehicle"))
            For Each c In {"SurfaceThicknessGroupNumber", "StandardLoad", "MinimumLoad", "MaximumLoad"}
                ds.Tables("Vehicles").Columns.Add(c, GetType(Double))
            Next
            ds.Tables("Vehicles").Columns.Add("BaseThicknessGroupNumber", GetType(Integer))
            ds.Tables("Vehicles").Columns.Add("Custom", GetType(Boolean))
            ds.Tables("Vehicles").Columns.Add("Aircraft", GetType(Boolean))
            ds.Tables.Add(Table("GearTires", "VehicleId"))
            For Each c In {"Number", "ShapeType"}
                ds.Tables("GearTires").Columns.Add(c, GetType(Integer))
            Next
            For Each c In {"ContactArea", "Shape", "PercentOfLoad", "Pressure", "xCoordinate", "yCoordinate"}
                ds.Tables("GearTires").Columns.Add(c, GetType(Double))
            Next
            For Each c In {"FixPressure", "NoseGearTire", "UseForAcn", "UseForEswl", "UseForLed", "UseForPcr", "UseForStress", "UseForBeta"}
                ds.Tables("GearTires").Columns.Add(c, GetType(Boolean))
            Next
            ds.Tables.Add(Table("EvaluationPoints", "VehicleId"))
            For Each c In {"xCoordinate", "yCoordinate", "zCoordinate"}
                ds.Tables("EvaluationPoints").Columns.Add(c, GetType(Double))
            Next
            ds.Tables.Add(Table("SlopeIntercepts", "VehicleId"))
            ds.Tables("SlopeIntercepts").Columns.Add("Flexible", GetType(Boolean))
            Return ds
        End Function
        Public Function GetStandardVehicles() As DataSet Implements IPersistVehicles.GetStandardVehicles
            Dim ds = Schema()
            ' By position this is ID, name, comments, vehicle type, surface group 1, loads 20000 /
            ' 10000 / 30000, base group 2, then Custom and Aircraft both False.
            ds.Tables("Vehicles").Rows.Add("STD1", "Standard truck", "", "wheeled", 1, 20000, 10000, 30000, 2, False, False)
            ' By position: ID, number 1, shape type 0, six doubles (contact area through y
            ' coordinate), then eight flags of which only NoseGearTire is False.
            ds.Tables("GearTires").Rows.Add("STD1", 1, 0, 50, 1.652, 0.5, 80, 12.5, 0, True, False, True, True, True, True, True, True)
            Return ds
        End Function
        ''' <summary>
        ''' The UIDs table is empty, so the catalogue starts with no user-defined vehicles.
        ''' </summary>
        Public Function GetUserDefinedVehicleUIDs() As DataSet Implements IPersistVehicles.GetUserDefinedVehicleUIDs
            Dim ds As New DataSet
            ds.Tables.Add(Table("UIDs", "VehicleUID"))
            Return ds
        End Function
        Public Sub SaveUserDefinedVehicle(UniqueID As String, DataSet As DataSet) Implements IPersistVehicles.SaveUserDefinedVehicle
            Saved(UniqueID) = DataSet
        End Sub
        Public Function GetUserDefinedVehicle(UniqueID As String) As DataSet Implements IPersistVehicles.GetUserDefinedVehicle
            ' An ID that was never saved makes the dictionary indexer throw KeyNotFoundException.
            Return Saved(UniqueID)
        End Function
        Public Sub PreventNullsInRow(R As DataRow) Implements IPersistVehicles.PreventNullsInRow
        End Sub
        Public Sub DeleteUserDefinedVechicle(UniqueID As String) Implements IPersistVehicles.DeleteUserDefinedVechicle
        End Sub
        Public Sub DeleteStandardVehicle(uniqueID As String) Implements IPersistVehicles.DeleteStandardVehicle
        End Sub
        Public Function SaveStandardVehicles() As Boolean Implements IPersistVehicles.SaveStandardVehicles
            Return True
        End Function
        Public Sub RevertStandardVehicle(uniqueID As String) Implements IPersistVehicles.RevertStandardVehicle
        End Sub
        Public ReadOnly Property UserCanEditStandardVehicles As Boolean Implements IPersistVehicles.UserCanEditStandardVehicles
    End Class

    ''' <summary>
    ''' Exposes the base class's row-and-units constructor; this one class is used for both standard
    ''' and user vehicles.
    ''' </summary>
    Private Class Vehicle
        Inherits UserDefinedVehicle
        Public Sub New(Row As DataRow, Units As IManageUnitsUserSelection)
            MyBase.New(Row, Units)
        End Sub
    End Class

    ''' <summary>
    ''' Both creation hooks build a Vehicle with the catalogue's unit profile. The ACN
    ''' slope-intercept and evaluation-point calculations are overridden as empty, so neither runs.
    ''' </summary>
    Private Class Vehicles
        Inherits VehiclePersistenceXML
        Public Sub New(Store As IPersistVehicles, Units As IManageUnitsUserSelection)
            MyBase.New(Store, Units)
        End Sub
        Protected Overrides Function StandardVehicleCreate(Row As DataRow) As IVehicle
            Return New Vehicle(Row, UnitsProfile)
        End Function
        Protected Overrides Function UserDefinedVehicleCreate(Row As DataRow) As IVehicle
            Return New Vehicle(Row, UnitsProfile)
        End Function
        Protected Overrides Sub VehicleCalculateACNSlopeIntercept(Vehicle As IVehicle)
        End Sub
        Protected Overrides Sub CalculateEvaluationPoints(Vehicle As IVehicle)
        End Sub
    End Class

    <Fact>
    Public Sub VehicleCatalogueExportedToACompressedFileIsReadBackEqual()
        Dim store As New VehicleStore
        Dim catalogue As IManageVehicles = New Vehicles(store, New UnitSelection)
        Dim v As IVehicle = catalogue.Create()
        v.Name = "Test loader"
        v.AddTire(-10, 5, False)
        ' Add returns the new ID, and the store receives the vehicle's own dataset object rather
        ' than a copy.
        Dim id = catalogue.Add(v)
        Assert.Same(v.DatasetForVehicle, store.Saved(id))
        ' Sorting the names keeps the assertion independent of catalogue order.
        Assert.Equal({"Standard truck", "Test loader"}, catalogue.All.Select(Function(li) li.Name).OrderBy(Function(n) n).ToArray)

        ' GetTempFileName creates an empty file, and Finally deletes it even when an assertion
        ' fails.
        Dim file = IO.Path.GetTempFileName
        Try
            catalogue.ExportToCompressed({id, "STD1"}, file)
            ' A first byte other than '<' shows the export is not written as plain XML text.
            Assert.NotEqual(AscW("<"c), CInt(IO.File.ReadAllBytes(file)(0)))
            Dim read = catalogue.ImportFromCompressed(file)
            For Each source In {v.DatasetForVehicle, catalogue.Item("STD1").DatasetForVehicle}
                For Each t As DataTable In source.Tables
                    For Each r As DataRow In t.Rows
                        Dim back = read.Tables(t.TableName).Select(String.Format("VehicleId = '{0}'", r("VehicleId")))
                        ' Every source row must come back with an identical item array among the
                        ' imported rows that have the same VehicleId.
                        Assert.Contains(back, Function(b) b.ItemArray.SequenceEqual(r.ItemArray))
                    Next
                Next
            Next
            ' The two exported vehicles bring three gear-tire rows back between them.
            Assert.Equal(3, read.Tables("GearTires").Rows.Count)
            Assert.True(catalogue.ImportCustomVehicle("Imported", read))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub DistressCodesAreListedByUseAndSurface()
        Dim codes As New Distress_Codes(Table("Codes", "Distress Code,Short Description,UID_Domain Unit,UID_SurfaceCategory,UID_UseCategory",
            {"41", "ALLIGATOR CR", "Distress_Area", "Flexible", "Airfield"},
            {"61", "BLOW-UP", "Distress_Count", "Rigid", "Airfield"},
            {"1", "ALLIGATOR CR", "Distress_Area", "Flexible", "Roadway/Parking"},
            {"21", "BLOW-UP", "Distress_Linear", "Rigid", "Roadway/Parking"},
            {"81", "IMPROPER CROSS SECTION", "Distress_Linear", "Unsurfaced", "Roadway/Parking"},
            {"99", "NONE", "", "No distress defined", "None"}))
        ' Codes are grouped by use and surface category; code 99, whose use is None, falls in none
        ' of these five lists.
        Assert.Equal({41}, codes.Airfield_Flexible.Select(Function(c) c.IDNum))
        Assert.Equal({61}, codes.Airfield_Rigid.Select(Function(c) c.IDNum))
        Assert.Equal({1}, codes.Roadway_Flexible.Select(Function(c) c.IDNum))
        Assert.Equal({21}, codes.Roadway_Rigid.Select(Function(c) c.IDNum))
        Assert.Equal({81}, codes.Unsurfaced.Select(Function(c) c.IDNum))
        ' The indexer looks codes up by number, and "Distress_Linear" maps to the Linear unit.
        Assert.Equal(Distress_Code.UnitType.Linear, codes(21).Unit)
        Assert.Equal(Distress_Code.BranchUseCategories.None, codes(99).BranchUseCategory)
    End Sub

    <Fact>
    Public Sub FrostAndDrainageStationsAreListedFromTheirDatasets()
        ' One source feeds both the frost manager and the drainage manager.
        Dim data As New UnitSelection With {.Frost = New DataSet, .Drainage = New DataSet}
        data.Frost.Tables.Add(Table("Frost", "COUNTRY,STATE/PROVINCE,STN_NAME,FRACLAT,FRACLON,ELEVATION",
            {"USA ", "OH", "DAYTON ", "39.9", "-84.2", "306"},
            {"USA", "OH", "AKRON", "40.9", "-81.4", "377"},
            {"Canada", "", "OTTAWA", "45.3", "-75.7", "114"}))
        data.Drainage.Tables.Add(Table("Drainage", "ID,COUNTRY,STATE/PROVINCE,STN_NAME,fracLat,fracLon,Elev",
            {"7", "USA", "OH", "DAYTON", "39.9", "-84.2", "306"}))
        Dim frost As IManageFrost = New Frost_And_Drainage_Data(data)
        Dim drainage As IManageDrainage = New Frost_And_Drainage_Data(data)

        ' "USA " and "USA" collapse into one " USA-OH" location, and Canada, with no state, is
        ' listed by country alone.
        Assert.Equal({" USA-OH", "Canada"}, frost.LocationValues.Select(Function(li) li.Name))
        ' Station names come back sorted, and the trailing space of "DAYTON " is gone.
        Assert.Equal({"AKRON", "DAYTON"}, frost.StationNames("OH").Select(Function(li) li.Name))
        ' Looking up "DAYTON" finds the row stored as "DAYTON ", and its country comes back
        ' without the trailing space.
        With frost.StationInformationFrost("OH", "DAYTON")
            Assert.Equal("USA", .Country)
            Assert.Equal(39.9, .Latitude, 9)
            Assert.Equal(306.0, .uElevation, 9)
        End With
        Assert.Equal(3, frost.StationLocations.Count)
        Assert.Equal({" USA-OH"}, drainage.LocationValues.Select(Function(li) li.Name))
        ' The drainage lookup takes the location value " USA-OH", not the bare state.
        Assert.Equal(-84.2, drainage.StationInformationDrainage(" USA-OH", "DAYTON").Longitude, 9)
        ' AKRON is only in the frost data, so the drainage lookup finds nothing and returns
        ' Nothing.
        Assert.Null(drainage.StationInformationDrainage(" USA-OH", "AKRON"))
    End Sub

End Class
