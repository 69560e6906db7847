' Supplies frost-climate and drainage DataSets along with the user's unit selection.
Imports System.Data

Public Interface IGetStaticData
  Inherits IManageUnitsUserSelection

  Function GetFrostClimateData() As DataSet
  Function GetDrainageData() As DataSet

End Interface
