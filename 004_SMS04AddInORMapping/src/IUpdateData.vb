Imports System.Collections.Generic
Imports System.Data

Public Interface IUpdateData
  Inherits IManageUnitsUserSelection


  ''' <summary>
  ''' The default property allows lookup as data("name").
  ''' </summary>
  Default Property Preference(Name As String) As String

  ''' <summary>
  ''' Writes a DataSet's table back for one item, keyed by the given UID field.
  ''' </summary>
  Sub UpdateTableData(DS As DataSet, ItemUID As String, TableName As String, UIDFieldName As String)

  ''' <summary>
  ''' OpenDataset and OpenPAVERDataset both take raw SQL and return a DataSet.
  ''' </summary>
  Overloads Function OpenDataset(SQL As String) As DataSet
  Overloads Function OpenPAVERDataset(SQL As String) As DataSet

  ''' <summary>
  ''' Creates or Updates a non-PCI inspection on a section 
  ''' </summary>
  ''' <param name="SUniqueID"></param>
  ''' <param name="InspectionDate"></param>
  ''' <param name="ConditionValues"></param>
  ''' <param name="DaysBefore">days before the inspection date we might find more results</param>
  ''' <param name="DaysAfter">days after the inspection date we might find more results</param>
  ''' <returns>FDRUniqueID of the created or updated inspection</returns>
  Function CreateOrUpdateNonPCIInspection(SUniqueID As String,
                                          InspectionDate As DateTime,
                                          ConditionValues As List(Of KeyValuePair(Of String, String)),
                                          Optional DaysBefore As Integer = 0,
                                          Optional DaysAfter As Integer = 0) As String

  Sub CreateAdditionalMeasures()

End Interface
