Imports System.Collections.Generic
Imports System.Data
Imports SMS04.ApplicationAddIns

''' <summary>
''' Manages both standard and user-defined vehicles, keyed by unique ID.
''' </summary>
Public Interface IManageVehicles

  Function Dictionary() As IDictionary(Of String, IVehicle)

  Function Item(VehicleUniqueID As String) As IVehicle
  ''' <summary>
  ''' A new vehicle gets default substructure unless False is passed.
  ''' </summary>
  Function Create(Optional ByVal addDefaultSubstructure As Boolean = True) As IVehicle
  Function Copy(VehicleToCopy As IVehicle) As IVehicle
  'returns uniqueID
  Function Add(NewVehicle As IVehicle) As String
  Sub [Delete](UniqueID As String)

  ''' <summary>
  ''' Updates a user defined vehicle or its substructure in the database:
  ''' all cached changes are read and applied to the database
  ''' accepts either tires or points or both
  ''' </summary>
  ''' <param name="VehicleToEdit"><a subclass of>vehicle</a></param>
  ''' <remarks></remarks>
  Sub UpdateUserDefinedVehicle(VehicleToEdit As IVehicle)

  Sub UpdateStandardVehicles()
  Sub CalculateEvaluationPoints(Vehicle As IVehicle)
  ''' <summary>
  ''' Vehicles move between the standard and custom sets in either direction.
  ''' </summary>
  Sub MoveCustomVehicleToStandard(movedVehicle As IVehicle)
  Sub MoveStandardVehicleToCustom(movedVehicle As IVehicle)

  Function Aircraft() As ListItemMembers
  Function All() As ListItemMembers
  Function Ground() As ListItemMembers

  ''' <summary>
  ''' Reports through the Boolean result whether the import worked.
  ''' </summary>
  Function ImportCustomVehicle(VehicleUID As String, VehicleDataset As DataSet) As Boolean

  ReadOnly Property VehicleSchemaClone() As DataSet

  ''' <summary>
  ''' Exports to a compressed file that ImportFromCompressed reads back as a DataSet.
  ''' </summary>
  Sub ExportToCompressed(VehicleUIDs As IList(Of String), FilePath As String)
  Function ImportFromCompressed(FilePath As String) As DataSet

  Sub RevertChanges(UniqueID As String)

  ReadOnly Property UserCanEditStandardVehicles() As Boolean
End Interface
