Imports System.Collections.Generic
Imports System.Data
Imports SMS04.ApplicationAddIns

''' <summary>
''' Manages both standard and user-defined vehicles, keyed by unique ID.
''' </summary>
Public Interface IManageVehicles

  Function Dictionary() As IDictionary(Of String, CymeFenVehicle)

  Function Item(VehicleUniqueID As String) As CymeFenVehicle
  ''' <summary>
  ''' A new vehicle gets default substructure unless False is passed.
  ''' </summary>
  Function Create(Optional ByVal addDefaultSubstructure As Boolean = True) As CymeFenVehicle
  Function Copy(VehicleToCopy As CymeFenVehicle) As CymeFenVehicle
  'returns uniqueID
  Function Add(NewVehicle As CymeFenVehicle) As String
  Sub [Delete](UniqueID As String)

  ''' <summary>
  ''' Updates a user defined vehicle or its substructure in the database:
  ''' all cached changes are read and applied to the database
  ''' accepts either tires or points or both
  ''' </summary>
  ''' <param name="VehicleToEdit"><a subclass of>vehicle</a></param>
  ''' <remarks></remarks>
  Sub UpdateUserDefinedVehicle(VehicleToEdit As CymeFenVehicle)

  Sub UpdateStandardVehicles()
  Sub CalculateEvaluationPoints(Vehicle As CymeFenVehicle)
  ''' <summary>
  ''' Vehicles move between the standard and custom sets in either direction.
  ''' </summary>
  Sub MoveCustomVehicleToStandard(movedVehicle As CymeFenVehicle)
  Sub MoveStandardVehicleToCustom(movedVehicle As CymeFenVehicle)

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
