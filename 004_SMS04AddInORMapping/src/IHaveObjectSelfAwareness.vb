Imports System.Data
Imports SMS04.ApplicationAddIns

''' <summary>
''' Self-aware objects check their schema against a DataSet and can be marked deleted.
''' </summary>
Public Interface IHaveObjectSelfAwareness
  Inherits IHaveIdentity
  Sub ValidateSchema(ds As DataSet)
  ReadOnly Property tblName() As String
  ReadOnly Property UniqueIDFieldName() As String
  Sub SetDeleted()
End Interface


''' <summary>
''' SetRow binds the row, the typed owner and the unit selection in one call.
''' </summary>
Public Interface IHaveObjectSelfAwareness(Of OwnerType)
  Inherits IHaveObjectSelfAwareness

  ''' <summary>
  ''' needs to set the owner and the datarow
  ''' </summary>
  ''' <param name="Row">the datarow corresponding to this object</param>
  ''' <param name="Owner">the struct or layer that owns this object</param>
  Sub SetRow(Row As DataRow, Owner As OwnerType, Units As IManageUnitsUserSelection)

End Interface
