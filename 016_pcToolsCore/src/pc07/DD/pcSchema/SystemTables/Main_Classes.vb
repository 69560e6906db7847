' Names the tables and columns for traffic, vehicles, slope intercepts, gear tires, evaluation
' points, weather readings, vehicle pictures and characteristics, physical property data and NDT
' records, each as a class of string constants. Most classes give a table name, a unique ID
' column, an owner column linking a row to its parent, and their data columns. Queries and row
' reads use these names instead of literals. The NDT classes link through owner columns named
' after their parent records. Option Strict is off in this file.
Option Strict Off
Option Explicit On

Imports System.data
Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Namespace pc07.DD.pcSchema.SystemTables
   ''' <summary>
   ''' Traffic adds its own table and key names to those inherited from TrafficCommonFields.
   ''' UniqueIDField and OwnerField repeat the texts of UID_TRFCUniqueID and UID_TRFCPTRNUniqueID,
   ''' so either constant of each pair gives the same column.
   ''' </summary>
   Public Class Traffic
      Inherits pcSchema.SystemTables.TrafficCommonFields
      Public Const ClassUniqueID As String = "Traffic"
      Public Const ClassName As String = "Traffic"
      Public Const TableName As String = "Traffic"
      Public Const UniqueIDField As String = "UID_TRFCUniqueID"
      Public Const NameFieldName As String = ""
      Public Const UID_TRFCUniqueID As String = "UID_TRFCUniqueID"
      Public Const OwnerField As String = "UID_TRFCPTRNUniqueID"
      Public Const UID_TRFCPTRNUniqueID As String = "UID_TRFCPTRNUniqueID"

      Public Const CommentsPropertyName As String = ""


   End Class
   ''' <summary>
   ''' These are instance fields, not constants, so reading them needs an instance and each instance
   ''' can change its own copies. Each field's starting value is its own name.
   ''' </summary>
   Public Class SubgradeCategories
      Public UID_SubgradeCategory_A As String = "UID_SubgradeCategory_A"
      Public UID_SubgradeCategory_B As String = "UID_SubgradeCategory_B"
      Public UID_SubgradeCategory_C As String = "UID_SubgradeCategory_C"
      Public UID_SubgradeCategory_D As String = "UID_SubgradeCategory_D"
   End Class

   ''' <summary>
   ''' Vehicle rows have both a Name and a Comments column, and they record their last change in
   ''' DateTimeUpdated.
   ''' </summary>
   Public Class Vehicles

      Public Const ClassUniqueID As String = "Vehicles"
      Public Const ClassName As String = "Vehicles"

      Public Const UniqueIDField As String = "UID_VUniqueID"
      Public Const NameFieldName As String = "Name"


      Public Const OwnerField As String = "UID_VUniqueIDProject"
      Public Const CommentsPropertyName As String = "Comments"
      Public Const DateTimeUpdated As String = "DateTimeUpdated"

      ''' <summary>
      ''' For these two and TypeOfGroundVehicle, the constant's name differs from the stored column
      ''' name, so queries must use the constant's value, not its name.
      ''' </summary>
      Public Const SurfaceThicknessGroupNumber As String = "UID_VSurfaceThicknessNumber"
      Public Const BaseThicknessGroupNumber As String = "UID_VBaseThicknessNumber"
      Public Const StandardLoad As String = "StandardLoad"
      Public Const MinimumLoad As String = "MinimumLoad"
      Public Const MaximumLoad As String = "MaximumLoad"
      Public Const Custom As String = "Custom"
      Public Const Aircraft As String = "Aircraft"
      Public Const TypeOfGroundVehicle As String = "UID_VGroundVehicleType"
      Public Const NumberOfAxles As String = "NumberOfAxles"
   End Class
   ''' <summary>
   ''' These are the columns shared by both slope-intercept tables. Because constants are Shared,
   ''' FlexibleSlopeIntercepts.Slope and RigidSlopeIntercepts.Slope both resolve to these same
   ''' values.
   ''' </summary>
   Public Class SlopeIntercepts
      Public Const Slope As String = "Slope"
      Public Const Intercept As String = "Intercept"
      Public Const UID_SISubGradeCategory As String = "UID_SISubGradeCategory"
      Public Const DateTimeUpdated As String = "DateTimeUpdated"
   End Class
   Public Class FlexibleSlopeIntercepts
      Inherits SlopeIntercepts
      Public Const ClassUniqueID As String = "FlexibleSlopeIntercepts"
      Public Const ClassName As String = "FlexibleSlopeIntercepts"
      Public Const TableName As String = "FlexibleSlopeIntercepts"
      Public Const UniqueIDField As String = "UID_FSIUniqueID"
      Public Const NameFieldName As String = ""
      ''' <summary>
      ''' The owner column here is UID_FSIVUniqueID, while the rigid table, GearTires and
      ''' EvaluationPoints use VehicleId. Code joining these tables to their owner must take the
      ''' owner name from each class.
      ''' </summary>
      Public Const OwnerField As String = "UID_FSIVUniqueID"

      Public Const CommentsPropertyName As String = ""

   End Class
   ''' <summary>
   ''' Holds per-tire rows owned through VehicleId: position, pressure, contact area and shape, one
   ''' UseFor column per use, and a NoseGearTire column.
   ''' </summary>
   Public Class GearTires

      Public Const ClassUniqueID As String = "GearTires"
      Public Const ClassName As String = "GearTires"
      Public Const TableName As String = "GearTires"
      Public Const UniqueIDField As String = "UID_GTUniqueID"
      Public Const NameFieldName As String = ""
      Public Const OwnerField As String = "VehicleId"

      Public Const CommentsPropertyName As String = ""
      Public Const DateTimeUpdated As String = "DateTimeUpdated"
      Public Const PercentOfLoad As String = "PercentOfLoad"
      Public Const xCoordinate As String = "xCoordinate"
      Public Const yCoordinate As String = "yCoordinate"
      Public Const Pressure As String = "Pressure"
      Public Const ContactArea As String = "ContactArea"
      Public Const Shape As String = "Shape"

      Public Const UseForStress As String = "UseForStress"
      Public Const UseForEswl As String = "UseForEswl"
      Public Const UseForPcr As String = "UseForPcr"
      Public Const UseForAcn As String = "UseForAcn"
      Public Const UseForLed As String = "UseForLed"
      Public Const UseForBeta As String = "UseForBeta"
      Public Const NoseGearTire As String = "NoseGearTire"

      ''' <summary>
      ''' Together with Shape above, a tire row has both a Shape and a ShapeType column.
      ''' </summary>
      Public Const FixPressure As String = "FixPressure"
      Public Const ShapeType As String = "ShapeType"
   End Class
   Public Class RigidSlopeIntercepts
      Inherits SlopeIntercepts

      Public Const ClassUniqueID As String = "RigidSlopeIntercepts"
      Public Const ClassName As String = "RigidSlopeIntercepts"
      Public Const TableName As String = "RigidSlopeIntercepts"
      Public Const UniqueIDField As String = "UID_RSIUniqueID"
      Public Const NameFieldName As String = ""
      Public Const OwnerField As String = "VehicleId"

      Public Const CommentsPropertyName As String = ""
      ''' <summary>
      ''' Of the two slope-intercept tables, only the rigid one declares a Flexible column.
      ''' </summary>
      Public Const Flexible As String = "Flexible"

   End Class
   ''' <summary>
   ''' Holds points with x, y and z coordinate columns, owned through VehicleId like GearTires.
   ''' </summary>
   Public Class EvaluationPoints

      Public Const ClassUniqueID As String = "EvaluationPoints"
      Public Const ClassName As String = "EvaluationPoints"
      Public Const TableName As String = "EvaluationPoints"
      Public Const UniqueIDField As String = "UID_EPUniqueID"
      Public Const NameFieldName As String = ""
      Public Const OwnerField As String = "VehicleId"

      Public Const CommentsPropertyName As String = ""
      Public Const DateTimeUpdated As String = "DateTimeUpdated"
      Public Const xCoordinate As String = "xCoordinate"
      Public Const yCoordinate As String = "yCoordinate"
      Public Const zCoordinate As String = "zCoordinate"
   End Class
   ''' <summary>
   ''' The table name contains a space, so any SQL text built from TableName has to quote it as an
   ''' identifier.
   ''' </summary>
   Public Class MonthReadings

      Public Const ClassUniqueID As String = "Month Readings"
      Public Const ClassName As String = "Month Readings"
      Public Const TableName As String = "Month Readings"
      Public Const UniqueIDField As String = "UID_MRUniqueID"
      ''' <summary>
      ''' The Month column doubles as the name field; MonthIndex is a separate column.
      ''' </summary>
      Public Const NameFieldName As String = "Month"
      Public Const OwnerField As String = "UID_MRUniqueIDProject"

      Public Const CommentsPropertyName As String = ""
      Public Const MinimumMean As String = "MinimumMean"
      Public Const MaximumMean As String = "MaximumMean"
      Public Const Mean As String = "Mean"
      Public Const MonthIndex As String = "MonthIndex"

   End Class
   ''' <summary>
   ''' This table name also contains a space and needs the same quoting. Each row holds a
   ''' DateOfTemperature with a High and a Low.
   ''' </summary>
   Public Class TemperatureReadings

      Public Const ClassUniqueID As String = "Temperature Readings"
      Public Const ClassName As String = "Temperature Readings"
      Public Const TableName As String = "Temperature Readings"
      Public Const UniqueIDField As String = "UID_TRUniqueID"
      Public Const NameFieldName As String = ""
      Public Const OwnerField As String = "UID_TRUniqueIDProject"

      Public Const CommentsPropertyName As String = ""
      Public Const DateOfTemperature As String = "DateOfTemperature"
      Public Const High As String = "High"
      Public Const Low As String = "Low"

   End Class
End Namespace
Namespace pc07.DD.pcSchema.Supplemental.Vehicles
   ''' <summary>
   ''' Picture rows link to their vehicle through UID_VPVUniqueID and carry a single Picture column.
   ''' </summary>
   Public Class Pictures
      Public Const ClassUniqueID As String = "VehiclePictures"
      Public Const ClassName As String = "VehiclePictures"
      Public Const TableName As String = "VehiclePictures"
      Public Const UniqueIDField As String = "UID_VPUniqueID"
      Public Const NameFieldName As String = ""
      Public Const OwnerField As String = "UID_VPVUniqueID"

      Public Const CommentsPropertyName As String = ""
      Public Const Picture As String = "Picture"
   End Class
   ''' <summary>
   ''' Characteristics rows link to their vehicle through UID_VCVUniqueID and, like Vehicles, have
   ''' Name and Comments columns. Every other constant's value equals its own name.
   ''' </summary>
   Public Class Characteristics

      Public Const ClassUniqueID As String = "VehicleCharacteristics"
      Public Const ClassName As String = "VehicleCharacteristics"
      Public Const TableName As String = "VehicleCharacteristics"
      Public Const UniqueIDField As String = "UID_VCUniqueID"
      Public Const NameFieldName As String = "Name"
      Public Const OwnerField As String = "UID_VCVUniqueID"

      Public Const CommentsPropertyName As String = "Comments"
      Public Const Manufacturer As String = "Manufacturer"
      Public Const EngineMan As String = "EngineMan"
      Public Const EngineNum As String = "EngineNum"
      Public Const EngineModel As String = "EngineModel"
      Public Const LandGearType As String = "LandGearType"
      Public Const HoverCeilingIn As String = "HoverCeilingIn"
      Public Const HoverCeilingOut As String = "HoverCeilingOut"
      Public Const TurningRadius As String = "TurningRadius"
      Public Const PlumeLength As String = "PlumeLength"
      Public Const WingToWingPark As String = "WingToWingPark"
      Public Const WingWalkerC As String = "WingWalkerC"
      Public Const MaxMunition As String = "MaxMunition"
      Public Const PaveWidth180 As String = "PaveWidth180"
      Public Const WingtipMunition As String = "WingtipMunition"
      Public Const ReverseThrust As String = "ReverseThrust"
      Public Const WingSpan As String = "WingSpan"
      Public Const OverallLength As String = "OverallLength"
      Public Const OverallHeight As String = "OverallHeight"
      Public Const VerticalWingtipC As String = "VerticalWingtipC"
      Public Const VerticalTailC As String = "VerticalTailC"
      Public Const SkidLength As String = "SkidLength"
      Public Const RearToTail As String = "RearToTail"
      Public Const FuselageToTail As String = "FuselageToTail"
      Public Const TailRotorDiameter As String = "TailRotorDiameter"
      Public Const TopRotorHeadHeight As String = "TopRotorHeadHeight"
      Public Const MinWingC As String = "MinWingC"
      Public Const CenterToOutboard As String = "CenterToOutboard"
      Public Const NoseToRearWheel As String = "NoseToRearWheel"
      Public Const FootprintSide45 As String = "FootprintSide45"
      Public Const MinTurningRadius As String = "MinTurningRadius"
      Public Const EngineDangerIdle As String = "EngineDangerIdle"
      Public Const GroundC As String = "GroundC"
      Public Const MaxKVA As String = "MaxKVA"
      Public Const AirStarting As String = "AirStarting"
      Public Const PreconAir As String = "PreconAir"
      Public Const EnvironAir As String = "EnvironAir"
      Public Const MinTakeWeight As String = "MinTakeWeight"
      Public Const MinTakeDistMin As String = "MinTakeDistMin"
      Public Const MinTakeDistMinAbort As String = "MinTakeDistMinAbort"
      Public Const MaxTakeWeightPeace As String = "MaxTakeWeightPeace"
      Public Const MaxTakeWeightWar As String = "MaxTakeWeightWar"
      Public Const MinTakeDistMax As String = "MinTakeDistMax"
      Public Const MinRunwayWidth As String = "MinRunwayWidth"
      Public Const MinTaxiwayWidth As String = "MinTaxiwayWidth"
      Public Const MinLandingWeight As String = "MinLandingWeight"
      Public Const MaxLandingWeight As String = "MaxLandingWeight"
      Public Const MinLandDistMin As String = "MinLandDistMin"
      Public Const MinLandDistMax As String = "MinLandDistMax"
      Public Const PeaceTakeWeight As String = "PeaceTakeWeight"
      Public Const PeaceLandingWeight As String = "PeaceLandingWeight"
      Public Const WingToWingTaxiway As String = "WingToWingTaxiway"
      Public Const WingToNoseTaxiway As String = "WingToNoseTaxiway"
      Public Const WingToTailTaxiway As String = "WingToTailTaxiway"


   End Class
End Namespace
Namespace pc07.DD.pcSchema
   ''' <summary>
   ''' The class, table and column texts all spell PhsyicalPropertyData this way, so lookups must
   ''' use that exact spelling.
   ''' </summary>
   Public Class PhsyicalPropertyData


      Public Const ClassUniqueID As String = "PhsyicalPropertyData"
      Public Const ClassName As String = "PhsyicalPropertyData"
      Public Const TableName As String = "PhsyicalPropertyData"
      Public Const UniqueIDField As String = "UID_PhsyicalPropertyData"
      Public Const NameFieldName As String = ""
      Public Const OwnerField As String = "UID_PhsyicalPropertyDataProject"
      ''' <summary>
      ''' The constant is named UID_APEEvaluationFDR, but its value, UID_PhsyicalPropertyDataFDR, is
      ''' the column name the table uses.
      ''' </summary>
      Public Const UID_APEEvaluationFDR As String = "UID_PhsyicalPropertyDataFDR"

      ''' <summary>
      ''' DataDate maps to a column literally named Date, which SQL text built from it may need to
      ''' quote.
      ''' </summary>
      Public Const DataDate As String = "Date"
      Public Const SYS_DataType As String = "SYS_DataType"
      Public Const CommentsPropertyName As String = "Comments"

      Public Const XMLAttributeData As String = "XMLAttributeData"

   End Class
End Namespace
Namespace pc07.DD.pcSchema.NDT

   ''' <summary>
   ''' NDTFile and NDTTest list only a name field and data columns. Both map HiddenStationsDrops to
   ''' a column named HiddenDrops.
   ''' </summary>
   Public Class NDTFile

      Public Const NameFieldName As String = "FileName"

      Public Const FileName As String = "FileName"
      Public Const TestDate As String = "TestDate"
      ''' <summary>
      ''' NDTFile uses SYS_TestType while NDTTest uses TestType, so the two tables name their test
      ''' type column differently.
      ''' </summary>
      Public Const SYS_TestType As String = "SYS_TestType"
      Public Const Data As String = "Data"
      Public Const LoadPlateRadius As String = "LoadPlateRadius"
      Public Const HiddenStationsDrops As String = "HiddenDrops"
   End Class
   Public Class NDTTest

      Public Const NameFieldName As String = "TestName"
      Public Const SoftwareVersion As String = "SoftwareVersion"
      Public Const TestName As String = "TestName"
      Public Const TestDate As String = "TestDate"
      Public Const TestType As String = "TestType"
      Public Const HiddenStationsDrops As String = "HiddenDrops"
   End Class
   ''' <summary>
   ''' Sensor rows are owned through UID_SensorFileID and give each sensor's X and Y offsets.
   ''' </summary>
   Public Class NDTSensor

      Public Const ClassUniqueID As String = "NDTSensor"
      Public Const ClassName As String = "NDTSensor"
      Public Const TableName As String = "NDTSensor"
      Public Const UniqueIDField As String = "UID_SensorID"
      Public Const OwnerField As String = "UID_SensorFileID"
      Public Const NameFieldName As String = ""

      Public Const CommentsPropertyName As String = ""
      Public Const XOffset As String = "XOffset"
      Public Const YOffset As String = "YOffset"
   End Class
   ''' <summary>
   ''' Station rows are owned through UID_StationFileUID. XMLtabularData sits beside separate
   ''' columns for temperatures, lane, condition, date, time and position.
   ''' </summary>
   Public Class NDTStation

      Public Const ClassUniqueID As String = "NDTStation"
      Public Const ClassName As String = "NDTStation"
      Public Const TableName As String = "NDTStation"
      Public Const UniqueIDField As String = "UID_StationID"
      Public Const OwnerField As String = "UID_StationFileUID"
      Public Const NameFieldName As String = ""

      Public Const CommentsPropertyName As String = "Comments"
      Public Const XMLtabularData As String = "XMLtabularData"
      Public Const Station As String = "Station"
      Public Const AirTemp As String = "AirTemp"
      Public Const SurfaceTemp As String = "SurfaceTemp"
      Public Const PavementTemp As String = "PavementTemp"
      Public Const Lane As String = "Lane"
      Public Const Condition As String = "Condition"
      Public Const TestDate As String = "TestDate"
      Public Const TestTime As String = "TestTime"
      Public Const Latitude As String = "Latitude"
      Public Const Longitude As String = "Longitude"
      Public Const StationDMI As String = "StationDMI"
   End Class
   ''' <summary>
   ''' Each row pairs the owner column UID_TestStationTestID with the station column
   ''' UID_TestStationStationID.
   ''' </summary>
   Public Class NDTTestStation

      Public Const ClassUniqueID As String = "NDTTestStation"
      Public Const ClassName As String = "NDTTestStation"
      Public Const TableName As String = "NDTTestStation"
      Public Const UniqueIDField As String = "UID_TestStationID"
      Public Const OwnerField As String = "UID_TestStationTestID"
      Public Const NameFieldName As String = ""

      Public Const UID_TestStationStationID As String = "UID_TestStationStationID"

   End Class
   ''' <summary>
   ''' The owner column text UID_StationID is the same as NDTStation.UniqueIDField, so a drop's
   ''' owner column has the same name as a station's key column.
   ''' </summary>
   Public Class NDTDrop

      Public Const ClassUniqueID As String = "NDTDrop"
      Public Const ClassName As String = "NDTDrop"
      Public Const TableName As String = "NDTDrop"
      Public Const UniqueIDField As String = "UID_DropID"
      Public Const OwnerField As String = "UID_StationID"
      Public Const NameFieldName As String = ""

      Public Const CommentsPropertyName As String = ""
      Public Const DropNumber As String = "DropNumber"
      Public Const LoadValue As String = "LoadValue"
      Public Const RepresentativeBasin As String = "RepresentativeBasin"

   End Class
   ''' <summary>
   ''' Each deflection belongs to a drop through UID_DeflectionDropID and refers to a sensor through
   ''' UID_DeflectionSensorID. Unlike NDTDrop's owner column, this owner text differs from its
   ''' parent's UniqueIDField, UID_DropID.
   ''' </summary>
   Public Class NDTDropDeflection

      Public Const ClassUniqueID As String = "NDTDropDeflection"
      Public Const ClassName As String = "NDTDropDeflection"
      Public Const TableName As String = "NDTDropDeflection"
      Public Const UniqueIDField As String = "UID_DeflectionID"
      Public Const OwnerField As String = "UID_DeflectionDropID"
      Public Const NameFieldName As String = ""

      Public Const CommentsPropertyName As String = ""
      Public Const UID_DeflectionSensorID As String = "UID_DeflectionSensorID"
      Public Const DeflValue As String = "DeflValue"
      Public Const DeflNumber As String = "DeflNumber"

   End Class
End Namespace
