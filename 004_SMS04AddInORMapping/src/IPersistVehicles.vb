' Stores and retrieves vehicles as DataSets. Standard vehicles are handled as one set and
' user-defined vehicles by unique ID, with operations to delete, revert and save. It also guards
' rows against nulls and reports whether standard vehicles may be edited.
Imports System.Data

Public Interface IPersistVehicles
    Sub PreventNullsInRow(R As DataRow)

    Sub DeleteUserDefinedVechicle(UniqueID As String)
    Sub DeleteStandardVehicle(uniqueID As String)
    Function GetStandardVehicles() As DataSet
    Function GetUserDefinedVehicleUIDs() As DataSet
    Sub SaveUserDefinedVehicle(UniqueID As String, DataSet As DataSet)
    Function SaveStandardVehicles() As Boolean
    Function GetUserDefinedVehicle(UniqueID As String) As DataSet
    Sub RevertStandardVehicle(uniqueID As String)

    ReadOnly Property UserCanEditStandardVehicles() As Boolean

End Interface
