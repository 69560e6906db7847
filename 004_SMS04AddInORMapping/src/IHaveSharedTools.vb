Imports System.Data

''' <summary>
''' Implementers must also provide every member of ILogErrorToUser, so one object gives both the
''' shared tools and error reporting.
''' </summary>
Public Interface IHaveSharedTools
  Inherits ILogErrorToUser
  Sub ShowTable(tbl As DataTable, Caption As String, LayoutUniqueID As String)
  ReadOnly Property Layouts() As ICollectGridLayouts
  Function ReadTabularData(filename As String) As DataSet
  ''' <summary>
  ''' The default property allows lookup as tools("name").
  ''' </summary>
  Default Property ConfigurationPreference(Name As String) As String
  ''' <summary>
  ''' Takes a whole DataSet, which can hold several tables, unlike ShowTable's single DataTable.
  ''' </summary>
  Sub ExportToExcel(DS As DataSet, FileName As String)
  ReadOnly Property ShowAssetTags As Boolean
End Interface
